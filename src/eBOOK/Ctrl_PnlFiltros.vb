' Builds a panel of CTRL_SELFILTRO prompts inside pnlAreaTrabajo and stacks it into a shared
' container panel. The filters come either from the checked CTRL_FILTRO controls of another panel
' or from the rows of a variables table; addControl uses the panel source when both are set. Once
' the prompts exist, ModifyTable moves those bound to one block's help table onto another, and
' ValidaFiltros checks that non-date prompts are filled in. ApplyFilters writes the entered values
' back into the Condicion column of the variables table.
Namespace eBook

Public Class CTRL_PNLFILTROS

#Region "Declaración de variables"
    ''' <summary>
    ''' addControl needs the columns Filtro, Descripcion, Pregunta, TipoCampo, TablaAyuda and Campo,
    ''' and ApplyFilters also needs Condicion.
    ''' </summary>
    Private dtVariables As System.Data.DataTable
    Private pnlFiltrosBase As System.Windows.Forms.Panel
    ''' <summary>
    ''' Shared container in which this control is placed below the controls already there. Its form
    ''' supplies the status bar passed to every prompt.
    ''' </summary>
    Private pnlGrupos As System.Windows.Forms.Panel
#End Region

#Region "Constructores"
    Public Sub New(ByVal pnlFiltros As System.Windows.Forms.Panel, ByVal pnlContainer As System.Windows.Forms.Panel)

        InitializeComponent()
        Me.pnlFiltrosBase = pnlFiltros
        Me.pnlGrupos = pnlContainer
    End Sub

    Public Sub New(ByVal dtFiltros As System.Data.DataTable, ByVal pnlContainer As System.Windows.Forms.Panel)

        InitializeComponent()
        Me.dtVariables = dtFiltros
        Me.pnlGrupos = pnlContainer
    End Sub


#End Region

#Region "Propiedades"
    Public Property pnlFiltros() As System.Windows.Forms.Panel
        Get
            Return Me.pnlFiltrosBase
        End Get
        Set(ByVal Value As System.Windows.Forms.Panel)
            Me.pnlFiltrosBase = Value
        End Set
    End Property

    Public Property Variables() As System.Data.DataTable
        Get
            Return Me.dtVariables
        End Get
        Set(ByVal Value As System.Data.DataTable)
            Me.dtVariables = Value
        End Set
    End Property

    Public Property grpAreaTrabajo() As System.Windows.Forms.Panel
        Get
            Return Me.pnlGrupos
        End Get
        Set(ByVal Value As System.Windows.Forms.Panel)
            Me.pnlGrupos = Value
        End Set
    End Property

#End Region

