' Holds one replication report row per hotel and process date, with a comment and an error flag.
' Field_ constants name the matching columns.
Namespace CRM.EntityObjects

    Public Class CLS_ReplicationReportInfo

#Region " Constantes "

        ''' <summary>
        ''' The Id property maps to num_doc, as in the other CRM entities.
        ''' </summary>
        Public Const Field_Id As String = "num_doc"
        Public Const Field_ProcessDate As String = "ProcessDate"
        Public Const Field_HotelId As String = "HotelId"
        Public Const Field_Comment As String = "Comment"
        Public Const Field_HasError As String = "HasError"

#End Region

#Region " Properties "

        Public Property Id As Integer
        ''' <summary>
        ''' Starts at the fixed date in this initializer instead of the type's default value.
        ''' </summary>
        Public Property ProcessDate As Date = New Date(1900, 1, 1)
        Public Property HotelId As Integer
        Public Property Comment As String = String.Empty
        Public Property HasError As Boolean

#End Region

    End Class

End Namespace
