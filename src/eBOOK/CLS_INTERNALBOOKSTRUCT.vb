Imports System.Data.SqlClient

Namespace eBook

    ''' <summary>Checks the structure of an internal book (its row in booksArrayK and its tables).</summary>
    Public Class CLS_INTERNALBOOKSTRUCT

        ''' <summary>
        ''' Throws when the book is not registered in booksArrayK or when its header or detail
        ''' table cannot be read.
        ''' </summary>
        Public Shared Sub checkBookStruct(bookName As String)
            Dim cs As String = LORVAVEX.PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK
            If cs = String.Empty Then cs = LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString
            Dim dt As New DataTable()
            Using cn As New SqlConnection(cs), cmd As New SqlCommand("SELECT encTable, detTable FROM booksArrayK WHERE bookName = @bookName", cn)
                cmd.Parameters.AddWithValue("@bookName", bookName)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
            If dt.Rows.Count = 0 Then Throw New Exception("The internal book " & bookName & " is not registered.")
            For Each col As String In New String() {"encTable", "detTable"}
                Dim table As String = dt.Rows(0)(col).ToString.Trim
                If table <> String.Empty Then
                    LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable("SELECT * FROM [" & table.Replace("]", "]]") & "] WHERE 1 = 0", cs)
                End If
            Next
        End Sub

    End Class

End Namespace
