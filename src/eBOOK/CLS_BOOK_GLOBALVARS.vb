Imports LORVAVEX.PROCNASA.DataAccess
Namespace eBook
Public Class CLS_BOOK_GLOBALVARS
    ''' <summary>
    ''' Fixed book name string, kept as one shared constant for callers.
    ''' </summary>
    Public Const bookName_ As String = "Book_GlobalVars_Sist"

End Class
End Namespace
