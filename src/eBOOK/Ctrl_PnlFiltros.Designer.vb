Namespace eBook

Partial Class CTRL_PNLFILTROS
    Inherits System.Windows.Forms.UserControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Public WithEvents pnlAreaTrabajo As System.Windows.Forms.Panel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlAreaTrabajo = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'pnlAreaTrabajo
        '
        pnlAreaTrabajo.Dock = DockStyle.Fill
        Me.pnlAreaTrabajo.Location = New System.Drawing.Point(0, 0)
        Me.pnlAreaTrabajo.Name = "pnlAreaTrabajo"
        Me.pnlAreaTrabajo.Size = New System.Drawing.Size(232, 56)
        Me.pnlAreaTrabajo.TabIndex = 0
        '
        'CTRL_PnlFiltros
        '
        Me.Controls.Add(Me.pnlAreaTrabajo)
        Me.Name = "CTRL_PnlFiltros"
        Me.Size = New System.Drawing.Size(232, 56)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
