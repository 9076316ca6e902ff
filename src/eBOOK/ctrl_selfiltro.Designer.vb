Namespace eBook
Partial Public Class CTRL_SELFILTRO
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox

    Public WithEvents txtFiltro As System.Windows.Forms.TextBox
    Public WithEvents dtpFiltro As System.Windows.Forms.DateTimePicker

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Debe modificarse utilizando el diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.dtpFiltro = New System.Windows.Forms.DateTimePicker
        Me.txtFiltro = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'dtpFiltro
        '
        Me.dtpFiltro.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFiltro.Location = New System.Drawing.Point(360, 8)
        Me.dtpFiltro.Name = "dtpFiltro"
        Me.dtpFiltro.Size = New System.Drawing.Size(184, 20)
        Me.dtpFiltro.TabIndex = 2
        '
        'txtFiltro
        '
        Me.txtFiltro.Location = New System.Drawing.Point(360, 8)
        Me.txtFiltro.Name = "txtFiltro"
        Me.txtFiltro.Size = New System.Drawing.Size(184, 20)
        Me.txtFiltro.TabIndex = 2
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(8, 8)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(216, 20)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.TabStop = False
        Me.TextBox1.Text = "TextBox1"
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(232, 8)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(120, 21)
        Me.ComboBox1.TabIndex = 6
        '
        'CTRL_SELFILTRO
        '
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.dtpFiltro)
        Me.Controls.Add(Me.txtFiltro)
        Me.Name = "CTRL_SELFILTRO"
        Me.Size = New System.Drawing.Size(552, 40)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
