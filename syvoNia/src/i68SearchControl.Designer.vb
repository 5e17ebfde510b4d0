<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class i68SearchControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.textbox = New System.Windows.Forms.TextBox()
        Me.closebutton = New syvoNia.i68BevelButton()
        Me.errorbutton = New syvoNia.i68BevelButton()
        Me.SuspendLayout()
        '
        'textbox
        '
        Me.textbox.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textbox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.textbox.Location = New System.Drawing.Point(0, 0)
        Me.textbox.Name = "textbox"
        Me.textbox.Size = New System.Drawing.Size(175, 22)
        Me.textbox.TabIndex = 1
        '
        'closebutton
        '
        Me.closebutton.BackColor = System.Drawing.Color.ForestGreen
        Me.closebutton.BorderColor = System.Drawing.Color.ForestGreen
        Me.closebutton.BorderSize = 2.0!
        Me.closebutton.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.closebutton.DisabledMode = syvoNia.i68BevelButton.DisabledModes.ForecolorOnly
        Me.closebutton.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.closebutton.ForeColor = System.Drawing.Color.White
        Me.closebutton.HoverColor = System.Drawing.Color.DarkSeaGreen
        Me.closebutton.IsMouseActive = True
        Me.closebutton.Location = New System.Drawing.Point(176, 1)
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Size = New System.Drawing.Size(40, 21)
        Me.closebutton.TabIndex = 2
        Me.closebutton.Text = "CLOSE"
        '
        'errorbutton
        '
        Me.errorbutton.BackColor = System.Drawing.Color.Firebrick
        Me.errorbutton.BorderColor = System.Drawing.Color.Firebrick
        Me.errorbutton.BorderSize = 2.0!
        Me.errorbutton.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.errorbutton.DisabledMode = syvoNia.i68BevelButton.DisabledModes.ForecolorOnly
        Me.errorbutton.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.errorbutton.ForeColor = System.Drawing.Color.White
        Me.errorbutton.HoverColor = System.Drawing.Color.Red
        Me.errorbutton.IsMouseActive = True
        Me.errorbutton.Location = New System.Drawing.Point(176, 1)
        Me.errorbutton.Name = "errorbutton"
        Me.errorbutton.Size = New System.Drawing.Size(40, 21)
        Me.errorbutton.TabIndex = 6
        Me.errorbutton.Text = "LOST"
        Me.errorbutton.Visible = False
        '
        'i68SearchControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.closebutton)
        Me.Controls.Add(Me.textbox)
        Me.Controls.Add(Me.errorbutton)
        Me.Name = "i68SearchControl"
        Me.Size = New System.Drawing.Size(216, 22)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents textbox As System.Windows.Forms.TextBox
    Public WithEvents closebutton As syvoNia.i68BevelButton
    Public WithEvents errorbutton As syvoNia.i68BevelButton

End Class
