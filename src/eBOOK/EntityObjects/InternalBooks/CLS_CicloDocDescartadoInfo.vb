' Records a discarded document by its id and book; FieldName gives the matching column names, with
' Id stored in NUM_DOC.
Namespace eBook.EntityObjects.InternalBooks
Public Class CLS_CicloDocDescartadoInfo
    Property Id As Integer
    Property IdDocumento As Integer
    Property BookId As Integer

    Public Class FieldName

        Public Const Id As String = "NUM_DOC"
        Public Const IdDocumento As String = "IdDocumento"
        Public Const BookId As String = "BookId"
    End Class

End Class
End Namespace
