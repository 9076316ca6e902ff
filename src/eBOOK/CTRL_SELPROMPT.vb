' User control for one report prompt: it labels itself from a prompt DataRow, places itself in a
' panel after the prompts already there, and checks its textbox against a help table. The
' constructor only stores the row, panel and id; addControl positions and adds the control, and
' the Load handler then builds mHELP from the row's help id. Validation, the F4 or double-click
' help picker and the status-bar text all act only once mHELP exists, so a row without a help id
' leaves the textbox unchecked. Accepted or empty values raise My_AffectSonsEvent for its
' listeners.
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook
Public Class CTRL_SELPROMPT

    Public Sub New(ByVal pnlAreaTrabajo As Panel, ByVal RowPrompt As DataRow, ByVal idCtrl As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        mRowPrompt = RowPrompt
        mContainer = pnlAreaTrabajo
        mIDCtrl = idCtrl

    End Sub

#Region "Variables miembro"
    Private mRowPrompt As DataRow
    Private mContainer As Panel
    Private mHELP As CLS_TAB_EST
    Private mIDCtrl As Int32 = 0
#End Region

#Region "Eventos"
    'Evento para afectar a los demas objetos de la plantilla
    Public Shadows Event My_AffectSonsEvent(sender As Object, e As System.EventArgs)
#End Region

#Region "Propiedades"
    ''' <summary>
    ''' Returns the trimmed prompt description from the row, or an empty string when the control was
    ''' built without a row.
    ''' </summary>
    Public ReadOnly Overloads Property PROMPT() As String
        Get
            If Not mRowPrompt Is Nothing Then
                Return mRowPrompt.Item(CampoInfControlBDAE.DESCPROMPT).ToString.Trim
            End If
            Return String.Empty
        End Get

    End Property

    Public ReadOnly Property idCtrl() As Integer
        Get
            Return mIDCtrl
        End Get
    End Property

    Public ReadOnly Property HELP() As CLS_TAB_EST
        Get
            Return mHELP
        End Get
    End Property
#End Region

#Region "Public Methods"
    Public Sub addControl()
        Try
            ' Without a prompt row the control is never labelled or added to the panel.
            If mRowPrompt Is Nothing Then Exit Sub

            lbl_prompt.Text = mRowPrompt.Item(CampoInfControlBDAE.DESCPROMPT).ToString.Trim
            ' The position is computed before Me is added, so the sum covers only the prompts
            ' already in the panel; every prompt gets the same top offset of 5.
            Me.Location = New Point(ObtieneAnchurarow(), 5)
            mContainer.Controls.Add(Me)
        Catch ex As Exception
            MessageBox.Show("Error en el método " & ex.TargetSite.Name & " : " & ex.Message, "Uno", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "Métodos privados de la clase"
    Private Sub CTRL_Prompt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' A DBNull help id leaves mHELP as Nothing, which later turns off validation, the help
            ' lookup and the status-bar text.
            If Not mRowPrompt Is Nothing AndAlso Not IsDBNull(mRowPrompt.Item(CampoHelpSTA.IDAYUDA)) Then
                'agregamos al HELP de validacion
                mHELP = New CLS_TAB_EST(CInt(mRowPrompt.Item(CampoHelpSTA.IDAYUDA)))
            Else
                MessageBox.Show("No existe información detallada sobre este campo.", "Sec", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show("Error en el método " & ex.TargetSite.Name & " : " & ex.Message, "Uno", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub textbox_DoubleClick(sender As Object, e As EventArgs) Handles textbox.DoubleClick
        Mostrar_Help(sender)
    End Sub

    Private Sub textbox_KeyDown(sender As Object, e As KeyEventArgs) Handles textbox.KeyDown
        If (e.KeyCode = Keys.F4) Then
            Mostrar_Help(sender)
        End If
    End Sub

    Private Sub textbox_Leave(sender As Object, e As EventArgs) Handles textbox.Leave
        Try
            Dim estapagina As Form = Me.FindForm()
            ' The type comparison is exact, so a form derived from frmInputReportQuestions does
            ' not match; a control on no form makes GetType throw, which the Catch reports.
            If GetType(frmInputReportQuestions).Equals(estapagina.GetType()) Then
                CType(estapagina, frmInputReportQuestions).StaBar.Panels.Item(1).Text() = String.Empty
            End If
        Catch ex As Exception
            MessageBox.Show("Error en el método " & ex.TargetSite.Name & " : " & ex.Message, "Uno", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    'validar
    Private Sub Validar_ValueBox(ByVal sender As Object, e As System.ComponentModel.CancelEventArgs) Handles textbox.Validating
        Try
            If Not mHELP Is Nothing Then
                ' Late-bound access on sender; an empty entry skips the lookup and is accepted.
                If sender.text.trim <> String.Empty Then
                    If Not mHELP.ExisteenAyuda(sender.Text.Trim) Then
                        MessageBox.Show("El valor no concuerda con ninguno en la tabla.", "Sec", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ' Cancelling Validating keeps focus in the textbox until a value found in
                        ' the help table, or an empty one, is entered.
                        e.Cancel = True
                        sender.Focus()
                    Else
                        'Llamar al evento para afectar a los demas controles
                        RaiseEvent My_AffectSonsEvent(Me, e)
                    End If
                Else
                    RaiseEvent My_AffectSonsEvent(Me, e)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error en el método " & ex.TargetSite.Name & " : " & ex.Message, "Uno", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    'Paintar barra de estado
    Private Sub PaintStatusBar(ByVal sender As Object, e As System.EventArgs) Handles textbox.GotFocus
        Try
            Dim estapagina As Form = Me.FindForm()
            ' The help description goes into status-bar panel 1, which the Leave handler clears
            ' again.
            If Not mHELP Is Nothing AndAlso GetType(frmInputReportQuestions).Equals(estapagina.GetType()) Then
                CType(estapagina, frmInputReportQuestions).StaBar.Panels.Item(1).Text() = "Instrucciones: " & mHELP.DESCRIP
            End If
        Catch ex As Exception
            MessageBox.Show("Error en el método " & ex.TargetSite.Name & " : " & ex.Message, "Uno", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Mostrar_Help(sender As Object)
        Try
            If Not mRowPrompt Is Nothing Then
                If Not mHELP Is Nothing Then
                    ' Only a returned row changes the textbox; its CAMPO1 column becomes the text,
                    ' and because Validating still runs when focus leaves, a picked value is
                    ' checked like a typed one.
                    Dim mfila As DataRow = mHELP.showSimpleHelp()
                    If Not mfila Is Nothing Then
                        sender.text() = mfila(mHELP.CAMPO1).ToString().Trim()
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error en el método " & ex.TargetSite.Name & " : " & ex.Message, "Uno", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Function ObtieneAnchurarow() As Integer
        Try
            Dim il2 As Integer = 0
            ' Every child of the panel is cast to CTRL_SELPROMPT; for example, widths of 150 and
            ' 200 give X = 350. A child of another type makes the cast throw, the Catch shows the
            ' error, and the function falls through to return 0.
            For Each il As CTRL_SELPROMPT In Me.mContainer.Controls
                il2 += il.Width
            Next

            Return il2
        Catch ex As Exception
            MessageBox.Show("Error en el método " & ex.TargetSite.Name & " : " & ex.Message, "Uno", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

#End Region

End Class
End Namespace
