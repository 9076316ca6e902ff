' Builds a panel control from a comma-separated report chain. Each token containing "NB-" or "NT-"
' is parsed into block numbers, and each number becomes an eBook.CLS_BLOQUE stored as a row of
' dtBooks. Their descriptions are shown in lblChangeBook or txtBooksInfo. addControl does the
' first parse and adds the control to the container panel it was given. A caller can later pass an
' edited table through MODBOOKS and call UpdateBooks, which swaps that table in and rebuilds the
' two text fields from its rows.
Namespace eBook

Public Class CTRL_REPORTBOOKSINFO

#Region "declaración de variables"
    Private strReportChain As String = String.Empty
    ''' <summary>
    ''' One row per parsed block. modBook is True for an "NB-" block and False for an "NT-" block,
    ''' and UpdateBooks uses that flag to pick which field shows the description.
    ''' </summary>
    Private dtBooks As System.Data.DataTable
    ''' <summary>
    ''' Pending replacement for dtBooks, set only through MODBOOKS and applied by UpdateBooks.
    ''' </summary>
    Private dtModBooks As System.Data.DataTable
    Private pnlContainer As System.Windows.Forms.Panel
#End Region

#Region "Constructores"

    Public Sub New(ByVal ReportChain As String, ByVal pnlContainer As System.Windows.Forms.Panel)
        InitializeComponent()
        Me.strReportChain = ReportChain
        Me.pnlContainer = pnlContainer
        Me.dtBooks = New System.Data.DataTable
        Me.dtBooks.Columns.Add("Nro_Book_Ctrl", GetType(System.Int32))
        Me.dtBooks.Columns.Add("Name_Book_Ctrl", GetType(System.String))
        Me.dtBooks.Columns.Add("objBloque", GetType(eBook.CLS_BLOQUE))
        Me.dtBooks.Columns.Add("modBook", GetType(Boolean))
    End Sub
#End Region

#Region "Propiedades"

    Public Property REPORTCHAIN() As String
        Get
            Return Me.strReportChain
        End Get
        Set(ByVal Value As String)
            Me.strReportChain = Value
        End Set
    End Property

    Public ReadOnly Property BOOKS() As System.Data.DataTable
        Get
            Return Me.dtBooks
        End Get
    End Property

    Public WriteOnly Property MODBOOKS() As System.Data.DataTable
        Set(ByVal Value As System.Data.DataTable)
            ' Stores a copy, so changes the caller later makes to its own table don't reach
            ' UpdateBooks.
            Me.dtModBooks = Value.Copy
        End Set
    End Property

#End Region

#Region "Métodos Públicos"

    Public Sub addControl()
        Try
            Dim dtBloque As eBook.CLS_BLOQUE
            Dim strNroBloque As String
            Me.Cursor = Cursors.WaitCursor
            Me.txtBooksInfo.Text = String.Empty
            If Me.strReportChain <> String.Empty Then
                ' Tokens are trimmed only where they are tested, and empty or blank tokens, such
                ' as the one after a trailing comma, are skipped.
                Dim arrBooks As String() = Split(Me.strReportChain, ",")
                If arrBooks.Length > 0 Then
                    For Each strNroBloque In arrBooks
                        If Not strNroBloque Is Nothing AndAlso strNroBloque.Trim <> String.Empty Then
                            ' InStr only needs "NB-" somewhere in the token, and the number is
                            ' always read from the sixth character on, so the first five
                            ' characters are skipped whatever they are: "NB-ab42" gives block 42.
                            ' A value too large for Integer passes IsNumeric but fails the
                            ' conversion, which jumps to the Catch and leaves the control out of
                            ' the container.
                            If InStr(strNroBloque.Trim, "NB-") > 0 AndAlso strNroBloque.Trim.Length > 5 _
                                    AndAlso Mid(strNroBloque.Trim, 6).Trim <> String.Empty _
                                    AndAlso IsNumeric(Mid(strNroBloque.Trim, 6)) Then
                                Dim block As Integer = CType(Mid(strNroBloque.Trim, 6), Integer)
                                dtBloque = New eBook.CLS_BLOQUE(block)
                                ' With several NB tokens, the label ends up showing the last one.
                                Me.lblChangeBook.Text = dtBloque.getDetailDescription
                                Dim dr As System.Data.DataRow
                                dr = Me.dtBooks.NewRow
                                dr("Nro_Book_Ctrl") = block
                                dr("objBloque") = dtBloque
                                dr("Name_Book_Ctrl") = dtBloque.DES_BLOQ
                                dr("modBook") = True
                                ' Rows are appended without clearing dtBooks first, so a second
                                ' call adds the same blocks again.
                                Me.dtBooks.Rows.Add(dr)
                            ElseIf InStr(strNroBloque.Trim, "NT-") > 0 AndAlso strNroBloque.Trim.Length > 5 _
                                AndAlso Mid(strNroBloque.Trim, 6).Trim <> String.Empty Then
                                ' The text after the fifth character is a slash-separated list:
                                ' "NT-xx3/5" yields rows for blocks 3 and 5, each description
                                ' appended to txtBooksInfo with a trailing ", ". Non-numeric parts
                                ' are skipped.
                                Dim arrMods As String() = Split(Mid(strNroBloque.Trim, 6), "/")
                                If arrMods.Length > 0 Then
                                    Dim strNroMod As String
                                    For Each strNroMod In arrMods
                                        If Not strNroMod Is Nothing AndAlso strNroMod.Trim <> String.Empty AndAlso IsNumeric(strNroMod) Then
                                            Dim intNroMod As Integer = CType(strNroMod, Integer)
                                            dtBloque = New eBook.CLS_BLOQUE(intNroMod)
                                            Me.txtBooksInfo.Text += dtBloque.getDetailDescription + ", "
                                            Dim dr As System.Data.DataRow
                                            dr = Me.dtBooks.NewRow
                                            dr("Nro_Book_Ctrl") = intNroMod
                                            dr("objBloque") = dtBloque
                                            dr("Name_Book_Ctrl") = dtBloque.DES_BLOQ
                                            dr("modBook") = False
                                            Me.dtBooks.Rows.Add(dr)
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next
                End If
            End If
            ' Reached only when parsing finished without an exception.
            Me.pnlContainer.Controls.Add(Me)
        Catch exc As System.Exception
            MessageBox.Show("Error en el proceso del Objeto " + exc.TargetSite.Name + "." + Chr(13) + _
                            "Detalles : " + exc.Message, "Sistema DataWareHouse", _
                             MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Public Sub UpdateBooks()
        Try
            Dim dr As System.Data.DataRow
            Me.txtBooksInfo.Text = String.Empty
            If Not dtModBooks Is Nothing Then
                ' dtBooks becomes a new table instance here, so a reference taken earlier from
                ' BOOKS no longer reflects the control's data.
                dtBooks = dtModBooks.Copy
            End If
            ' An empty filter and sort with CurrentRows return every row not marked deleted, in
            ' table order.
            Dim arrDr As System.Data.DataRow() = Me.dtBooks.Select(String.Empty, _
                                                                   String.Empty, _
                                                                 DataViewRowState.CurrentRows)
            Dim i As Integer
            For i = 0 To arrDr.Length - 1
                dr = arrDr(i)
                If Not dr("objBloque") Is Nothing Then
                    ' The flagged row sets the label, and every other row is appended to
                    ' txtBooksInfo, which was emptied above, so the field is rebuilt rather than
                    ' extended.
                    If dr("modBook") = True Then
                        Me.lblChangeBook.Text = CType(dr("objBloque"), eBook.CLS_BLOQUE).getDetailDescription
                    Else
                        Me.txtBooksInfo.Text += CType(dr("objBloque"), eBook.CLS_BLOQUE).getDetailDescription + ", "
                    End If
                End If
            Next
        Catch exc As System.Exception
            MessageBox.Show("Error en el proceso del Objeto " + exc.TargetSite.Name + "." + Chr(13) + _
                            "Detalles : " + exc.Message, "Sistema DataWareHouse", _
                             MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

End Class
End Namespace
