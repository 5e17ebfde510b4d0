Partial Class i68MsgBox
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'i68MsgBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Name = "i68MsgBox"
        Me.ResumeLayout(False)

    End Sub

End Class
