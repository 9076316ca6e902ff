Imports System.Text.RegularExpressions

Namespace eBook

    ''' <summary>
    ''' Lets the user pick, for each book whose tables the work-area query reads, another book of the
    ''' same template (CVE_DOC). QueryResult is the query with each book's TAB_ENC and TAB_DET
    ''' replaced by those of the chosen book; SeleccionOk is True only after Aceptar.
    ''' </summary>
    Public Class frmRemplaceBooksinWS
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Table names are searched for and replaced in this query. Nothing is turned into an empty
        ''' string in New, so the regex calls never get Nothing, and an empty query matches no book.
        ''' </summary>
        Private ReadOnly m_query As String
        ''' <summary>
        ''' Only row 0's CVE_BLOQ is read from it. Nothing, no rows or no such column leave the
        ''' own-book filter empty.
        ''' </summary>
        Private ReadOnly m_dtReport As DataTable
        ' Per row: the report's book and the combo with its candidates (books of the same CVE_DOC).
        Private ReadOnly m_books As New List(Of DataRow)
        ''' <summary>
        ''' m_books(i) and m_combos(i) describe the same row. Both are filled together in Load and
        ''' read by index in btnAceptar_Click.
        ''' </summary>
        Private ReadOnly m_combos As New List(Of ComboBox)

        Public SeleccionOk As Boolean = False
        ''' <summary>
        ''' Empty until Aceptar. After that it holds the rewritten query, or m_query unchanged when
        ''' no name maps.
        ''' </summary>
        Public QueryResult As String = String.Empty

        Friend WithEvents lblTitulo As System.Windows.Forms.Label
        Friend WithEvents pnlLibros As System.Windows.Forms.Panel
        Friend WithEvents btnAceptar As System.Windows.Forms.Button
        Friend WithEvents btnCancelar As System.Windows.Forms.Button

        Public Sub New(ByVal ReportQuery As String, ByVal ReportChain As String, ByVal dtReport As DataTable)
            m_query = If(ReportQuery, String.Empty)
            m_dtReport = dtReport

            Me.lblTitulo = New System.Windows.Forms.Label()
            Me.pnlLibros = New System.Windows.Forms.Panel()
            Me.btnAceptar = New System.Windows.Forms.Button()
            Me.btnCancelar = New System.Windows.Forms.Button()
            Me.SuspendLayout()

            Me.lblTitulo.Location = New System.Drawing.Point(12, 9)
            Me.lblTitulo.Name = "lblTitulo"
            Me.lblTitulo.Size = New System.Drawing.Size(520, 20)
            Me.lblTitulo.Text = "Libros a reemplazar en " & ReportChain

            Me.pnlLibros.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            Me.pnlLibros.AutoScroll = True
            Me.pnlLibros.Location = New System.Drawing.Point(12, 32)
            Me.pnlLibros.Name = "pnlLibros"
            Me.pnlLibros.Size = New System.Drawing.Size(520, 200)

            Me.btnAceptar.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            Me.btnAceptar.Location = New System.Drawing.Point(356, 240)
            Me.btnAceptar.Name = "btnAceptar"
            Me.btnAceptar.Size = New System.Drawing.Size(85, 26)
            Me.btnAceptar.Text = "Aceptar"

            Me.btnCancelar.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            Me.btnCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.btnCancelar.Location = New System.Drawing.Point(447, 240)
            Me.btnCancelar.Name = "btnCancelar"
            Me.btnCancelar.Size = New System.Drawing.Size(85, 26)
            Me.btnCancelar.Text = "Cancelar"

            Me.AcceptButton = Me.btnAceptar
            Me.CancelButton = Me.btnCancelar
            Me.ClientSize = New System.Drawing.Size(544, 276)
            Me.Controls.AddRange(New Control() {Me.lblTitulo, Me.pnlLibros, Me.btnAceptar, Me.btnCancelar})
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            Me.Name = "frmRemplaceBooksinWS"
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.Text = "Reemplazar libros"
            Me.ResumeLayout(False)
        End Sub

        Private Sub frmRemplaceBooksinWS_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' Any failure while listing shows a message box and stops. Rows already added stay on
            ' the panel, and Aceptar still uses them.
            Try
                Dim dtBooks As DataTable = CLS_BLOQUE.GetAllDescBloques()
                ' The work area's own book is the refresh's destination, never a source to replace.
                Dim ownBook As String = String.Empty
                If m_dtReport IsNot Nothing AndAlso m_dtReport.Rows.Count > 0 AndAlso m_dtReport.Columns.Contains("CVE_BLOQ") Then
                    ownBook = m_dtReport.Rows(0)("CVE_BLOQ").ToString.Trim
                End If
                Dim seen As New List(Of String)
                For Each book As DataRow In dtBooks.Rows
                    ' The key is trimmed and upper-cased. For example, 'enc1 ' / 'det1' and 'ENC1'
                    ' / 'DET1' both give the key 'ENC1|DET1', and only the first such book gets a
                    ' row.
                    Dim key As String = TableKey(book)
                    ' A book counts as the report's when the query names its header or detail table.
                    ' Books sharing the same tables are listed once.
                    If book("CVE_BLOQ").ToString.Trim = ownBook OrElse seen.Contains(key) OrElse Not UsesTable(book) Then Continue For
                    seen.Add(key)
                    Dim cbo As New ComboBox()
                    cbo.DropDownStyle = ComboBoxStyle.DropDownList
                    cbo.Name = "cboLibro" & m_combos.Count
                    ' m_combos.Count is still the index of the row being built, so row 0 sits at y
                    ' 4, row 1 at y 32 and row 2 at y 60. The label sits 3 pixels lower to line up
                    ' with the combo text.
                    cbo.Location = New System.Drawing.Point(260, 4 + 28 * m_combos.Count)
                    cbo.Size = New System.Drawing.Size(240, 21)
                    Dim candidates As New List(Of DataRow)
                    For Each other As DataRow In dtBooks.Rows
                        ' Candidates are every book with the same CVE_DOC, the book itself
                        ' included. This value is compared untrimmed, unlike the other fields.
                        If other("CVE_DOC").ToString = book("CVE_DOC").ToString Then
                            candidates.Add(other)
                            cbo.Items.Add(other("DES_BLOQ").ToString.Trim)
                            ' Because the book is among its own candidates, each combo starts on
                            ' it, and Aceptar with no change maps each table to itself.
                            If other Is book Then cbo.SelectedIndex = cbo.Items.Count - 1
                        End If
                    Next
                    ' Items and this list are filled in the same order, so SelectedIndex indexes
                    ' both.
                    cbo.Tag = candidates
                    Dim lbl As New Label()
                    lbl.Location = New System.Drawing.Point(4, 7 + 28 * m_combos.Count)
                    lbl.Size = New System.Drawing.Size(250, 20)
                    lbl.Text = book("DES_BLOQ").ToString.Trim
                    Me.pnlLibros.Controls.Add(lbl)
                    Me.pnlLibros.Controls.Add(cbo)
                    m_books.Add(book)
                    m_combos.Add(cbo)
                Next
            Catch ex As Exception
                MessageBox.Show("frmRemplaceBooksinWS." & ex.TargetSite.Name & "." & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        Private Shared Function TableKey(ByVal book As DataRow) As String
            Return book("TAB_ENC").ToString.Trim.ToUpper & "|" & book("TAB_DET").ToString.Trim.ToUpper
        End Function

        Private Function UsesTable(ByVal book As DataRow) As Boolean
            ' Header and detail tables are tried in turn. An empty name is skipped, so a book with
            ' neither table is never listed.
            For Each t As String In New String() {book("TAB_ENC").ToString.Trim, book("TAB_DET").ToString.Trim}
                ' The \b on each side of the escaped name matches whole words only, ignoring case.
                ' For example, 'ENC1' is found in 'select * from enc1 where' but not in 'ENC10'.
                If t <> String.Empty AndAlso Regex.IsMatch(m_query, "\b" & Regex.Escape(t) & "\b", RegexOptions.IgnoreCase) Then Return True
            Next
            Return False
        End Function

        Private Sub btnAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
            ' Old table name (upper case) -> new table name. All names are replaced in one pass, so
            ' two books that swap places do not undo each other.
            Dim map As New Dictionary(Of String, String)
            For i As Integer = 0 To m_books.Count - 1
                ' A combo with no selection leaves that book's tables as they are.
                If m_combos(i).SelectedIndex < 0 Then Continue For
                Dim chosen As DataRow = CType(m_combos(i).Tag, List(Of DataRow))(m_combos(i).SelectedIndex)
                For Each col As String In New String() {"TAB_ENC", "TAB_DET"}
                    Dim oldName As String = m_books(i)(col).ToString.Trim
                    ' When two rows name the same old table, the first row's choice wins and later
                    ' ones are skipped. This also keeps Dictionary.Add from throwing on a
                    ' duplicate key.
                    If oldName <> String.Empty AndAlso Not map.ContainsKey(oldName.ToUpper) Then
                        map.Add(oldName.ToUpper, chosen(col).ToString.Trim)
                    End If
                Next
            Next
            QueryResult = m_query
            If map.Count > 0 Then
                ' The keys become one alternation. For keys T1 and T10 on the text 'T10', T1
                ' matches first but the trailing \b fails, so the engine backtracks to T10.
                Dim pattern As String = "\b(" & String.Join("|", map.Keys.Select(Function(k) Regex.Escape(k)).ToArray()) & ")\b"
                ' Each match is looked up by its upper-cased text, as the keys were stored, and
                ' replaced with the chosen book's name as written there. For example, the map
                ' ENC_A to ENC_B and ENC_B to ENC_A turns 'enc_a, ENC_B' into 'ENC_B, ENC_A'.
                QueryResult = Regex.Replace(m_query, pattern, Function(m) map(m.Value.ToUpper), RegexOptions.IgnoreCase)
            End If
            SeleccionOk = True
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End Sub

    End Class

End Namespace
