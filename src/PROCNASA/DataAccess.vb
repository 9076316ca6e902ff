Imports System.Data.SqlClient

Namespace Global.LORVAVEX.PROCNASA.DataAccess

    ''' <summary>Runs SQL text on a SQL Server connection string; each call opens and closes its connection.</summary>
    Public NotInheritable Class SqlHelper

        ''' <summary>The first result set of the batch.</summary>
        Public Shared Function ExecuteDatatable(sql As String, connectionString As String) As DataTable
            Dim dt As New DataTable()
            Using cn As New SqlConnection(connectionString), cmd As New SqlCommand(sql, cn)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
            Return dt
        End Function

        ''' <summary>The number of rows the batch affected.</summary>
        Public Shared Function ExecuteNonQuery(sql As String, connectionString As String) As Integer
            Using cn As New SqlConnection(connectionString), cmd As New SqlCommand(sql, cn)
                cn.Open()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>The first value of the first result set, or Nothing when there is none.</summary>
        Public Shared Function ExecuteScalar(sql As String, connectionString As String) As Object
            Using cn As New SqlConnection(connectionString), cmd As New SqlCommand(sql, cn)
                cn.Open()
                Return cmd.ExecuteScalar()
            End Using
        End Function
    End Class

    ''' <summary>
    ''' A data adapter on one connection string. SetDataAdapter_ points it at a SELECT or at a
    ''' stored procedure given by its bare name; Update writes back through generated commands.
    ''' </summary>
    Public Class CLS_DATA
        Private ReadOnly mConnectionString As String
        Private mBuilder As SqlCommandBuilder

        Public Property DataAdapter As SqlDataAdapter

        Public Sub New(connectionString As String)
            mConnectionString = connectionString
        End Sub

        Public Sub SetDataAdapter_(commandText As String)
            Dim cmd As New SqlCommand(commandText.Trim(), New SqlConnection(mConnectionString))
            If cmd.CommandText.IndexOfAny(New Char() {" "c, vbTab, vbCr, vbLf}) < 0 Then
                cmd.CommandType = CommandType.StoredProcedure
            End If
            DataAdapter = New SqlDataAdapter(cmd)
            mBuilder = New SqlCommandBuilder(DataAdapter)
        End Sub
    End Class

End Namespace
