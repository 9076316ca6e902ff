' Carries an id, an execution key and an IsNew flag, nothing more.
Namespace eBOOK.EntityObjects.InternalBooks
    Public Class CLS_StartProcess_Info
        Public Property Id As Integer
        Public Property ExecutionKey As String
        Public Property IsNew As Boolean
    End Class
End Namespace
