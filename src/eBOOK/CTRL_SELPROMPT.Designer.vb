Namespace eBook
Partial Class CTRL_SELPROMPT
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbl_prompt = New System.Windows.Forms.Label
        Me.textbox = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lbl_prompt
        '
        Me.lbl_prompt.Location = New System.Drawing.Point(8, 0)
        Me.lbl_prompt.Name = "lbl_prompt"
        Me.lbl_prompt.Size = New System.Drawing.Size(128, 24)
        Me.lbl_prompt.TabIndex = 0
        Me.lbl_prompt.Text = "Prompt"
        Me.lbl_prompt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textbox
        '
        Me.textbox.Location = New System.Drawing.Point(0, 24)
        Me.textbox.Name = "textbox"
        Me.textbox.Size = New System.Drawing.Size(136, 20)
        Me.textbox.TabIndex = 1
        Me.textbox.Text = String.Empty
        '
        'CTRL_SELPROMPT
        '
        Me.Controls.Add(Me.textbox)
        Me.Controls.Add(Me.lbl_prompt)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "CTRL_SELPROMPT"
        Me.Size = New System.Drawing.Size(138, 46)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lbl_prompt As System.Windows.Forms.Label
    Friend WithEvents textbox As System.Windows.Forms.TextBox

End Class
End Namespace
