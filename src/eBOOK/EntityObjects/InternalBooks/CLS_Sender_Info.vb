' Holds a sender's id, code, email and description, and FieldName gives the string name for each
' property.
Namespace eBOOK.EntityObjects.InternalBooks
    Public Class CLS_Sender_Info
#Region "Properties"
        Public Property Id As Integer
        Public Property Code As String
        Public Property Email As String
        Public Property Description As String
#End Region
#Region "Nombre de Campos"
        Public Class FieldName
            ''' <summary>
            ''' Id maps to "NUM_DOC", not "Id".
            ''' </summary>
            Public Const Id As String = "NUM_DOC"
            Public Const Code As String = "Code"
            Public Const Email As String = "Email"
            Public Const Description As String = "Description"
        End Class
#End Region
    End Class
End Namespace
