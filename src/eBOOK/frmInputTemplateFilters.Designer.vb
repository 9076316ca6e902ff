Namespace eBook

Partial Class frmInputTemplateFilters

#Region " Windows Form Designer generated code "
    REM *************************************************************
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    REM    Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    REM *************************************************************
    REM NOTE: The following procedure is required by the Windows Form Designer
    REM It can be modified using the Windows Form Designer.
    REM Do not modify it using the code editor.
    Friend WithEvents pnlDetalle As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmInputTemplateFilters))
        Me.pnlDetalle = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.pnlPantalla.SuspendLayout()
        CType(Me.StbpnlMensaje, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBotones.SuspendLayout()
        Me.grpAreaTrabajo.SuspendLayout()
        CType(Me.StbpnlEstatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTitulo
        '
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(648, 30)
        Me.lblTitulo.Text = "Set the report execution parameters."
        '
        'btnCancelar
        '
        Me.btnCancelar.Location = New System.Drawing.Point(538, 16)
        Me.btnCancelar.Name = "btnCancelar"
        '
        'StaBar
        '
        Me.StaBar.Location = New System.Drawing.Point(0, 292)
        Me.StaBar.Name = "StaBar"
        Me.StaBar.Size = New System.Drawing.Size(664, 24)
        '
        'pnlPantalla
        '
        Me.pnlPantalla.Name = "pnlPantalla"
        Me.pnlPantalla.Size = New System.Drawing.Size(650, 284)
        '
        'StbpnlMensaje
        '
        Me.StbpnlMensaje.Width = 498
        '
        'grpBotones
        '
        Me.grpBotones.Controls.Add(Me.Button1)
        Me.grpBotones.Location = New System.Drawing.Point(0, 228)
        Me.grpBotones.Name = "grpBotones"
        Me.grpBotones.Size = New System.Drawing.Size(650, 56)
        Me.grpBotones.Controls.SetChildIndex(Me.Button1, 0)
        Me.grpBotones.Controls.SetChildIndex(Me.btnCancelar, 0)
        '
        'grpAreaTrabajo
        '
        Me.grpAreaTrabajo.Controls.Add(Me.pnlDetalle)
        Me.grpAreaTrabajo.Name = "grpAreaTrabajo"
        Me.grpAreaTrabajo.Size = New System.Drawing.Size(650, 196)
        '
        'pnlDetalle
        '
        Me.pnlDetalle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDetalle.Location = New System.Drawing.Point(3, 16)
        Me.pnlDetalle.Name = "pnlDetalle"
        Me.pnlDetalle.Size = New System.Drawing.Size(644, 177)
        Me.pnlDetalle.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(426, 16)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(104, 32)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Process"
        '
        'frmInputTemplateFilters
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(664, 316)
        Me.Name = "frmInputTemplateFilters"
        Me.pnlPantalla.ResumeLayout(False)
        CType(Me.StbpnlMensaje, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBotones.ResumeLayout(False)
        Me.grpAreaTrabajo.ResumeLayout(False)
        CType(Me.StbpnlEstatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class

End Namespace
