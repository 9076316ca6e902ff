' A Windows Forms user control that represents one condition row of a filter stacked on a shared
' work panel. Each constructor stores the field's metadata and fills the operator table.
' addControl then checks that metadata, chooses a text box or a date picker by data type, places
' the control below the filters already on the panel and adds it there. Pressing F4 in the text
' box offers a lookup, either from a DISTINCT query on the header or detail table or from a
' CLS_TAB_EST help. The close button removes the control and restacks the remaining filters, and
' the checkbox swaps value entry for an environment-variable combo filled on Load.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.MINETRA.CoreFoundation.Common.EntityObjects

Namespace eBook
Partial Public Class CTRL_FILTRO
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' In the F4 handler, a value above zero together with a non-blank Tab_Enc selects the
    ''' table-query lookup. Only the first constructor sets it, so the second constructor leaves it
    ''' at 0.
    ''' </summary>
    Private _Cve_bloq As Integer
    Public Property Cve_bloq() As Integer
        Get
            Return _Cve_bloq
        End Get
        Set(ByVal Value As Integer)
            _Cve_bloq = Value
        End Set
    End Property

    ''' <summary>
    ''' Used as the first word of the caption that addControl builds in txtCampo.
    ''' </summary>
    Private _Des_Bloq As String = String.Empty
    Public Property Des_Bloq() As String
        Get
            Return _Des_Bloq
        End Get
        Set(ByVal Value As String)
            _Des_Bloq = Value
        End Set
    End Property

    Private _nomCampo As String = String.Empty
    Public Property nomCampo() As String
        Get
            Return _nomCampo
        End Get
        Set(ByVal Value As String)
            _nomCampo = Value
        End Set
    End Property

    Private _descCampos As String = String.Empty
    Public Property descCampos() As String
        Get
            Return _descCampos
        End Get
        Set(ByVal Value As String)
            _descCampos = Value
        End Set
    End Property

    ''' <summary>
    ''' In the F4 query, "DE" selects Tab_Enc and any other value selects Tab_Det. It is also part
    ''' of the caption, and addControl requires it to be non-empty.
    ''' </summary>
    Private _tipoSec As String = String.Empty
    Public Property tipoSec() As String
        Get
            Return _tipoSec
        End Get
        Set(ByVal Value As String)
            _tipoSec = Value
        End Set
    End Property

    ''' <summary>
    ''' Compared case-sensitively with "DateTime" in addControl, "Int" in the KeyPress handler, and
    ''' "EN" or "varchar" when the operators are built. Any other spelling falls into the default
    ''' branch of each check.
    ''' </summary>
    Private _tipoCampo As String = String.Empty
    Public Property tipoCampo() As String
        Get
            Return _tipoCampo
        End Get
        Set(ByVal Value As String)
            _tipoCampo = Value
        End Set
    End Property

    ''' <summary>
    ''' Applied to cboOperador on Load only when the combo is bound and has items. It should match
    ''' an Id row built in I_IniciarOperadores, such as the default "Y".
    ''' </summary>
    Private _OPERATOR As String = "Y"
    Public Property [OPERATOR]() As String
        Get
            Return _OPERATOR
        End Get
        Set(ByVal Value As String)
            _OPERATOR = Value
        End Set
    End Property

    Private _Tab_Enc As String = String.Empty
    Public Property Tab_Enc() As String
        Get
            Return _Tab_Enc
        End Get
        Set(ByVal Value As String)
            _Tab_Enc = Value
        End Set
    End Property

    Private _Tab_Det As String = String.Empty

    Public Property Tab_Det() As String
        Get
            Return _Tab_Det
        End Get
        Set(ByVal Value As String)
            _Tab_Det = Value
        End Set
    End Property

    ''' <summary>
    ''' Built by both constructors as "_FILTRO_" followed by the id. For example, id 3 gives
    ''' "_FILTRO_3".
    ''' </summary>
    Private _nombreFiltro As String = String.Empty


    Public ReadOnly Property NombreFiltro() As String
        Get
            Return _nombreFiltro
        End Get
    End Property

    Private _idFiltro As Integer
    Public ReadOnly Property IdFiltro() As Integer
        Get
            Return _idFiltro
        End Get
    End Property

    ''' <summary>
    ''' Read only inside addControl, so this and DisplayBotonCerrar must be set before addControl is
    ''' called to have any effect.
    ''' </summary>
    Private _DisplaychkPreguntar As Boolean = True
    Public Property DisplaychkPreguntar() As Boolean
        Get
            Return _DisplaychkPreguntar
        End Get
        Set(ByVal Value As Boolean)
            _DisplaychkPreguntar = Value
        End Set
    End Property

    Private _DisplayBotonCerrar As Boolean = False
    Public Property DisplayBotonCerrar() As Boolean
        Get
            Return _DisplayBotonCerrar
        End Get
        Set(ByVal Value As Boolean)
            _DisplayBotonCerrar = Value
        End Set
    End Property

    ''' <summary>
    ''' Shared by every filter on the panel. Positioning, adding, removing and restacking all walk
    ''' this panel's Controls collection.
    ''' </summary>
    Private _pnlAreaTrabajo As Panel
    Public Property pnlAreaTrabajo() As Panel
        Get
            Return _pnlAreaTrabajo
        End Get
        Set(ByVal Value As Panel)
            _pnlAreaTrabajo = Value
        End Set
    End Property

#Region "Constructor"
    ''' <summary>
    ''' Constructor for the table-backed lookup: it takes the block key and the header and detail
    ''' table names, and leaves _helpId at 0.
    ''' </summary>
    Public Sub New(ByVal pnlAreaTrabajo As Panel, ByVal Cve_bloq As Integer,
                   ByVal DescBloq As String, ByVal nomCampo As String,
                   ByVal descCampo As String, ByVal TipoSec As String,
                   ByVal TipoCampo As String, ByVal Tab_Enc As String,
                   ByVal Tab_Det As String, ByVal id As Integer)

        MyBase.New()

        InitializeComponent()

        'Crear Variables
        Me._pnlAreaTrabajo = pnlAreaTrabajo
        Me._Cve_bloq = Cve_bloq
        Me._Des_Bloq = DescBloq
        Me._nomCampo = nomCampo
        Me._descCampos = descCampo
        Me._tipoSec = TipoSec
        Me._tipoCampo = TipoCampo
        Me._Tab_Enc = Tab_Enc
        Me._Tab_Det = Tab_Det
        Me._idFiltro = id
        Me._nombreFiltro = "_FILTRO_" & id
        ' Runs after _tipoCampo is assigned because the operator list depends on it, and before
        ' Load so that Load can select OPERATOR.
        I_IniciarOperadores()
    End Sub

    ''' <summary>
    ''' Constructor for the help-id lookup. Cve_bloq stays 0 and Tab_Enc stays empty, so F4 falls
    ''' through to the CLS_TAB_EST branch. Des_Bloq stays empty, so the caption starts with a space.
    ''' </summary>
    Public Sub New(ByVal pnlAreaTrabajo As Panel, ByVal nomCampo As String, ByVal descCampo As String,
                    ByVal TipoSec As String, ByVal TipoCampo As String, ByVal helpId As Integer, ByVal id As Integer)

        MyBase.New()

        InitializeComponent()

        'Crear Variables
        Me._pnlAreaTrabajo = pnlAreaTrabajo
        Me._nomCampo = nomCampo
        Me._descCampos = descCampo
        Me._tipoSec = TipoSec
        Me._tipoCampo = TipoCampo
        Me._helpId = helpId
        Me._idFiltro = id
        Me._nombreFiltro = "_FILTRO_" & id
        I_IniciarOperadores()
    End Sub
#End Region

#Region "Ctte"


#End Region

#Region "Propiedades"
    ''' <summary>
    ''' Used only when the table lookup is not configured; a value above zero enables the
    ''' CLS_TAB_EST help.
    ''' </summary>
    Private _helpId As Integer
#End Region

#Region "Metodos"

    ''' <summary>
    ''' Does nothing when any of the four metadata strings is empty. Des_Bloq, Tab_Enc and Tab_Det
    ''' are not checked here.
    ''' </summary>
    Public Sub addControl()
        Dim positionpnlFiltro As Integer = 0
        Try
            'Primera Validación
            If Not (Me._nomCampo = String.Empty) AndAlso
               Not (Me._descCampos = String.Empty) AndAlso
               Not (Me._tipoSec = String.Empty) AndAlso
               Not (Me._tipoCampo = String.Empty) Then
                'Se requiere que sea mas informativo el filtro
                'Se agrego el bloque en el filtro
                txtCampo.Text = _Des_Bloq & " " & _tipoSec & " " & Me._descCampos
                ' Only the exact string "DateTime" shows the date picker; every other type shows
                ' the text box.
                If Me._tipoCampo = "DateTime" Then
                    'Configurar para cuando el tipo de dato sea DATETIME
                    Me.txtFiltro.Visible = False
                    Me.dtpFiltro.Visible = True
                Else
                    'Configurar para cuando el tipo de dato sea VARCHAR O INT
                    Me.txtFiltro.Visible = True
                    Me.dtpFiltro.Visible = False
                End If

                ' The count is taken before Me is added, so it equals the new control's zero-based
                ' slot. For example, with two filters already present the slot is 2 and the top is
                ' 2 × Height + 20.
                positionpnlFiltro = AddfiltroPanel()

                Me.Location = New Point(0, (positionpnlFiltro * Me.Height) + 20)

                'Checamos si el control muestra o no el chkPreguntar
                Me.chkPreguntar.Visible = Me._DisplaychkPreguntar
                Me.btnCerrar.Visible = Me._DisplayBotonCerrar

                'Si posición = 0 entonces Ocultamos Y/O porque es el primer campo del Filtro
                If positionpnlFiltro <= 0 Then
                    ' Only the first filter hides the Y/O combo, since no earlier condition exists
                    ' to join it to.
                    Me.cboConcatena.Visible = False
                End If

                ' Forces a default joiner so that a selection always exists, even when the combo
                ' is hidden.
                If Me.cboConcatena.SelectedIndex < 0 Then Me.cboConcatena.SelectedIndex = 0

                ' Adding happens last, so an exception in any earlier step leaves the control off
                ' the panel. The error is shown and swallowed.
                Me._pnlAreaTrabajo.Controls.Add(Me)
                'Agregamos el control al panel de trabajo
            End If
        Catch ex As Exception
            MessageBox.Show("Error en la función: " & ex.TargetSite.Name & vbCrLf &
                             "Error : " & ex.Message, "Mensaje de error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub txtFiltro_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFiltro.KeyPress
        ' Only characters that pass Char.IsNumber, control keys such as Backspace, and the minus
        ' sign get through. Separators are rejected.
        If Me._tipoCampo = "Int" Then
            ' This rule applies only when tipoCampo is exactly "Int"; other types accept any key.
            If Not Char.IsNumber(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) AndAlso e.KeyChar <> "-"c Then e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs only for F4, and the result is written into txtFiltro. When neither lookup branch
    ''' applies, the key does nothing.
    ''' </summary>
    Private Sub controlKeydownEvent(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFiltro.KeyDown
        Try
            If e.KeyCode = Keys.F4 Then
                Dim row As DataRow
                Dim cmd As SqlCommand
                Dim tab As DataTable = New DataTable("dtAyuda")

                If _Cve_bloq > 0 AndAlso
                    Not Me._Tab_Enc.Trim = String.Empty Then
                    ' The field and table names are joined straight into the SQL text. DISTINCT
                    ' with ORDER BY gives sorted unique values, and NOLOCK reads without waiting
                    ' on locks. For example, tipoSec "DE" queries Tab_Enc.
                    Dim sql As String = "SELECT DISTINCT " & Me._nomCampo & " FROM " & _
                                            IIf(Me._tipoSec = "DE", Me._Tab_Enc, Me._Tab_Det) & _
                                        " WITH (NOLOCK) ORDER BY " & Me._nomCampo
                    ' The connection string comes from PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK,
                    ' and the Using block closes the connection once the table is filled.
                    Using conn As SqlConnection = New SqlConnection(PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK)
                    conn.Open()
                    cmd = New SqlCommand()
                    cmd.Connection = conn
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = sql

                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                        da.Fill(tab)
                    End Using
                    cmd.Dispose()
                    End Using

                    ' An empty result opens no dialog and leaves the text unchanged.
                    If tab.Rows.Count > 0 Then
                        ' The fetched table is shown under the title "Ayuda: " plus the
                        ' description. Only a non-Nothing returned row changes the text, which
                        ' takes the trimmed value of the nomCampo column.
                        row = Funciones.ayudaF4x_(tab, String.Empty, "Ayuda: " & Me._descCampos, Me._nomCampo, Me._descCampos, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)
                        If Not row Is Nothing Then
                            Me.txtFiltro.Text = row(Me._nomCampo).ToString.Trim
                        End If
                    End If
                ElseIf Me._helpId > 0 Then
                    ' The helper is built from _helpId. Its CAMPO1, trimmed, names the column read
                    ' from the chosen row.
                    Dim dt As CLS_TAB_EST = New CLS_TAB_EST(Me._helpId)

                    row = dt.showSimpleHelp()

                    If Not row Is Nothing Then
                        Me.txtFiltro.Text = row(dt.CAMPO1.Trim()).ToString.Trim
                    End If
                End If

            End If
        Catch ex As Exception
            MessageBox.Show("Error en la función: " & ex.TargetSite.Name & vbCrLf & _
                            "Error : " & ex.Message, "Mensaje de error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Al dar clic en la X del Filtro borramos el Control
    ''' </summary>
    Private Sub btnCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCerrar.Click
        ' Removal comes before restacking so that the gap left by this control is closed.
        Me._pnlAreaTrabajo.Controls.Remove(Me)
        Me.AcomodarfiltroPanel()
    End Sub
    Private Sub chkPreguntar_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPreguntar.CheckStateChanged
        ' Checked disables both value inputs and shows the environment-variable combo on top;
        ' unchecking restores manual entry.
        If chkPreguntar.CheckState = CheckState.Checked Then
            Me.txtFiltro.Enabled = False
            Me.dtpFiltro.Enabled = False
            Me.EnvironmentVariablesComboBoxEdit.Visible = True
            Me.EnvironmentVariablesComboBoxEdit.BringToFront()
        Else
            Me.txtFiltro.Enabled = True
            Me.dtpFiltro.Enabled = True
            Me.EnvironmentVariablesComboBoxEdit.Visible = False
            Me.EnvironmentVariablesComboBoxEdit.SendToBack()
        End If
    End Sub

    ''' <summary>
    ''' The operator is selected only when the combo is bound and has items, because setting
    ''' SelectedValue on an empty combo has nothing to match.
    ''' </summary>
    Private Sub CTRL_FILTRO_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If cboOperador.DataSource IsNot Nothing AndAlso cboOperador.Items.Count > 0 Then
            cboOperador.SelectedValue = Me.OPERATOR
        End If
        fillEnvironmentVariables()
    End Sub
    ''' <summary>
    ''' Each control on the panel, in collection order, gets a top of I × Height + 20, using this
    ''' control's height. For example, after removing the second of three filters, the others sit at
    ''' 20 and Height + 20. Only the new first filter hides its Y/O combo, and no combo is made
    ''' visible again.
    ''' </summary>
    Private Sub AcomodarfiltroPanel()
        Dim I As Integer = 0
        Try
            For Each FC As CTRL_FILTRO In Me._pnlAreaTrabajo.Controls

                'Siempre que se elimina un filtro el siguiente se ubica en 
                'la posicion del inmediato superior
                FC.Location = New Point(0, (I * Me.Height) + 20)

                'Si posición = 0 entonces Ocultamos Y/O porque es el primer campo del Filtro
                If I = 0 Then
                    FC.cboConcatena.Visible = False
                End If

                I += 1
            Next
        Catch ex As Exception
            MessageBox.Show("Error en la función: " & ex.TargetSite.Name & vbCrLf & _
                            "Error : " & ex.Message, "Mensaje de error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Counts only controls whose exact type is CTRL_FILTRO, so subclasses and other controls are
    ''' ignored. If an exception is caught, Resp stays 0 and the filter is placed in slot 0.
    ''' </summary>
    Private Function AddfiltroPanel() As Integer
        Dim Resp As Integer
        Try
            Dim I As Integer = 0


            For Each fc As Control In Me._pnlAreaTrabajo.Controls
                Dim AllTypes As Type = GetType(CTRL_FILTRO)

                If AllTypes.Equals(fc.GetType()) Then
                    I += 1
                End If


            Next


            Resp = I
        Catch ex As Exception
            MessageBox.Show("Error en la función: " & ex.TargetSite.Name & vbCrLf & _
                            "Error : " & ex.Message, "Mensaje de error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Resp
    End Function

    ''' <summary>
    ''' Adds six fixed operators, each with an Id as the value and Lst_Operador as the display text.
    ''' "CONTIENE" is added only for the types "EN" or "varchar".
    ''' </summary>
    Private Sub I_IniciarOperadores()
        Try

            Dim dr As DataRow
            'Configuraciones Iniciales para el filtro

            'Cargar Lista de Datos y Valores
            dr = Me.dtOperadores.NewRow
            dr("Id") = "Y"
            dr("Lst_Operador") = "Y"
            Me.dtOperadores.Rows.Add(dr)

            dr = Me.dtOperadores.NewRow
            dr("Id") = "O"
            dr("Lst_Operador") = "O"
            Me.dtOperadores.Rows.Add(dr)

            dr = Me.dtOperadores.NewRow
            dr("Id") = ">"
            dr("Lst_Operador") = "Mayor A"
            Me.dtOperadores.Rows.Add(dr)

            dr = Me.dtOperadores.NewRow
            dr("Id") = "<"
            dr("Lst_Operador") = "Menor A"
            Me.dtOperadores.Rows.Add(dr)

            dr = Me.dtOperadores.NewRow
            dr("Id") = "="
            dr("Lst_Operador") = "Igual A"
            Me.dtOperadores.Rows.Add(dr)

            dr = Me.dtOperadores.NewRow
            dr("Id") = ">="
            dr("Lst_Operador") = "Mayor o Igual A"
            Me.dtOperadores.Rows.Add(dr)

            'PARA QUE SOLO ESTE CONTENIDO EN PROCEDIMIENTO EL BOTON CONTIENE
            If Me._tipoCampo = "EN" Or Me.tipoCampo = "varchar" Then
                dr = Me.dtOperadores.NewRow
                dr("Id") = "CONTIENE"
                dr("Lst_Operador") = "Contiene"
                Me.dtOperadores.Rows.Add(dr)
            End If
        Catch ex As Exception
            MessageBox.Show("Error en la función: " & ex.TargetSite.Name & vbCrLf & _
                            "Error : " & ex.Message, "Mensaje de error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the combo with the names of the eVariable enum members, in the order GetNames returns
    ''' them. The combo is used only while chkPreguntar is checked.
    ''' </summary>
    Private Sub fillEnvironmentVariables()
        Dim environmentVariables = [Enum].GetNames(GetType(CLS_EnvironmentVariables.eVariable))
        For Each envVariable In environmentVariables
            EnvironmentVariablesComboBoxEdit.Properties.Items.Add(envVariable)
        Next
    End Sub

#End Region

End Class
End Namespace
