Imports System.Windows.Forms

Namespace Global.LORVAVEX.PROCNASA

    Partial Public NotInheritable Class Funciones

        ''' <summary>
        ''' F4 help: shows the table's rows in a modal list, one column per non-empty field with its
        ''' header, and returns the row the user accepts (Aceptar, Enter or double-click), or Nothing
        ''' on Cancelar/Esc. An empty or Nothing table shows no list and gives Nothing. The title may
        ''' carry a leading "n|" prefix, which is not shown.
        ''' </summary>
        Public Shared Function ayudaF4x_(ByVal data As DataTable, ByVal a1 As String, ByVal title As String,
                                         ByVal field1 As String, ByVal header1 As String,
                                         ByVal field2 As String, ByVal header2 As String,
                                         ByVal field3 As String, ByVal header3 As String,
                                         ByVal field4 As String, ByVal header4 As String) As DataRow
            ' Both a Nothing table and one with no rows return here, before any form is built, so
            ' the caller gets Nothing without seeing a dialog.
            If data Is Nothing OrElse data.Rows.Count = 0 Then Return Nothing

            Dim fields As New List(Of String)
            Dim headers As New List(Of String)
            ' The four field/header pairs are checked in order. A pair is kept only when its
            ' trimmed field name is a column of the table, and a blank header falls back to the
            ' field name. For example, field2 "CVE" with header2 "" shows a column titled "CVE",
            ' while a field3 that is not in the table is skipped.
            Dim pairs As String()() = {New String() {field1, header1}, New String() {field2, header2},
                                       New String() {field3, header3}, New String() {field4, header4}}
            For Each p As String() In pairs
                If p(0) IsNot Nothing AndAlso p(0).Trim <> String.Empty AndAlso data.Columns.Contains(p(0).Trim) Then
                    fields.Add(p(0).Trim)
                    headers.Add(If(p(1) Is Nothing OrElse p(1).Trim = String.Empty, p(0).Trim, p(1).Trim))
                End If
            Next
            ' With none of the named fields in the table, the first column is shown.
            If fields.Count = 0 Then
                fields.Add(data.Columns(0).ColumnName)
                headers.Add(data.Columns(0).ColumnName)
            End If

            Dim text As String = If(title, String.Empty)
            ' Only a leading run of digits followed by a pipe is removed, with optional whitespace
            ' before it: "3|Work areas" becomes "Work areas", while "Work|areas" is left as it is.
            text = System.Text.RegularExpressions.Regex.Replace(text, "^\s*\d+\|", String.Empty)

            Using frm As New Form(), lst As New ListView(), btnAceptar As New Button(), btnCancelar As New Button()
                frm.Name = "frmAyudaF4"
                frm.Text = text
                frm.ClientSize = New System.Drawing.Size(480, 320)
                frm.StartPosition = FormStartPosition.CenterScreen
                frm.MinimizeBox = False
                frm.MaximizeBox = False
                frm.ShowInTaskbar = False

                lst.Name = "lstAyuda"
                lst.View = View.Details
                lst.FullRowSelect = True
                lst.MultiSelect = False
                lst.HideSelection = False
                lst.Location = New System.Drawing.Point(8, 8)
                lst.Size = New System.Drawing.Size(464, 268)
                lst.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                For Each h As String In headers
                    ' Each column is 460 divided by the column count, minus 4, but never below 80.
                    ' One column gets 456, four get 111, and six would give 72, which is raised to
                    ' 80.
                    lst.Columns.Add(h, Math.Max(80, 460 \ headers.Count - 4))
                Next
                For Each row As DataRow In data.Rows
                    ' Deleted rows are skipped because reading their values throws, so the list
                    ' can be empty even though Rows.Count was above zero.
                    If row.RowState = DataRowState.Deleted Then Continue For
                    Dim item As New ListViewItem(row(fields(0)).ToString.Trim)
                    For i As Integer = 1 To fields.Count - 1
                        item.SubItems.Add(row(fields(i)).ToString.Trim)
                    Next
                    ' The source row is kept on the item's Tag, and that same DataRow object is
                    ' what the function returns.
                    item.Tag = row
                    lst.Items.Add(item)
                Next
                If lst.Items.Count > 0 Then
                    ' Preselecting the first item lets Enter accept it straight away through the
                    ' AcceptButton.
                    lst.Items(0).Selected = True
                    lst.Items(0).Focused = True
                End If

                btnAceptar.Name = "btnAceptar"
                btnAceptar.Text = "Aceptar"
                btnAceptar.DialogResult = DialogResult.OK
                btnAceptar.Location = New System.Drawing.Point(306, 284)
                btnAceptar.Size = New System.Drawing.Size(80, 26)
                btnAceptar.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

                btnCancelar.Name = "btnCancelar"
                btnCancelar.Text = "Cancelar"
                btnCancelar.DialogResult = DialogResult.Cancel
                btnCancelar.Location = New System.Drawing.Point(392, 284)
                btnCancelar.Size = New System.Drawing.Size(80, 26)
                btnCancelar.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

                ' A double-click closes the dialog with OK only when an item is selected, because
                ' setting DialogResult on a modal form ends ShowDialog.
                AddHandler lst.DoubleClick, Sub(sender As Object, e As EventArgs)
                                                If lst.SelectedItems.Count > 0 Then frm.DialogResult = DialogResult.OK
                                            End Sub

                frm.Controls.AddRange(New Control() {lst, btnAceptar, btnCancelar})
                frm.AcceptButton = btnAceptar
                frm.CancelButton = btnCancelar
                frm.ActiveControl = lst

                ' Even after OK, an empty selection gives Nothing. The Using block disposes the
                ' form and its controls, but the returned DataRow still belongs to the caller's
                ' table.
                If frm.ShowDialog() = DialogResult.OK AndAlso lst.SelectedItems.Count > 0 Then
                    Return CType(lst.SelectedItems(0).Tag, DataRow)
                End If
            End Using
            Return Nothing
        End Function

    End Class

End Namespace
