<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Regenerator
    Inherits syvoNia.i68FifaCompactForm

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Regenerator))
        Me.mnuDestro = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDxInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDxLanguages = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDxLanguagesChs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDxLanguagesCht = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDxLanguagesIng = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDxLanguagesIsr = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDxLanguagesSpa = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDxLanguagesIta = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDxSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuDxGameFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDxSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuDxLinks = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDxLinksFifamania = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDxLinksFManiaForum = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDxLinksSGForum = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDxLinksFifaMaster = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDxLinksFifasoccer = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDxLinksRSSSF = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDxExit = New System.Windows.Forms.ToolStripMenuItem
        Me.cb0 = New System.Windows.Forms.CheckBox
        Me.cb1 = New System.Windows.Forms.CheckBox
        Me.cb2 = New System.Windows.Forms.CheckBox
        Me.cb3 = New System.Windows.Forms.CheckBox
        Me.cb4 = New System.Windows.Forms.CheckBox
        Me.cb5 = New System.Windows.Forms.CheckBox
        Me.cb6 = New System.Windows.Forms.CheckBox
        Me.cb7 = New System.Windows.Forms.CheckBox
        Me.cb8 = New System.Windows.Forms.CheckBox
        Me.cb9 = New System.Windows.Forms.CheckBox
        Me.cb10 = New System.Windows.Forms.CheckBox
        Me.mnuDestro.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnGo
        '
        Me.btnGo.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.btnGo.BorderColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(68, Byte), Integer))
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.btnExit.BorderColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(68, Byte), Integer))
        '
        'btnFlag
        '
        Me.btnFlag.FlatAppearance.BorderSize = 0
        Me.btnFlag.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnFlag.Location = New System.Drawing.Point(99, 70)
        '
        'lblStatus
        '
        Me.lblStatus.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(16, 146)
        Me.lblStatus.Size = New System.Drawing.Size(543, 39)
        '
        'lblMain
        '
        Me.lblMain.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMain.Location = New System.Drawing.Point(15, 114)
        Me.lblMain.Size = New System.Drawing.Size(553, 32)
        '
        'btnFifaFS
        '
        Me.btnFifaFS.BackgroundImage = CType(resources.GetObject("btnFifaFS.BackgroundImage"), System.Drawing.Image)
        Me.btnFifaFS.FlatAppearance.BorderSize = 0
        Me.btnFifaFS.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnFifaFS.Location = New System.Drawing.Point(494, 95)
        Me.btnFifaFS.Size = New System.Drawing.Size(65, 32)
        '
        'btnFifaMaster
        '
        Me.btnFifaMaster.FlatAppearance.BorderSize = 0
        Me.btnFifaMaster.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnFifaMaster.Location = New System.Drawing.Point(237, 74)
        '
        'bbBar
        '
        Me.bbBar.BoxColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(68, Byte), Integer))
        '
        'mnuDestro
        '
        Me.mnuDestro.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDxInfo, Me.mnuDxLanguages, Me.mnuDxSeparator1, Me.mnuDxGameFolder, Me.mnuDxSeparator2, Me.mnuDxLinks, Me.mnuDxExit})
        Me.mnuDestro.Name = "mnuDestro"
        Me.mnuDestro.Size = New System.Drawing.Size(191, 126)
        '
        'mnuDxInfo
        '
        Me.mnuDxInfo.Name = "mnuDxInfo"
        Me.mnuDxInfo.Size = New System.Drawing.Size(190, 22)
        Me.mnuDxInfo.Text = "Info"
        '
        'mnuDxLanguages
        '
        Me.mnuDxLanguages.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDxLanguagesChs, Me.mnuDxLanguagesCht, Me.mnuDxLanguagesIng, Me.mnuDxLanguagesIsr, Me.mnuDxLanguagesSpa, Me.mnuDxLanguagesIta})
        Me.mnuDxLanguages.Name = "mnuDxLanguages"
        Me.mnuDxLanguages.Size = New System.Drawing.Size(190, 22)
        Me.mnuDxLanguages.Text = "Languages"
        '
        'mnuDxLanguagesChs
        '
        Me.mnuDxLanguagesChs.Image = CType(resources.GetObject("mnuDxLanguagesChs.Image"), System.Drawing.Image)
        Me.mnuDxLanguagesChs.Name = "mnuDxLanguagesChs"
        Me.mnuDxLanguagesChs.Size = New System.Drawing.Size(147, 22)
        Me.mnuDxLanguagesChs.Text = "Chinese (Chs)"
        '
        'mnuDxLanguagesCht
        '
        Me.mnuDxLanguagesCht.Image = CType(resources.GetObject("mnuDxLanguagesCht.Image"), System.Drawing.Image)
        Me.mnuDxLanguagesCht.Name = "mnuDxLanguagesCht"
        Me.mnuDxLanguagesCht.Size = New System.Drawing.Size(147, 22)
        Me.mnuDxLanguagesCht.Text = "Chinese (Cht)"
        '
        'mnuDxLanguagesIng
        '
        Me.mnuDxLanguagesIng.Image = CType(resources.GetObject("mnuDxLanguagesIng.Image"), System.Drawing.Image)
        Me.mnuDxLanguagesIng.Name = "mnuDxLanguagesIng"
        Me.mnuDxLanguagesIng.Size = New System.Drawing.Size(147, 22)
        Me.mnuDxLanguagesIng.Text = "English"
        '
        'mnuDxLanguagesIsr
        '
        Me.mnuDxLanguagesIsr.Image = CType(resources.GetObject("mnuDxLanguagesIsr.Image"), System.Drawing.Image)
        Me.mnuDxLanguagesIsr.Name = "mnuDxLanguagesIsr"
        Me.mnuDxLanguagesIsr.Size = New System.Drawing.Size(152, 22)
        Me.mnuDxLanguagesIsr.Text = "Hebrew"
        '
        'mnuDxLanguagesSpa
        '
        Me.mnuDxLanguagesSpa.Enabled = False
        Me.mnuDxLanguagesSpa.Image = CType(resources.GetObject("mnuDxLanguagesSpa.Image"), System.Drawing.Image)
        Me.mnuDxLanguagesSpa.Name = "mnuDxLanguagesSpa"
        Me.mnuDxLanguagesSpa.Size = New System.Drawing.Size(147, 22)
        Me.mnuDxLanguagesSpa.Text = "Español"
        '
        'mnuDxLanguagesIta
        '
        Me.mnuDxLanguagesIta.Image = CType(resources.GetObject("mnuDxLanguagesIta.Image"), System.Drawing.Image)
        Me.mnuDxLanguagesIta.Name = "mnuDxLanguagesIta"
        Me.mnuDxLanguagesIta.Size = New System.Drawing.Size(147, 22)
        Me.mnuDxLanguagesIta.Text = "Italiano"
        '
        'mnuDxSeparator1
        '
        Me.mnuDxSeparator1.Name = "mnuDxSeparator1"
        Me.mnuDxSeparator1.Size = New System.Drawing.Size(187, 6)
        '
        'mnuDxGameFolder
        '
        Me.mnuDxGameFolder.Name = "mnuDxGameFolder"
        Me.mnuDxGameFolder.Size = New System.Drawing.Size(190, 22)
        Me.mnuDxGameFolder.Text = "Set Main Game Folder"
        '
        'mnuDxSeparator2
        '
        Me.mnuDxSeparator2.Name = "mnuDxSeparator2"
        Me.mnuDxSeparator2.Size = New System.Drawing.Size(187, 6)
        '
        'mnuDxLinks
        '
        Me.mnuDxLinks.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDxLinksFifamania, Me.mnuDxLinksFManiaForum, Me.mnuDxLinksSGForum, Me.mnuDxLinksFifaMaster, Me.mnuDxLinksFifasoccer, Me.mnuDxLinksRSSSF})
        Me.mnuDxLinks.Name = "mnuDxLinks"
        Me.mnuDxLinks.Size = New System.Drawing.Size(190, 22)
        Me.mnuDxLinks.Text = "Links"
        '
        'mnuDxLinksFifamania
        '
        Me.mnuDxLinksFifamania.Name = "mnuDxLinksFifamania"
        Me.mnuDxLinksFifamania.Size = New System.Drawing.Size(293, 22)
        Me.mnuDxLinksFifamania.Text = "Fifamania.it"
        '
        'mnuDxLinksFManiaForum
        '
        Me.mnuDxLinksFManiaForum.Name = "mnuDxLinksFManiaForum"
        Me.mnuDxLinksFManiaForum.Size = New System.Drawing.Size(293, 22)
        Me.mnuDxLinksFManiaForum.Text = "Fifamania Forum"
        '
        'mnuDxLinksSGForum
        '
        Me.mnuDxLinksSGForum.Name = "mnuDxLinksSGForum"
        Me.mnuDxLinksSGForum.Size = New System.Drawing.Size(293, 22)
        Me.mnuDxLinksSGForum.Text = "Soccergaming Forum"
        '
        'mnuDxLinksFifaMaster
        '
        Me.mnuDxLinksFifaMaster.Name = "mnuDxLinksFifaMaster"
        Me.mnuDxLinksFifaMaster.Size = New System.Drawing.Size(293, 22)
        Me.mnuDxLinksFifaMaster.Text = "FifaMaster"
        '
        'mnuDxLinksFifasoccer
        '
        Me.mnuDxLinksFifasoccer.Name = "mnuDxLinksFifasoccer"
        Me.mnuDxLinksFifasoccer.Size = New System.Drawing.Size(293, 22)
        Me.mnuDxLinksFifasoccer.Text = "Fifasoccer.ru"
        '
        'mnuDxLinksRSSSF
        '
        Me.mnuDxLinksRSSSF.Name = "mnuDxLinksRSSSF"
        Me.mnuDxLinksRSSSF.Size = New System.Drawing.Size(293, 22)
        Me.mnuDxLinksRSSSF.Text = "Record Sport Soccer Statistics Foundation"
        '
        'mnuDxExit
        '
        Me.mnuDxExit.Name = "mnuDxExit"
        Me.mnuDxExit.Size = New System.Drawing.Size(190, 22)
        Me.mnuDxExit.Text = "Exit"
        '
        'cb0
        '
        Me.cb0.AutoSize = True
        Me.cb0.BackColor = System.Drawing.Color.Transparent
        Me.cb0.Location = New System.Drawing.Point(46, 217)
        Me.cb0.Name = "cb0"
        Me.cb0.Size = New System.Drawing.Size(55, 17)
        Me.cb0.TabIndex = 51
        Me.cb0.Text = "Data0"
        Me.cb0.UseVisualStyleBackColor = False
        '
        'cb1
        '
        Me.cb1.AutoSize = True
        Me.cb1.BackColor = System.Drawing.Color.Transparent
        Me.cb1.Location = New System.Drawing.Point(107, 217)
        Me.cb1.Name = "cb1"
        Me.cb1.Size = New System.Drawing.Size(55, 17)
        Me.cb1.TabIndex = 52
        Me.cb1.Text = "Data1"
        Me.cb1.UseVisualStyleBackColor = False
        '
        'cb2
        '
        Me.cb2.AutoSize = True
        Me.cb2.BackColor = System.Drawing.Color.Transparent
        Me.cb2.Location = New System.Drawing.Point(168, 217)
        Me.cb2.Name = "cb2"
        Me.cb2.Size = New System.Drawing.Size(55, 17)
        Me.cb2.TabIndex = 53
        Me.cb2.Text = "Data2"
        Me.cb2.UseVisualStyleBackColor = False
        '
        'cb3
        '
        Me.cb3.AutoSize = True
        Me.cb3.BackColor = System.Drawing.Color.Transparent
        Me.cb3.Location = New System.Drawing.Point(229, 217)
        Me.cb3.Name = "cb3"
        Me.cb3.Size = New System.Drawing.Size(55, 17)
        Me.cb3.TabIndex = 54
        Me.cb3.Text = "Data3"
        Me.cb3.UseVisualStyleBackColor = False
        '
        'cb4
        '
        Me.cb4.AutoSize = True
        Me.cb4.BackColor = System.Drawing.Color.Transparent
        Me.cb4.Location = New System.Drawing.Point(290, 217)
        Me.cb4.Name = "cb4"
        Me.cb4.Size = New System.Drawing.Size(55, 17)
        Me.cb4.TabIndex = 55
        Me.cb4.Text = "Data4"
        Me.cb4.UseVisualStyleBackColor = False
        '
        'cb5
        '
        Me.cb5.AutoSize = True
        Me.cb5.BackColor = System.Drawing.Color.Transparent
        Me.cb5.Location = New System.Drawing.Point(351, 217)
        Me.cb5.Name = "cb5"
        Me.cb5.Size = New System.Drawing.Size(55, 17)
        Me.cb5.TabIndex = 56
        Me.cb5.Text = "Data5"
        Me.cb5.UseVisualStyleBackColor = False
        '
        'cb6
        '
        Me.cb6.AutoSize = True
        Me.cb6.BackColor = System.Drawing.Color.Transparent
        Me.cb6.Location = New System.Drawing.Point(412, 217)
        Me.cb6.Name = "cb6"
        Me.cb6.Size = New System.Drawing.Size(55, 17)
        Me.cb6.TabIndex = 57
        Me.cb6.Text = "Data6"
        Me.cb6.UseVisualStyleBackColor = False
        '
        'cb7
        '
        Me.cb7.AutoSize = True
        Me.cb7.BackColor = System.Drawing.Color.Transparent
        Me.cb7.Location = New System.Drawing.Point(473, 217)
        Me.cb7.Name = "cb7"
        Me.cb7.Size = New System.Drawing.Size(55, 17)
        Me.cb7.TabIndex = 58
        Me.cb7.Text = "Data7"
        Me.cb7.UseVisualStyleBackColor = False
        '
        'cb8
        '
        Me.cb8.AutoSize = True
        Me.cb8.BackColor = System.Drawing.Color.Transparent
        Me.cb8.Location = New System.Drawing.Point(46, 240)
        Me.cb8.Name = "cb8"
        Me.cb8.Size = New System.Drawing.Size(136, 17)
        Me.cb8.TabIndex = 59
        Me.cb8.Text = "Commentaries/Patches"
        Me.cb8.UseVisualStyleBackColor = False
        '
        'cb9
        '
        Me.cb9.AutoSize = True
        Me.cb9.BackColor = System.Drawing.Color.Transparent
        Me.cb9.Location = New System.Drawing.Point(229, 240)
        Me.cb9.Name = "cb9"
        Me.cb9.Size = New System.Drawing.Size(69, 17)
        Me.cb9.TabIndex = 60
        Me.cb9.Text = "2dHeads"
        Me.cb9.UseVisualStyleBackColor = False
        '
        'cb10
        '
        Me.cb10.AutoSize = True
        Me.cb10.BackColor = System.Drawing.Color.Transparent
        Me.cb10.Location = New System.Drawing.Point(351, 240)
        Me.cb10.Name = "cb10"
        Me.cb10.Size = New System.Drawing.Size(53, 17)
        Me.cb10.TabIndex = 61
        Me.cb10.Text = "Cards"
        Me.cb10.UseVisualStyleBackColor = False
        '
        'Regenerator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(580, 360)
        Me.ContextMenuStrip = Me.mnuDestro
        Me.ControlBox = False
        Me.Controls.Add(Me.cb10)
        Me.Controls.Add(Me.cb9)
        Me.Controls.Add(Me.cb8)
        Me.Controls.Add(Me.cb7)
        Me.Controls.Add(Me.cb6)
        Me.Controls.Add(Me.cb5)
        Me.Controls.Add(Me.cb4)
        Me.Controls.Add(Me.cb3)
        Me.Controls.Add(Me.cb2)
        Me.Controls.Add(Me.cb1)
        Me.Controls.Add(Me.cb0)
        Me.HasFifaMasterButton = False
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.LanguagesCount = 5
        Me.Name = "Regenerator"
        Me.ObjectsColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "alveNix"
        Me.Controls.SetChildIndex(Me.bbBar, 0)
        Me.Controls.SetChildIndex(Me.btnGo, 0)
        Me.Controls.SetChildIndex(Me.btnExit, 0)
        Me.Controls.SetChildIndex(Me.btnFlag, 0)
        Me.Controls.SetChildIndex(Me.lblMain, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.cbJobs, 0)
        Me.Controls.SetChildIndex(Me.btnFifaMaster, 0)
        Me.Controls.SetChildIndex(Me.btnFifaFS, 0)
        Me.Controls.SetChildIndex(Me.cb0, 0)
        Me.Controls.SetChildIndex(Me.cb1, 0)
        Me.Controls.SetChildIndex(Me.cb2, 0)
        Me.Controls.SetChildIndex(Me.cb3, 0)
        Me.Controls.SetChildIndex(Me.cb4, 0)
        Me.Controls.SetChildIndex(Me.cb5, 0)
        Me.Controls.SetChildIndex(Me.cb6, 0)
        Me.Controls.SetChildIndex(Me.cb7, 0)
        Me.Controls.SetChildIndex(Me.cb8, 0)
        Me.Controls.SetChildIndex(Me.cb9, 0)
        Me.Controls.SetChildIndex(Me.cb10, 0)
        Me.mnuDestro.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mnuDestro As System.Windows.Forms.ContextMenuStrip
    Public WithEvents mnuDxInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDxSeparator1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuDxGameFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDxSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDxLinks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDxLinksFifamania As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDxLinksFManiaForum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDxLinksSGForum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDxLinksFifaMaster As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDxLinksFifasoccer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDxLinksRSSSF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDxExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDxLanguages As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDxLanguagesIng As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDxLanguagesSpa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDxLanguagesIta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDxLanguagesChs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDxLanguagesCht As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDxLanguagesIsr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cb0 As System.Windows.Forms.CheckBox
    Friend WithEvents cb1 As System.Windows.Forms.CheckBox
    Friend WithEvents cb2 As System.Windows.Forms.CheckBox
    Friend WithEvents cb3 As System.Windows.Forms.CheckBox
    Friend WithEvents cb4 As System.Windows.Forms.CheckBox
    Friend WithEvents cb5 As System.Windows.Forms.CheckBox
    Friend WithEvents cb6 As System.Windows.Forms.CheckBox
    Friend WithEvents cb7 As System.Windows.Forms.CheckBox
    Friend WithEvents cb8 As System.Windows.Forms.CheckBox
    Friend WithEvents cb9 As System.Windows.Forms.CheckBox
    Friend WithEvents cb10 As System.Windows.Forms.CheckBox

End Class
