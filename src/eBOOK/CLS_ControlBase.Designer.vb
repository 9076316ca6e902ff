Namespace eBook

Partial Class CLS_ControlBase

    Private Sub InitializeComponent()
        Me.Name = "CLS_ControlBase"
        Me.Size = New System.Drawing.Size(200, 32)

    End Sub

End Class
End Namespace
