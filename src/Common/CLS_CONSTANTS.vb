Namespace Common

    ''' <summary>Names shared by the table layouts.</summary>
    Public Class CLS_CONSTANTS

        ''' <summary>SQL type names, as written into a layout's SQLTypeName.</summary>
        Public Class SQL_TYPES_NAME
            Public Const BIG_INTEGER As String = "bigint"
            Public Const VARCHAR As String = "varchar"
        End Class

        ''' <summary>Names of the data sets of table layouts.</summary>
        Public Class CLS_TUTELS
            Public Const CNS_TUTEL_MINETRA As String = "MINETRA"
        End Class

    End Class

End Namespace
