' Carries a forum question with its topic, description and subject plus an author and comments,
' and splits the column names over two constant classes.
Namespace eBook.EntityObjects.InternalBooks
Public Class CLS_ForumQuestionsInfo

    Public Property Id As Integer
    Public Property Topic As String
    Public Property Description As String
    Public Property Author As String
    Public Property Subject As String
    Public Property Comments As String

    Public Class DataBaseFieldNames

        Public Const Id As String = "Id"
        Public Const Topic As String = "Topic"
        Public Const Description As String = "Description"
        Public Const Subject As String = "Subject"

    End Class

    ''' <summary>
    ''' Author and Comments have no entry in DataBaseFieldNames; their column names live only here.
    ''' </summary>
    Public Class DataBaseDetailFieldsNames

        Public Const Author As String = "Author"
        Public Const Comments As String = "Comments"

    End Class

End Class
End Namespace
