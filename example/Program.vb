Imports LORVAVEX.MINETRA.CoreFoundation.eBook
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA.GLOBAL

''' <summary>
''' A host program's part, and no more: the settings, a signed-in user, and one window with the
''' work-area books; a button opens the chosen work area's report dialog and then shows its
''' rebuilt table.
''' </summary>
Public Module Program

    Public Sub Main()
        Application.EnableVisualStyles()
        ModFunciones.inicializaConfig()
        gUsuario = New CLS_USUARIO With {.Iniciales = "EX", .Login = "example", .Nombre = "Example User"}
        Application.Run(New MainForm())
    End Sub

End Module

Public Class MainForm
    Inherits Form

    Private ReadOnly lstBooks As New ListBox With {.Name = "lstBooks", .Dock = DockStyle.Left, .Width = 220}
    Private ReadOnly grdTable As New DataGridView With {.Name = "grdTable", .Dock = DockStyle.Fill, .ReadOnly = True}
    Private WithEvents btnReport As New Button With {.Name = "btnReport", .Text = "Report...", .Dock = DockStyle.Bottom}

    Public Sub New()
        Text = "Work areas"
        Size = New Drawing.Size(800, 500)
        Controls.Add(grdTable)
        Controls.Add(lstBooks)
        Controls.Add(btnReport)
        Dim books As DataTable = CLS_BLOQUE.GetAllDescBloques()
        If books IsNot Nothing Then
            Dim view As New DataView(books, "AREAT = 1", "DES_BLOQ", DataViewRowState.CurrentRows)
            lstBooks.DisplayMember = "DES_BLOQ"
            lstBooks.ValueMember = "CVE_BLOQ"
            lstBooks.DataSource = view
        End If
    End Sub

    Private Sub btnReport_Click(sender As Object, e As EventArgs) Handles btnReport.Click
        If lstBooks.SelectedValue Is Nothing Then Return
        Dim ws As New CLS_WORKSPACE(CInt(lstBooks.SelectedValue))
        If ws.ModifyTables(Nothing) Then
            grdTable.DataSource = SqlHelper.ExecuteDatatable("SELECT * FROM " & ws.TableName, CLS_CONFIG.CONN_STRING_BOOK)
        End If
    End Sub

End Class
