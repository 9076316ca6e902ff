Namespace eBook
Partial Class CTRL_PNLBOOKPROMPTS
    Inherits System.Windows.Forms.UserControl

    'UserControl1 reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PNLMAIN As System.Windows.Forms.Panel
    Friend WithEvents PNLBTTONS As System.Windows.Forms.Panel
    Friend WithEvents cmdPromptsStart As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PNLMAIN = New System.Windows.Forms.Panel()
        Me.PNLBTTONS = New System.Windows.Forms.Panel()
        Me.cmdPromptsStart = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.PNLMAIN.SuspendLayout()
        Me.PNLBTTONS.SuspendLayout()
        Me.SuspendLayout()
        '
        'PNLMAIN
        '
        Me.PNLMAIN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PNLMAIN.Controls.Add(Me.PNLBTTONS)
        Me.PNLMAIN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PNLMAIN.Location = New System.Drawing.Point(0, 0)
        Me.PNLMAIN.Name = "PNLMAIN"
        Me.PNLMAIN.Size = New System.Drawing.Size(608, 96)
        Me.PNLMAIN.TabIndex = 0
        '
        'PNLBTTONS
        '
        Me.PNLBTTONS.Controls.Add(Me.cmdCancel)
        Me.PNLBTTONS.Controls.Add(Me.cmdPromptsStart)
        Me.PNLBTTONS.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PNLBTTONS.Location = New System.Drawing.Point(0, 46)
        Me.PNLBTTONS.Name = "PNLBTTONS"
        Me.PNLBTTONS.Size = New System.Drawing.Size(606, 48)
        Me.PNLBTTONS.TabIndex = 0
        '
        'cmdPromptsStart
        '
        Me.cmdPromptsStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPromptsStart.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPromptsStart.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPromptsStart.Location = New System.Drawing.Point(14, 8)
        Me.cmdPromptsStart.Name = "cmdPromptsStart"
        Me.cmdPromptsStart.Size = New System.Drawing.Size(128, 24)
        Me.cmdPromptsStart.TabIndex = 0
        Me.cmdPromptsStart.Text = "Cargar &Información"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(152, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(128, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancelar"
        '
        'CTRL_PNLBOOKPROMPTS
        '
        Me.Controls.Add(Me.PNLMAIN)
        Me.Name = "CTRL_PNLBOOKPROMPTS"
        Me.Size = New System.Drawing.Size(608, 96)
        Me.PNLMAIN.ResumeLayout(False)
        Me.PNLBTTONS.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
