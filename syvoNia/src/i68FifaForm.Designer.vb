<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class i68FifaForm
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'Editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(i68FifaForm))
        Me.btnFlag = New System.Windows.Forms.Button()
        Me.btnFifaFS = New System.Windows.Forms.Button()
        Me.btnFifaMaster = New System.Windows.Forms.Button()
        Me.cbJobs = New System.Windows.Forms.ComboBox()
        Me.lblStatus = New i68ShadowLabel()
        Me.lblMain = New i68ShadowLabel()
        Me.bbBar = New i68BevelBar()
        Me.SuspendLayout()
        '
        'btnFlag
        '
        Me.btnFlag.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnFlag.FlatAppearance.BorderSize = 0
        Me.btnFlag.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnFlag.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnFlag.Location = New System.Drawing.Point(405, 50)
        Me.btnFlag.Margin = New System.Windows.Forms.Padding(2)
        Me.btnFlag.Name = "btnFlag"
        Me.btnFlag.Size = New System.Drawing.Size(65, 32)
        Me.btnFlag.TabIndex = 30
        Me.btnFlag.UseVisualStyleBackColor = True
        '
        'btnFifaFS
        '
        Me.btnFifaFS.BackColor = System.Drawing.Color.Transparent
        Me.btnFifaFS.BackgroundImage = CType(resources.GetObject("btnFifaFS.BackgroundImage"), System.Drawing.Image)
        Me.btnFifaFS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnFifaFS.FlatAppearance.BorderSize = 0
        Me.btnFifaFS.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnFifaFS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFifaFS.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnFifaFS.Location = New System.Drawing.Point(455, 100)
        Me.btnFifaFS.Margin = New System.Windows.Forms.Padding(2)
        Me.btnFifaFS.Name = "btnFifaFS"
        Me.btnFifaFS.Size = New System.Drawing.Size(108, 50)
        Me.btnFifaFS.TabIndex = 40
        Me.btnFifaFS.UseVisualStyleBackColor = True
        '
        'btnFifaMaster
        '
        Me.btnFifaMaster.BackColor = System.Drawing.Color.Transparent
        Me.btnFifaMaster.BackgroundImage = CType(resources.GetObject("btnFifaMaster.BackgroundImage"), System.Drawing.Image)
        Me.btnFifaMaster.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnFifaMaster.FlatAppearance.BorderSize = 0
        Me.btnFifaMaster.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnFifaMaster.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFifaMaster.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnFifaMaster.Location = New System.Drawing.Point(455, 154)
        Me.btnFifaMaster.Margin = New System.Windows.Forms.Padding(2)
        Me.btnFifaMaster.Name = "btnFifaMaster"
        Me.btnFifaMaster.Size = New System.Drawing.Size(108, 111)
        Me.btnFifaMaster.TabIndex = 41
        Me.btnFifaMaster.UseVisualStyleBackColor = True
        '
        'cbJobs
        '
        Me.cbJobs.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.cbJobs.DropDownHeight = 110
        Me.cbJobs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbJobs.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbJobs.IntegralHeight = False
        Me.cbJobs.Items.AddRange(New Object() {"Operation"})
        Me.cbJobs.Location = New System.Drawing.Point(118, 313)
        Me.cbJobs.MaxDropDownItems = 5
        Me.cbJobs.Name = "cbJobs"
        Me.cbJobs.Size = New System.Drawing.Size(340, 22)
        Me.cbJobs.TabIndex = 51
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.FlashingInterval = 250
        Me.lblStatus.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.Gainsboro
        Me.lblStatus.HoverBackcolor = System.Drawing.Color.Transparent
        Me.lblStatus.HoverForeColor = System.Drawing.Color.DarkOrange
        Me.lblStatus.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblStatus.IsFlashingEnabled = False
        Me.lblStatus.IsMouseActive = False
        Me.lblStatus.Location = New System.Drawing.Point(21, 141)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.ShadowColor = System.Drawing.Color.Black
        Me.lblStatus.ShadowOffsets = New System.Drawing.Point(5, 4)
        Me.lblStatus.Size = New System.Drawing.Size(429, 32)
        Me.lblStatus.TabIndex = 7
        Me.lblStatus.Text = "Status Label"
        '
        'lblMain
        '
        Me.lblMain.AutoSize = True
        Me.lblMain.BackColor = System.Drawing.Color.Transparent
        Me.lblMain.FlashingInterval = 250
        Me.lblMain.Font = New System.Drawing.Font("Verdana", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMain.ForeColor = System.Drawing.Color.DarkOrange
        Me.lblMain.HoverBackcolor = System.Drawing.Color.Transparent
        Me.lblMain.HoverForeColor = System.Drawing.Color.Gainsboro
        Me.lblMain.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblMain.IsFlashingEnabled = False
        Me.lblMain.IsMouseActive = False
        Me.lblMain.Location = New System.Drawing.Point(21, 111)
        Me.lblMain.Name = "lblMain"
        Me.lblMain.ShadowColor = System.Drawing.Color.Black
        Me.lblMain.ShadowOffsets = New System.Drawing.Point(5, 6)
        Me.lblMain.Size = New System.Drawing.Size(429, 30)
        Me.lblMain.TabIndex = 38
        Me.lblMain.Text = "Main Label"
        '
        'bbBar
        '
        Me.bbBar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.bbBar.BarColor = System.Drawing.Color.LimeGreen
        Me.bbBar.BoxColor = System.Drawing.Color.SlateGray
        Me.bbBar.ComboItems = Nothing
        Me.bbBar.Delay = 25
        Me.bbBar.IsAutoIncrementEnabled = False
        Me.bbBar.LabelColor = System.Drawing.Color.DarkOrange
        Me.bbBar.LabelText = "Current operation"
        Me.bbBar.Location = New System.Drawing.Point(106, 284)
        Me.bbBar.Maximum = 100
        Me.bbBar.MaximumSize = New System.Drawing.Size(364, 64)
        Me.bbBar.Minimum = 0
        Me.bbBar.MinimumSize = New System.Drawing.Size(364, 64)
        Me.bbBar.Name = "bbBar"
        Me.bbBar.Size = New System.Drawing.Size(364, 64)
        Me.bbBar.StepMaximum = 100
        Me.bbBar.StepMinimum = 0
        Me.bbBar.TabIndex = 49
        Me.bbBar.TextColor = System.Drawing.Color.DarkOrange
        Me.bbBar.Value = 0
        '
        'i68FifaForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.SlateGray
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(580, 360)
        Me.Controls.Add(Me.cbJobs)
        Me.Controls.Add(Me.btnFifaMaster)
        Me.Controls.Add(Me.btnFifaFS)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblMain)
        Me.Controls.Add(Me.btnFlag)
        Me.Controls.Add(Me.bbBar)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "i68FifaForm"
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents btnFlag As System.Windows.Forms.Button
    Public WithEvents lblStatus As Global.syvoNia.i68ShadowLabel
    Public WithEvents lblMain As Global.syvoNia.i68ShadowLabel
    Public WithEvents btnFifaFS As System.Windows.Forms.Button
    Public WithEvents btnFifaMaster As System.Windows.Forms.Button
    Public WithEvents bbBar As Global.syvoNia.i68BevelBar
    Public WithEvents cbJobs As System.Windows.Forms.ComboBox

End Class
