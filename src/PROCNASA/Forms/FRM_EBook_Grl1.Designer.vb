Namespace Global.LORVAVEX.PROCNASA.Forms.Generic

    Partial Class FRM_EBook_Grl1

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        'Requerido por el Diseñador de Windows Forms
        Private components As System.ComponentModel.IContainer

        Friend WithEvents pnlPantalla As System.Windows.Forms.Panel
        Friend WithEvents lblTitulo As System.Windows.Forms.Label
        Friend WithEvents grpAreaTrabajo As System.Windows.Forms.GroupBox
        Friend WithEvents grpBotones As System.Windows.Forms.GroupBox
        Friend WithEvents btnCancelar As System.Windows.Forms.Button
        Friend WithEvents StaBar As System.Windows.Forms.StatusBar
        Friend WithEvents StbpnlEstatus As System.Windows.Forms.StatusBarPanel
        Friend WithEvents StbpnlMensaje As System.Windows.Forms.StatusBarPanel

        <System.Diagnostics.DebuggerStepThrough()>
        Private Sub InitializeComponent()
            Me.pnlPantalla = New System.Windows.Forms.Panel()
            Me.lblTitulo = New System.Windows.Forms.Label()
            Me.grpAreaTrabajo = New System.Windows.Forms.GroupBox()
            Me.grpBotones = New System.Windows.Forms.GroupBox()
            Me.btnCancelar = New System.Windows.Forms.Button()
            Me.StaBar = New System.Windows.Forms.StatusBar()
            Me.StbpnlEstatus = New System.Windows.Forms.StatusBarPanel()
            Me.StbpnlMensaje = New System.Windows.Forms.StatusBarPanel()
            Me.pnlPantalla.SuspendLayout()
            Me.grpBotones.SuspendLayout()
            CType(Me.StbpnlEstatus, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.StbpnlMensaje, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'pnlPantalla
            '
            Me.pnlPantalla.Dock = System.Windows.Forms.DockStyle.Fill
            Me.pnlPantalla.Controls.Add(Me.grpAreaTrabajo)
            Me.pnlPantalla.Controls.Add(Me.lblTitulo)
            Me.pnlPantalla.Controls.Add(Me.grpBotones)
            Me.pnlPantalla.Location = New System.Drawing.Point(7, 4)
            Me.pnlPantalla.Name = "pnlPantalla"
            Me.pnlPantalla.Size = New System.Drawing.Size(650, 284)
            Me.pnlPantalla.TabIndex = 0
            '
            'lblTitulo
            '
            Me.lblTitulo.Dock = System.Windows.Forms.DockStyle.Top
            Me.lblTitulo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblTitulo.Location = New System.Drawing.Point(0, 0)
            Me.lblTitulo.Name = "lblTitulo"
            Me.lblTitulo.Size = New System.Drawing.Size(648, 30)
            Me.lblTitulo.TabIndex = 0
            Me.lblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'grpAreaTrabajo
            '
            Me.grpAreaTrabajo.Dock = System.Windows.Forms.DockStyle.Fill
            Me.grpAreaTrabajo.Location = New System.Drawing.Point(0, 32)
            Me.grpAreaTrabajo.Name = "grpAreaTrabajo"
            Me.grpAreaTrabajo.Size = New System.Drawing.Size(650, 196)
            Me.grpAreaTrabajo.TabIndex = 1
            Me.grpAreaTrabajo.TabStop = False
            '
            'grpBotones
            '
            Me.grpBotones.Dock = System.Windows.Forms.DockStyle.Bottom
            Me.grpBotones.Controls.Add(Me.btnCancelar)
            Me.grpBotones.Location = New System.Drawing.Point(0, 228)
            Me.grpBotones.Name = "grpBotones"
            Me.grpBotones.Size = New System.Drawing.Size(650, 56)
            Me.grpBotones.TabIndex = 2
            Me.grpBotones.TabStop = False
            '
            'btnCancelar
            '
            Me.btnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.btnCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.btnCancelar.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.btnCancelar.Location = New System.Drawing.Point(426, 16)
            Me.btnCancelar.Name = "btnCancelar"
            Me.btnCancelar.Size = New System.Drawing.Size(104, 32)
            Me.btnCancelar.TabIndex = 2
            Me.btnCancelar.Text = "Cancel"
            '
            'StaBar
            '
            Me.StaBar.Location = New System.Drawing.Point(0, 292)
            Me.StaBar.Name = "StaBar"
            Me.StaBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StbpnlEstatus, Me.StbpnlMensaje})
            Me.StaBar.ShowPanels = True
            Me.StaBar.Size = New System.Drawing.Size(664, 24)
            Me.StaBar.TabIndex = 1
            '
            'StbpnlEstatus
            '
            Me.StbpnlEstatus.Name = "StbpnlEstatus"
            Me.StbpnlEstatus.Width = 150
            '
            'StbpnlMensaje
            '
            Me.StbpnlMensaje.Name = "StbpnlMensaje"
            Me.StbpnlMensaje.Width = 498
            '
            'FRM_EBook_Grl1
            '
            Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
            Me.CancelButton = Me.btnCancelar
            Me.ClientSize = New System.Drawing.Size(664, 316)
            Me.Controls.Add(Me.pnlPantalla)
            Me.Controls.Add(Me.StaBar)
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "FRM_EBook_Grl1"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.pnlPantalla.ResumeLayout(False)
            Me.grpBotones.ResumeLayout(False)
            CType(Me.StbpnlEstatus, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.StbpnlMensaje, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)

        End Sub

    End Class

End Namespace
