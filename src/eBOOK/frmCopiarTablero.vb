Namespace eBook

    ''' <summary>
    ''' Asks for the configuration table name and the name of a dashboard copy. SELECCIONOK is True
    ''' only when the user accepts with both names filled.
    ''' </summary>
    Public Class frmCopiarTablero
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Set to True only in btnAceptar_Click, after both boxes pass the blank check. Cancel,
        ''' Escape or closing the window leave it False, so callers can read it instead of
        ''' DialogResult.
        ''' </summary>
        Public SELECCIONOK As Boolean = False

        Friend WithEvents lblTablerocontrol As System.Windows.Forms.Label
        Friend WithEvents lblNombre As System.Windows.Forms.Label
        Public WithEvents Ttablerocontrol As System.Windows.Forms.TextBox
        Public WithEvents Tnombre As System.Windows.Forms.TextBox
        Friend WithEvents btnAceptar As System.Windows.Forms.Button
        Friend WithEvents btnCancelar As System.Windows.Forms.Button

        Public Sub New()
            Me.lblTablerocontrol = New System.Windows.Forms.Label()
            Me.lblNombre = New System.Windows.Forms.Label()
            Me.Ttablerocontrol = New System.Windows.Forms.TextBox()
            Me.Tnombre = New System.Windows.Forms.TextBox()
            Me.btnAceptar = New System.Windows.Forms.Button()
            Me.btnCancelar = New System.Windows.Forms.Button()
            Me.SuspendLayout()

            Me.lblTablerocontrol.Location = New System.Drawing.Point(12, 15)
            Me.lblTablerocontrol.Name = "lblTablerocontrol"
            Me.lblTablerocontrol.Size = New System.Drawing.Size(130, 20)
            Me.lblTablerocontrol.Text = "Tabla de configuración:"

            Me.Ttablerocontrol.Location = New System.Drawing.Point(148, 12)
            ' Typing stops at 19 characters. MaxLength does not cut text assigned from code, so a
            ' caller that pre-fills Ttablerocontrol can put in more.
            Me.Ttablerocontrol.MaxLength = 19
            Me.Ttablerocontrol.Name = "Ttablerocontrol"
            Me.Ttablerocontrol.Size = New System.Drawing.Size(200, 20)
            Me.Ttablerocontrol.TabIndex = 0

            Me.lblNombre.Location = New System.Drawing.Point(12, 43)
            Me.lblNombre.Name = "lblNombre"
            Me.lblNombre.Size = New System.Drawing.Size(130, 20)
            Me.lblNombre.Text = "Nombre del tablero:"

            Me.Tnombre.Location = New System.Drawing.Point(148, 40)
            ' The dashboard name has the same kind of limit, at 49 typed characters.
            Me.Tnombre.MaxLength = 49
            Me.Tnombre.Name = "Tnombre"
            Me.Tnombre.Size = New System.Drawing.Size(320, 20)
            Me.Tnombre.TabIndex = 1

            Me.btnAceptar.Location = New System.Drawing.Point(292, 76)
            Me.btnAceptar.Name = "btnAceptar"
            Me.btnAceptar.Size = New System.Drawing.Size(85, 26)
            Me.btnAceptar.TabIndex = 2
            Me.btnAceptar.Text = "Aceptar"

            ' With DialogResult set, a click, or Escape through CancelButton below, ends a modal
            ' ShowDialog with Cancel without any handler, leaving SELECCIONOK False.
            Me.btnCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.btnCancelar.Location = New System.Drawing.Point(383, 76)
            Me.btnCancelar.Name = "btnCancelar"
            Me.btnCancelar.Size = New System.Drawing.Size(85, 26)
            Me.btnCancelar.TabIndex = 3
            Me.btnCancelar.Text = "Cancelar"

            ' Enter raises btnAceptar's Click, so the same blank checks run. btnAceptar has no
            ' DialogResult of its own, so a failed check keeps the form open.
            Me.AcceptButton = Me.btnAceptar
            Me.CancelButton = Me.btnCancelar
            Me.ClientSize = New System.Drawing.Size(484, 114)
            Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblTablerocontrol, Me.Ttablerocontrol, Me.lblNombre, Me.Tnombre, Me.btnAceptar, Me.btnCancelar})
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "frmCopiarTablero"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "Copiar tablero"
            Me.ResumeLayout(False)
            Me.PerformLayout()
        End Sub

        Private Sub btnAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
            ' Both names go into the copy's SQL, so neither may be blank.
            If Ttablerocontrol.Text.Trim = String.Empty Then
                ' Focus goes to the first empty box and the dialog stays open, with no message
                ' shown.
                Ttablerocontrol.Focus()
                Exit Sub
            End If
            If Tnombre.Text.Trim = String.Empty Then
                Tnombre.Focus()
                Exit Sub
            End If
            ' Reached only when both trimmed texts are non-empty. Text itself is not trimmed, so
            ' the caller gets any leading or trailing spaces as typed.
            SELECCIONOK = True
            ' Under ShowDialog, setting DialogResult already ends the dialog. Close also ends it
            ' when the form was opened with Show.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End Sub

    End Class

End Namespace
