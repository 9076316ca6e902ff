Namespace eBook
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CTRL_PARTBOOK
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Public WithEvents lblPrompt As System.Windows.Forms.Label
    Public WithEvents txtSeleccion As System.Windows.Forms.TextBox
    Public WithEvents chkPreguntar As System.Windows.Forms.CheckBox

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblPrompt = New System.Windows.Forms.Label()
        Me.txtSeleccion = New System.Windows.Forms.TextBox()
        Me.chkPreguntar = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'lblPrompt
        '
        Me.lblPrompt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrompt.Location = New System.Drawing.Point(8, 8)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(136, 16)
        Me.lblPrompt.TabIndex = 0
        Me.lblPrompt.Text = "lblPrompt"
        '
        'txtSeleccion
        '
        Me.txtSeleccion.Location = New System.Drawing.Point(152, 8)
        Me.txtSeleccion.Name = "txtSeleccion"
        Me.txtSeleccion.Size = New System.Drawing.Size(176, 20)
        Me.txtSeleccion.TabIndex = 1
        Me.txtSeleccion.Text = ""
        Me.txtSeleccion.Visible = False
        '
        'chkPreguntar
        '
        Me.chkPreguntar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPreguntar.Location = New System.Drawing.Point(160, 8)
        Me.chkPreguntar.Name = "chkPreguntar"
        Me.chkPreguntar.Size = New System.Drawing.Size(144, 16)
        Me.chkPreguntar.TabIndex = 2
        Me.chkPreguntar.Text = "Seleccionar Bloque"
        '
        'CTRL_PARTBOOK
        '
        Me.Controls.Add(Me.chkPreguntar)
        Me.Controls.Add(Me.txtSeleccion)
        Me.Controls.Add(Me.lblPrompt)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "CTRL_PARTBOOK"
        Me.Size = New System.Drawing.Size(336, 32)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
