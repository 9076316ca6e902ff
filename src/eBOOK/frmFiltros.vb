' Shows a dialog that asks the user for filter values, adding one CTRL_SELFILTRO entry per prompt
' to pnlAreaTrabajo. The entries come either from the CTRL_FILTRO controls in a supplied panel
' whose chkPreguntar box is checked, or from each row of a supplied variables table. Load checks
' the panel first, so it wins if both are set. On accept, the entered values are written into the
' table's Valor column by matching Nombre, and SeleccionOK reports whether that finished without
' error.
Namespace eBook
Public Class frmFiltros

    Public Sub New(ByVal pnlFiltros As System.Windows.Forms.Panel)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_pnlFiltros = pnlFiltros
        ' Starts False so that closing the dialog any way other than a successful accept reports
        ' no selection.
        m_bln_Confirmar = False
    End Sub

    Public Sub New(ByVal dtVARIABLES As DataTable)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_dtvARIABLES = dtVARIABLES
        m_bln_Confirmar = False

    End Sub

    ''' <summary>
    ''' Rows are read by their Nombre, Descripcion and Tipo columns to build prompts, and their
    ''' Valor column receives the user's answers.
    ''' </summary>
    Private m_dtvARIABLES As DataTable
    Private m_pnlFiltros As Panel
    ''' <summary>
    ''' Set to True only in btnAceptar_Click, and cleared again if writing the values throws.
    ''' </summary>
    Private m_bln_Confirmar As Boolean

    Public Property pnlFiltros() As Panel
        Get
            Return m_pnlFiltros
        End Get
        Set(ByVal Value As Panel)
            m_pnlFiltros = Value
        End Set
    End Property

    Public Property Variables() As DataTable
        Get
            Return m_dtvARIABLES
        End Get
        Set(ByVal Value As DataTable)
            m_dtvARIABLES = Value
        End Set
    End Property

    Public ReadOnly Property SeleccionOK() As Boolean
        Get
            Return m_bln_Confirmar
        End Get
    End Property

#Region " Procedimientos Privados "

    Private Function Validar() As Boolean
        Try
            Return True

        Catch exc As Exception
            MessageBox.Show("Error de aplicación : " & exc.TargetSite.Name & " - " & exc.Message, "Atención", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Every control in pnlAreaTrabajo is cast to CTRL_SELFILTRO, so the work area must hold only
    ''' those entries; any other control raises a cast error, which is reported here.
    ''' </summary>
    Private Function RegistrosFiltro() As Integer
        Try
            Dim Contador As Integer = 0
            Dim objCtrl_Filtro As CTRL_SELFILTRO
            For Each objCtrl_Filtro In pnlAreaTrabajo.Controls
                Contador = Contador + 1
            Next

            Return Contador

        Catch exc As Exception
            MessageBox.Show("Error de aplicación : " & exc.TargetSite.Name & " - " & exc.Message, "Atención", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Does nothing when no table was supplied or it has no rows, so in panel mode no values are
    ''' written.
    ''' </summary>
    Private Sub GenerarSelUsrFiltro()
        Try
            Dim objCtrl_Filtro As CTRL_SELFILTRO
            Dim Fila As DataRow()

            If Not Me.m_dtvARIABLES Is Nothing Then
                If Me.m_dtvARIABLES.Rows.Count > 0 Then
                    For Each objCtrl_Filtro In pnlAreaTrabajo.Controls
                        ' Every current row whose Nombre equals the entry's trimmed name is
                        ' updated, so duplicate names all get the same value and a name with no
                        ' row is skipped.
                        Fila = m_dtvARIABLES.Select("Nombre='" & objCtrl_Filtro.nomFiltro.Trim() & "'", String.Empty, DataViewRowState.CurrentRows)
                        ' Date entries store the picker's short date string in the current
                        ' culture; all other types store the trimmed text box contents.
                        If objCtrl_Filtro.tipoCampo = "date" Then
                            For Each RowDataTable As DataRow In Fila
                                RowDataTable("Valor") = objCtrl_Filtro.dtpFiltro.Value.ToShortDateString
                            Next
                        Else
                            For Each RowDataTable As DataRow In Fila
                                RowDataTable("Valor") = objCtrl_Filtro.txtFiltro.Text.Trim()
                            Next
                        End If
                    Next
                End If
            End If

        Catch exc As Exception
            m_bln_Confirmar = False
            MessageBox.Show("Error de aplicación : " & exc.TargetSite.Name & " - " & exc.Message, "Atención", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region " Eventos "

    ''' <summary>
    ''' Escape disposes the form without confirming, so SeleccionOK stays False.
    ''' </summary>
    Private Sub frmFiltros_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            Dispose()
        End If
    End Sub

    Private Sub frmFiltros_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim objCtrl_Filtro As CTRL_FILTRO
            Dim dr_Fila As DataRow
            Dim int_Alto_Ctrl_Filtro As Integer
            If Not pnlFiltros Is Nothing Then
                For Each objCtrl_Filtro In pnlFiltros.Controls
                    If objCtrl_Filtro.chkPreguntar.CheckState = CheckState.Checked Then
                        ' The checked filter control is passed whole, and the entry is built from
                        ' it; only checked filters are asked for.
                        Dim ctrFiltroSel As New CTRL_SELFILTRO(Me.pnlAreaTrabajo, objCtrl_Filtro, Me.StatusBar1)
                        ctrFiltroSel.addControl()
                        int_Alto_Ctrl_Filtro = ctrFiltroSel.Height
                    End If
                Next
            ElseIf Not Variables Is Nothing Then
                For Each dr_Fila In Variables.Rows
                    Dim ctrFiltroSel As New CTRL_SELFILTRO(Me.pnlAreaTrabajo, dr_Fila("Nombre").ToString.Trim, dr_Fila("Descripcion").ToString.Trim, String.Empty, dr_Fila("Tipo").ToString.Trim, String.Empty, String.Empty, Me.StatusBar1)
                    ctrFiltroSel.addControl()
                    int_Alto_Ctrl_Filtro = ctrFiltroSel.Height
                Next

            End If
            ' Height comes from the entry count times the last entry's height plus 200, e.g. 3
            ' entries of height 40 give 3 * 40 + 200 = 320; with no entries the height is 200.
            Me.Size = New Size(Me.Size.Width, RegistrosFiltro() * int_Alto_Ctrl_Filtro + 200)

            Try
                ' Brings this process's window to the front; any failure is ignored so the dialog
                ' still opens.
                AppActivate(Process.GetCurrentProcess().Id)
            Catch exc As Exception
            End Try

        Catch exc As Exception
            MessageBox.Show("Error de aplicación : " & exc.TargetSite.Name & " - " & exc.Message, "Atención", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click

        ' Values are written only after validation passes, and the form closes only if writing
        ' them also succeeded.
        If Validar() = True Then
            m_bln_Confirmar = True
            GenerarSelUsrFiltro()
            ' Cleared again if writing the values fails, so callers should read the table only when
            ' SeleccionOK is True.
            If m_bln_Confirmar Then
                Close()
            End If

        Else
            MessageBox.Show("Los datos son inconsistentes", "Consulta Plástica", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)

        End If

    End Sub


#End Region

End Class
End Namespace
