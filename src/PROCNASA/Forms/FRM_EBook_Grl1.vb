Namespace Global.LORVAVEX.PROCNASA.Forms.Generic

    ''' <summary>
    ''' Base of the eBook input dialogs: a title, a work area, a button group with Cancel and a
    ''' status bar with two panels (state and message). The derived forms add their own controls
    ''' to grpAreaTrabajo and grpBotones.
    ''' </summary>
    Public Class FRM_EBook_Grl1
        Inherits System.Windows.Forms.Form

        Public Sub New()
            InitializeComponent()
        End Sub

        ''' <summary>The form's status bar (StaBar), read by name by the filter panels.</summary>
        Public ReadOnly Property StatusBar() As System.Windows.Forms.StatusBar
            Get
                Return Me.StaBar
            End Get
        End Property

        Private Sub btnCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
            ' Closes a modal dialog and reports Cancel to the caller.
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End Sub

    End Class

End Namespace
