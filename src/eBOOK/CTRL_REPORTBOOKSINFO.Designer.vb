Namespace eBook

Partial Class CTRL_REPORTBOOKSINFO
    Inherits System.Windows.Forms.UserControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblReportBooksInfo As System.Windows.Forms.Label
    Friend WithEvents lblChangeBook As System.Windows.Forms.Label
    Friend WithEvents lblNewChangeBook As System.Windows.Forms.Label
    Friend WithEvents txtBooksInfo As System.Windows.Forms.TextBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblReportBooksInfo = New System.Windows.Forms.Label
        Me.lblChangeBook = New System.Windows.Forms.Label
        Me.lblNewChangeBook = New System.Windows.Forms.Label
        Me.txtBooksInfo = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lblReportBooksInfo
        '
        Me.lblReportBooksInfo.Font = New System.Drawing.Font("Arial Narrow", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReportBooksInfo.Location = New System.Drawing.Point(16, 8)
        Me.lblReportBooksInfo.Name = "lblReportBooksInfo"
        Me.lblReportBooksInfo.Size = New System.Drawing.Size(152, 16)
        Me.lblReportBooksInfo.TabIndex = 0
        Me.lblReportBooksInfo.Text = "Informe"
        '
        'lblChangeBook
        '
        Me.lblChangeBook.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblChangeBook.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblChangeBook.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChangeBook.Location = New System.Drawing.Point(0, 24)
        Me.lblChangeBook.Name = "lblChangeBook"
        Me.lblChangeBook.Size = New System.Drawing.Size(288, 16)
        Me.lblChangeBook.TabIndex = 1
        Me.lblChangeBook.Text = "lblChangeBook"
        '
        'lblNewChangeBook
        '
        Me.lblNewChangeBook.Font = New System.Drawing.Font("Arial Narrow", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewChangeBook.Location = New System.Drawing.Point(16, 48)
        Me.lblNewChangeBook.Name = "lblNewChangeBook"
        Me.lblNewChangeBook.Size = New System.Drawing.Size(152, 16)
        Me.lblNewChangeBook.TabIndex = 2
        Me.lblNewChangeBook.Text = "Informe"
        '
        'txtBooksInfo
        '
        Me.txtBooksInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBooksInfo.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBooksInfo.Location = New System.Drawing.Point(0, 64)
        Me.txtBooksInfo.Multiline = True
        Me.txtBooksInfo.Name = "txtBooksInfo"
        Me.txtBooksInfo.ReadOnly = True
        Me.txtBooksInfo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtBooksInfo.Size = New System.Drawing.Size(288, 64)
        Me.txtBooksInfo.TabIndex = 3
        Me.txtBooksInfo.Text = "txtBooksInfo"
        '
        'CTRL_ReportBooksInfo
        '
        Me.Controls.Add(Me.txtBooksInfo)
        Me.Controls.Add(Me.lblNewChangeBook)
        Me.Controls.Add(Me.lblChangeBook)
        Me.Controls.Add(Me.lblReportBooksInfo)
        Me.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "CTRL_ReportBooksInfo"
        Me.Size = New System.Drawing.Size(288, 144)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