#Region "Métodos Públicos"
    Public Sub addControl()
        Dim intAltura As Integer
        Dim dr As System.Data.DataRow
        Try
            Me.Cursor = Cursors.WaitCursor
            If Not Me.pnlFiltrosBase Is Nothing Then
                Dim ctr As CTRL_FILTRO
                ' Every control in this panel is cast to CTRL_FILTRO, so any other control type
                ' raises an exception that ends in the Catch below. Only those whose chkPreguntar
                ' is checked get a prompt.
                For Each ctr In pnlFiltrosBase.Controls
                    If ctr.chkPreguntar.CheckState = Windows.Forms.CheckState.Checked Then
                        ' StatusBar is read late-bound from the container's form, so that form
                        ' must expose such a member or the call fails at run time.
                        Dim ctrlSelFiltro As New CTRL_SELFILTRO(Me.pnlAreaTrabajo, ctr, CType(CObj(pnlGrupos.FindForm).StatusBar, Windows.Forms.StatusBar))
                        ctrlSelFiltro.addControl()
                        intAltura = ctrlSelFiltro.Height
                    End If
                Next
            ElseIf Not Me.dtVariables Is Nothing Then
                For Each dr In Me.dtVariables.Rows
                    ' DBNull fields become empty strings through ToString.
                    Dim ctrlSelFiltro As New CTRL_SELFILTRO(Me.pnlAreaTrabajo, _
                                                    dr("Filtro").ToString.Trim, _
                                                    dr("Descripcion").ToString.Trim, _
                                                    dr("Pregunta").ToString.Trim, _
                                                    dr("TipoCampo").ToString.Trim, _
                                                    dr("TablaAyuda").ToString.Trim, _
                                                    dr("Campo").ToString.Trim, _
                                                    CType(CObj(pnlGrupos.FindForm).StatusBar, Windows.Forms.StatusBar))
                    ctrlSelFiltro.addControl()
                    intAltura = ctrlSelFiltro.Height
                Next
            End If
            ' The height assumes every prompt is as tall as the last one created, plus 50: three
            ' prompts of 30 give 140. With no prompt created, intAltura stays 0 and the height is
            ' 50.
            Me.Size = New System.Drawing.Size(pnlGrupos.Width, Me.CountControls() * intAltura + 50)
            ' The location is computed before this control joins pnlGrupos, so it starts right
            ' below the summed heights of the controls already there.
            Me.Location = New System.Drawing.Point(0, SumControls())
            pnlGrupos.Controls.Add(Me)
        Catch exc As Exception
            MessageBox.Show(String.Format("Error en el proceso del objeto {0}." + Chr(13) + "Detalles : {1}", exc.TargetSite.Name, exc.Message), "Sistema DataWareHouse", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Public Sub ModifyTable(ByVal objBookOri As CLS_BLOQUE, _
                                     ByVal objBookDes As CLS_BLOQUE)
        Try
            Dim ctrl As Control
            For Each ctrl In Me.pnlAreaTrabajo.Controls
                ' An exact type comparison, so subclasses of CTRL_SELFILTRO are skipped.
                If GetType(CTRL_SELFILTRO).Equals(ctrl.GetType) Then
                    Dim ctrFil As CTRL_SELFILTRO = CType(ctrl, CTRL_SELFILTRO)
                    ' Help table names are compared trimmed and case-insensitively. The
                    ' description keeps everything from its first colon on and replaces the part
                    ' before it: "Old: Region" becomes the new block's description followed by ":
                    ' Region". A description with no colon makes InStr return 0, and Mid then
                    ' throws, which the Catch reports.
                    If ctrFil.TablaAyuda.Trim.ToUpper = objBookOri.TAB_ENC.Trim.ToUpper Then
                        ctrFil.TablaAyuda = objBookDes.TAB_ENC.Trim
                        ctrFil.descFiltro = objBookDes.getDetailDescription & _
                                Mid(ctrFil.descFiltro, InStr(ctrFil.descFiltro, ":"))
                    ElseIf ctrFil.TablaAyuda.Trim.ToUpper = objBookOri.TAB_ENC.Trim.ToUpper Then
                        ctrFil.TablaAyuda = objBookDes.TAB_ENC.Trim
                        ctrFil.descFiltro = objBookDes.getDetailDescription & _
                                Mid(ctrFil.descFiltro, InStr(ctrFil.descFiltro, ":"))
                    End If
                    ctrFil = Nothing
                End If
            Next
        Catch exc As System.Exception
            MessageBox.Show("Error en el proceso del Objeto " + exc.TargetSite.Name + "." + Chr(13) + _
                            "Detalles : " + exc.Message, "Sistema DataWareHouse", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Function ValidaFiltros() As Boolean
        Try
            Dim ctrFil As Control
            For Each ctrFil In pnlAreaTrabajo.Controls
                ' Each control in pnlAreaTrabajo is cast to CTRL_SELFILTRO.
                Dim ctrlFil As CTRL_SELFILTRO = CType(ctrFil, CTRL_SELFILTRO)
                ' A prompt built from a CTRL_FILTRO takes its field type from that control,
                ' otherwise its own. DATETIME prompts are never checked for text.
                If Not ctrlFil.ctrlFiltro Is Nothing Then
                    If ctrlFil.ctrlFiltro.tipoCampo <> "DATETIME" Then
                        If ctrlFil.txtFiltro.Text.Trim = String.Empty Then
                            ' Stops at the first empty non-date prompt.
                            Return False
                        End If
                    End If
                Else
                    If ctrlFil.tipoCampo <> "DATETIME" Then
                        If ctrlFil.txtFiltro.Text.Trim = String.Empty Then
                            Return False
                        End If
                    End If
                End If
            Next
            Return True
        Catch exc As System.Exception
            ' After a reported exception, the function falls through and returns False, the
            ' default for Boolean.
            MessageBox.Show("Error en el proceso del Objeto " + exc.TargetSite.Name + "." + Chr(13) + _
                                    "Detalles : " + exc.Message, "Sistema DataWareHouse", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

#End Region

#Region "Métodos Privados"
    ''' <summary>
    ''' Total height of everything in pnlGrupos, used as the Y position of the next control; returns
    ''' 0 after a reported exception.
    ''' </summary>
    Private Function SumControls() As Integer
        Dim intSumControls As Integer = 0
        Try
            Dim ctrl As Control
            For Each ctrl In pnlGrupos.Controls
                intSumControls += ctrl.Height
            Next
            Return intSumControls
        Catch exc As System.Exception
            MessageBox.Show("Error en el proceso del Objeto " + exc.TargetSite.Name + "." + Chr(13) + _
                                    "Detalles : " + exc.Message, "Sistema DataWareHouse", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Counts the prompts in pnlAreaTrabajo; returns 0 after a reported exception.
    ''' </summary>
    Private Function CountControls() As Integer
        Try
            Dim intCountControls As Integer = 0
            Dim ctrFil As CTRL_SELFILTRO
            For Each ctrFil In pnlAreaTrabajo.Controls
                intCountControls += 1
            Next
            Return intCountControls
        Catch exc As System.Exception
            MessageBox.Show("Error en el proceso del Objeto " + exc.TargetSite.Name + "." + Chr(13) + _
                            "Detalles : " + exc.Message, "Sistema DataWareHouse", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Private Sub ApplyFilters()
        Try
            If Not Me.dtVariables Is Nothing AndAlso Me.dtVariables.Rows.Count > 0 Then
                Dim ctrlFil As CTRL_SELFILTRO
                For Each ctrlFil In pnlAreaTrabajo.Controls
                    ' Single quotes are doubled so the name stays a valid string literal in the
                    ' Select expression: "O'Neil" becomes Filtro='O''Neil'. Every matching current
                    ' row gets the value.
                    Dim drVar() As System.Data.DataRow = Me.dtVariables.Select("Filtro='" + ctrlFil.nomFiltro.Trim.Replace("'", "''") + "'", _
                                                                                String.Empty, _
                                                                                DataViewRowState.CurrentRows)
                    If ctrlFil.tipoCampo = "DATETIME" Then
                        Dim drShot As System.Data.DataRow
                        For Each drShot In drVar
                            ' Date prompts store the picker value as a short date string in the
                            ' current culture's format.
                            drShot("Condicion") = ctrlFil.dtpFiltro.Value.ToShortDateString
                        Next
                    Else
                        Dim drShot As System.Data.DataRow
                        For Each drShot In drVar
                            drShot("Condicion") = ctrlFil.txtFiltro.Text.Trim
                        Next
                    End If
                Next
            End If
        Catch exc As System.Exception
            MessageBox.Show("Error en el proceso del Objeto " + exc.TargetSite.Name + "." + Chr(13) + _
                            "Detalles : " + exc.Message, "Sistema DataWareHouse", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

End Class
End Namespace
