' A filter-row user control that shows one field's description, a locked comparison operator and a
' value entry, then places itself in a work panel below the rows already there. It works in two
' modes. In the first it is built from an existing CTRL_FILTRO and copies that control's field
' text, operator list and selection, and may take a starting value from an environment variable.
' In the second it is built from plain strings: filter name, description, operator, field type,
' help table and column. In both modes, F4 or a double-click looks up values of one column from
' the database and writes the chosen one into the text box. While the text box has focus, status
' bar panel 1 shows the F4 hint. Call addControl after construction to fill in the control and
' place it.
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Funciones
Imports LORVAVEX.MINETRA.CoreFoundation.Common.EntityObjects

Namespace eBook
Partial Public Class CTRL_SELFILTRO

    ''' <summary>
    ''' Status bar whose panel at index 1 gets the F4 hint and is cleared when the text box loses
    ''' focus.
    ''' </summary>
    Private m_staBar As StatusBar    'Control de mensajes
    Private m_pnlAreaTrabajo As Panel    'Panel de area de trabajo
    ''' <summary>
    ''' When set, this source control drives addControl, key filtering, the hint and the help
    ''' lookup; when Nothing, the string fields below are used instead.
    ''' </summary>
    Private m_ctrlFiltro As CTRL_FILTRO   'Control de filtro
    ''' <summary>
    ''' String settings used only when there is no source filter control; m_Compara is the single
    ''' operator text shown.
    ''' </summary>
    Private m_nomFiltro, m_descFiltro, m_tipoCampo, m_TablaAyuda, m_nomCampo, m_Compara As String

    Public Sub New(ByVal pnlAreatrabajo As System.Windows.Forms.Panel, ByVal ctrlFiltro As CTRL_FILTRO, ByVal stabar As StatusBar)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Agregar cualquier inicialización después de la llamada a InitializeComponent()
        Me.pnlAreaTrabajo = pnlAreatrabajo
        ' Only this constructor sets a source control; the string fields stay Nothing here.
        Me.ctrlFiltro = ctrlFiltro
        Me.m_staBar = stabar
    End Sub
    Public Sub New(ByVal pnlAreatrabajo As System.Windows.Forms.Panel, ByVal nomFiltro$, ByVal descFiltro$, ByVal Compara$, ByVal tipoCampo As String, ByVal tablaAyuda As String, ByVal Campo As String, ByVal stabar As StatusBar)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()
        Me.pnlAreaTrabajo = pnlAreatrabajo
        Me.nomFiltro = nomFiltro
        Me.m_descFiltro = descFiltro
        ' The description goes straight into its field rather than through descFiltro, so TextBox1
        ' is only filled later, in addControl.
        Me.Compara = Compara
        Me.TablaAyuda = tablaAyuda
        Me.nomCampo = Campo
        Me.tipoCampo = tipoCampo
        Me.m_staBar = stabar
    End Sub

    Public Property nomFiltro$
        Get
            Return m_nomFiltro
        End Get
        Set(ByVal Value$)
            m_nomFiltro = Value
        End Set
    End Property
    Public Property descFiltro$
        Get
            Return m_descFiltro
        End Get
        Set(ByVal Value$)
            m_descFiltro = Value
            ' Unlike the other setters, this one also shows the value in TextBox1.
            TextBox1.Text = m_descFiltro
        End Set
    End Property
    Public Property tipoCampo$
        Get
            Return m_tipoCampo
        End Get
        Set(ByVal Value$)
            m_tipoCampo = Value
        End Set
    End Property
    Public Property Compara$
        Get
            Return m_Compara
        End Get
        Set(ByVal Value$)
            m_Compara = Value
        End Set
    End Property
    Public Property TablaAyuda$
        Get
            Return m_TablaAyuda
        End Get
        Set(ByVal Value$)
            m_TablaAyuda = Value
        End Set
    End Property
    Public Property nomCampo$
        Get
            Return m_nomCampo
        End Get
        Set(ByVal Value$)
            m_nomCampo = Value
        End Set
    End Property
    Public Property ctrlFiltro() As CTRL_FILTRO
        Get
            Return m_ctrlFiltro
        End Get
        Set(ByVal Value As CTRL_FILTRO)
            m_ctrlFiltro = Value
        End Set
    End Property
    Public Property pnlAreaTrabajo() As System.Windows.Forms.Panel
        Get
            Return m_pnlAreaTrabajo
        End Get
        Set(ByVal Value As System.Windows.Forms.Panel)
            m_pnlAreaTrabajo = Value
        End Set
    End Property
    ''' <summary>
    ''' Fills the control for the current mode, then positions it and adds it to the work panel; any
    ''' error is shown in a message box.
    ''' </summary>
    Public Sub addControl()
        Try
            If Not m_ctrlFiltro Is Nothing Then
                TextBox1.Text = m_ctrlFiltro.txtCampo.Text
                ComboBox1.DataSource = m_ctrlFiltro.cboOperador.DataSource
                ComboBox1.DisplayMember = m_ctrlFiltro.cboOperador.DisplayMember
                ComboBox1.ValueMember = m_ctrlFiltro.cboOperador.ValueMember
                ' SelectedIndex is set after the data source is bound, so the index points into
                ' the same list as in the source combo; the combo is then locked.
                ComboBox1.SelectedIndex = m_ctrlFiltro.cboOperador.SelectedIndex
                ComboBox1.Enabled = False
                ' In source mode only "XXXDATE" switches to the date picker, while string mode
                ' also accepts "XXXDATETIME".
                If m_ctrlFiltro.tipoCampo = "XXXDATE" Then
                    dtpFiltro.Visible = True
                    txtFiltro.Visible = False
                    ' Index 0 means no variable; a positive index is cast straight to eVariable,
                    ' so index 2 reads enum value 2, and the combo order must match the enum.
                    If Me.m_ctrlFiltro.EnvironmentVariablesComboBoxEdit.SelectedIndex > 0 Then
                        Dim obj As Object = CLS_EnvironmentVariables.GetEnvironmentVariableValue(CType(Me.m_ctrlFiltro.EnvironmentVariablesComboBoxEdit.SelectedIndex, CLS_EnvironmentVariables.eVariable))
                        If obj IsNot Nothing Then
                            ' A value that is not a date is ignored, and the picker keeps its
                            ' current value.
                            If IsDate(obj) Then
                                dtpFiltro.Value = CDate(obj)
                            End If
                        End If
                    End If

                Else
                    dtpFiltro.Visible = False
                    txtFiltro.Visible = True
                    If Me.m_ctrlFiltro.EnvironmentVariablesComboBoxEdit.SelectedIndex > 0 Then
                        Dim Obj As Object = CLS_EnvironmentVariables.GetEnvironmentVariableValue(CType(Me.m_ctrlFiltro.EnvironmentVariablesComboBoxEdit.SelectedIndex, CLS_EnvironmentVariables.eVariable))
                        If Obj IsNot Nothing Then
                            txtFiltro.Text = Obj.ToString
                        End If
                    End If
                End If
            Else
                ' All three checks must pass to fill the row; otherwise the fields stay as
                ' designed, but the code below still tries to place the control.
                If m_descFiltro.Trim <> String.Empty AndAlso m_tipoCampo.Trim <> String.Empty AndAlso Not m_pnlAreaTrabajo Is Nothing Then
                    TextBox1.Text = m_descFiltro
                    ' The operator list holds only this one item, shown and locked.
                    ComboBox1.Items.Add(m_Compara)
                    ComboBox1.Text = m_Compara
                    ComboBox1.Enabled = False
                    If m_tipoCampo = "XXXDATE" OrElse m_tipoCampo = "XXXDATETIME" Then
                        dtpFiltro.Visible = True
                        txtFiltro.Visible = False
                    Else
                        dtpFiltro.Visible = False
                        txtFiltro.Visible = True
                    End If
                End If
            End If
            ' X is fixed at 25, and Y is the number of rows already in the panel times this
            ' control's height, plus 20. With 2 rows and a height of 30, Y = 2*30+20 = 80. The
            ' count is taken before Add, so the new row goes below the others.
            Me.Location = New System.Drawing.Point(25, Contar_CtrlFiltro() * Me.Height + 20)
            m_pnlAreaTrabajo.Controls.Add(Me)
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("addControl." & ex.TargetSite.Name & "." & ex.Message, "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' For "XXXNUM" fields only digits and control keys such as Backspace get through; a decimal
    ''' point or minus sign is blocked by setting Handled.
    ''' </summary>
    Private Sub txtFiltro_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFiltro.KeyPress
        If Not m_ctrlFiltro Is Nothing Then
            If m_ctrlFiltro.tipoCampo = "XXXNUM" Then
                If Char.IsNumber(e.KeyChar) = False AndAlso Char.IsControl(e.KeyChar) = False Then
                    e.Handled = True
                End If
            End If
        Else
            If m_tipoCampo = "XXXNUM" Then
                If Char.IsNumber(e.KeyChar) = False AndAlso Char.IsControl(e.KeyChar) = False Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Private Sub txtFiltro_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFiltro.KeyDown
        TeclaAyuda(e)
    End Sub

    ''' <summary>
    ''' In source mode the hint is always shown; in string mode it is shown only when a help table
    ''' is set, the same case in which MostrarAyuda can run a lookup.
    ''' </summary>
    Private Sub txtFiltro_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFiltro.GotFocus
        Try
            If Not m_ctrlFiltro Is Nothing Then
                m_staBar.Panels.Item(1).Text = "F4 para Ayuda " & m_ctrlFiltro.descCampos
            Else
                If TablaAyuda.Trim <> String.Empty Then
                    m_staBar.Panels.Item(1).Text = "F4 para Ayuda " & m_descFiltro
                End If
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("txtFiltro_GotFocus." & ex.TargetSite.Name & "." & ex.Message, "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub txtFiltro_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFiltro.Leave
        Try
            ' Clears the hint in both modes.
            m_staBar.Panels.Item(1).Text = String.Empty
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("txtFiltro_LostFocus." & ex.TargetSite.Name & "." & ex.Message, "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub txtFiltro_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFiltro.DoubleClick
        MostrarAyuda()
    End Sub


    ''' <summary>
    ''' Only F4 opens the help; exceptions are swallowed silently.
    ''' </summary>
    Private Sub TeclaAyuda(ByVal e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.F4 Then
                MostrarAyuda()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Builds "SELECT col FROM table ORDER BY col" and runs it on the CONN_STRING_BOOK connection.
    ''' In source mode the table is Tab_Enc when tipoSec is "CAB", else Tab_Det; for example, column
    ''' X with tipoSec "CAB" and Tab_Enc T gives "SELECT X FROM T ORDER BY X". An empty result opens
    ''' no dialog.
    ''' </summary>
    Private Sub MostrarAyuda()
        Try
            Dim dtb As DataTable
            Dim drw As DataRow
            If Not m_ctrlFiltro Is Nothing Then
                dtb = SqlHelper.ExecuteDatatable("SELECT " & m_ctrlFiltro.nomCampo & " FROM " & IIf(m_ctrlFiltro.tipoSec = "CAB", m_ctrlFiltro.Tab_Enc, m_ctrlFiltro.Tab_Det) & " ORDER BY " & m_ctrlFiltro.nomCampo, PROCNASA.[GLOBAL].CONFIG.CONN_STRING_BOOK)
                If Not dtb Is Nothing Then
                    If dtb.Rows.Count > 0 Then
                        ' Passes "1|" plus the description as the column header spec and the
                        ' column name as the key to read back.
                        drw = PROCNASA.Funciones.ayudaF4x_(dtb, String.Empty, "1|" & m_ctrlFiltro.descCampos, m_ctrlFiltro.nomCampo, m_ctrlFiltro.descCampos, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)
                        If Not drw Is Nothing Then
                            ' If no row comes back, the text box keeps its value; otherwise the
                            ' chosen value is trimmed and written.
                            txtFiltro.Text = drw.Item(m_ctrlFiltro.nomCampo).ToString.Trim
                        End If
                    End If
                End If
            Else
                ' In string mode, the lookup runs only when both the help table and the column
                ' name are set.
                If TablaAyuda.Trim <> String.Empty AndAlso nomCampo.Trim <> String.Empty Then
                    dtb = SqlHelper.ExecuteDatatable("SELECT " & nomCampo & " FROM " & TablaAyuda & " ORDER BY " & nomCampo, PROCNASA.[GLOBAL].CONFIG.CONN_STRING_BOOK)
                    If Not dtb Is Nothing Then
                        If dtb.Rows.Count > 0 Then
                            drw = PROCNASA.Funciones.ayudaF4x_(dtb, String.Empty, "1|" & m_descFiltro, nomCampo, m_descFiltro, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)
                            If Not drw Is Nothing Then
                                txtFiltro.Text = drw.Item(nomCampo).ToString.Trim
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("fbbg." & ex.TargetSite.Name & "." & ex.Message, "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Counts the controls in the work panel by walking its collection. If an exception occurs, it
    ''' shows a message and the function returns Integer's default of 0, so the row is placed at Y =
    ''' 20.
    ''' </summary>
    Private Function Contar_CtrlFiltro() As Integer
        Try
            Dim i% = 0
            For Each ctrl As CTRL_SELFILTRO In m_pnlAreaTrabajo.Controls
                i = i + 1
            Next
            Return i
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Contar_CtrlFiltro." & ex.TargetSite.Name & "." & ex.Message, "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Function

End Class
End Namespace
