' Describes one program parameter as plain properties, paired with a nested class of constant
' column names. A loader or saver can use those constants to match each data column to its
' property, so the constants and the properties must stay in step when either is renamed.
Namespace eBook.EntityObjects.InternalBooks
Public Class CLS_ProgramParametersInfo
    Public Class DataBaseFieldNames
        ''' <summary>
        ''' The Id property maps to the NUM_DOC column.
        ''' </summary>
        Public Const Id As String = "NUM_DOC"
        Public Const Name As String = "Name"
        Public Const Description As String = "Description"
        Public Const FieldType As String = "FieldType"
        Public Const Comparator As String = "Comparator"
        Public Const DefaultValue As String = "DefaultValue"
        Public Const ProcedureId As String = "ProcedureId"
        Public Const Type As String = "Type"
        Public Const EnvironmentVariable As String = "EnvironmentVariable"
        Public Const IdHelp As String = "IdHelp"
        Public Const Mandatory As String = "Mandatory"
        ''' <summary>
        ''' The constant and property carry an underscore because ReadOnly is a Visual Basic
        ''' keyword, but the column itself is named ReadOnly.
        ''' </summary>
        Public Const Read_Only As String = "ReadOnly"
        Public Const FatherField As String = "FatherField"
    End Class

    Public Property Id As Integer

    Public Property ProcedureId As Integer

    Public Property Type As String

    Public Property Name As String

    Public Property Description As String

    Public Property FieldType As String

    Public Property Comparator As String

    Public Property DefaultValue As String

    Public Property EnvironmentVariable As Integer

    Public Property IdHelp As Integer

    Public Property Mandatory As Boolean

    ''' <summary>
    ''' Defaults to False, like Mandatory, until set from data.
    ''' </summary>
    Public Property Read_Only As Boolean

    Public Property FatherField As String

End Class
End Namespace
