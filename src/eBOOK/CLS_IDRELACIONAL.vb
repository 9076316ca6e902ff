Imports System.Data.SqlClient
Imports System.Windows.Forms

Namespace eBook
Public Class CLS_IDRELACIONAL

    ''' <summary>
    ''' Call this before ACTUALIZAR_, since the header key only exists after the header itself is
    ''' saved.
    ''' </summary>
    Public Shared Sub GUARDAR_(ByVal CVE_BLOQ As Integer, ByVal NUM_DOC As Integer)
        'CVE_ENC = 0 PQ AUN NO SE GUARDA EL ENCABEZADO
        Dim CON As SqlConnection = Nothing
        Dim CmD As SqlCommand = Nothing

        Try

            CON = New SqlClient.SqlConnection(PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
            CON.Open()

            CmD = New SqlCommand
            CmD.Connection = CON

            ' Ninety-nine seconds for the procedure to run, separate from the connection timeout.
            CmD.CommandTimeout = 99
            CmD.CommandText = "sp_guardar_idrelacional"
            CmD.CommandType = CommandType.StoredProcedure

            CmD.Parameters.AddWithValue("@CVE_BLOQ", CVE_BLOQ)
            CmD.Parameters.AddWithValue("@NUM_DOC", NUM_DOC)

            CmD.ExecuteNonQuery()
        Catch ex As Exception
            ' The message is shown and the exception is passed on, so the caller can tell the link
            ' was not saved.
            MessageBox.Show("Error: " + ex.Message)
            Throw
        Finally
            ' CON stays Nothing if the constructor threw, hence the checks.
            If CON IsNot Nothing Then CON.Close()
            If CmD IsNot Nothing Then CmD.Dispose()
            If CON IsNot Nothing Then CON.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Pass the same CVE_BLOQ and NUM_DOC that were given to GUARDAR_.
    ''' </summary>
    Public Shared Sub ACTUALIZAR_(ByVal CVE_BLOQ As Integer, ByVal NUM_DOC As Integer, ByVal CVE_ENC As Integer)
        'CVE_ENC = CVE_ENC QUE TIENE EL BLOQUE DE METODOLOGIA
        Dim CON As SqlConnection = Nothing
        Dim CmD As SqlCommand = Nothing

        Try

            CON = New SqlClient.SqlConnection(PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
            CON.Open()

            CmD = New SqlCommand
            CmD.Connection = CON

            CmD.CommandTimeout = 99
            CmD.CommandText = "sp_actualizar_idrelacional"
            CmD.CommandType = CommandType.StoredProcedure

            CmD.Parameters.AddWithValue("@CVE_BLOQ", CVE_BLOQ)
            CmD.Parameters.AddWithValue("@NUM_DOC", NUM_DOC)
            CmD.Parameters.AddWithValue("@CVE_ENC", CVE_ENC)

            CmD.ExecuteNonQuery()
        Catch ex As Exception
            ' A failed update shows the message box and passes the exception on to the caller.
            MessageBox.Show("Error: " + ex.Message)
            Throw
        Finally
            If CON IsNot Nothing Then CON.Close()
            If CmD IsNot Nothing Then CmD.Dispose()
            If CON IsNot Nothing Then CON.Dispose()
        End Try
    End Sub

End Class
End Namespace
