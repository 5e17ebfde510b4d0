<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class i68TeamSelector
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(i68TeamSelector))
        Me.mainbox = New syvoNia.i68BevelBox()
        Me.teamBox = New System.Windows.Forms.ListBox()
        Me.tbButtons = New syvoNia.i68TrackBar()
        Me.cbLevels = New System.Windows.Forms.ComboBox()
        Me.lblTeamID = New syvoNia.i68ShadowLabel()
        Me.lblResetFilters = New syvoNia.i68ShadowLabel()
        Me.pnlButtons1 = New System.Windows.Forms.Panel()
        Me.btnBRA = New System.Windows.Forms.Button()
        Me.btnARG = New System.Windows.Forms.Button()
        Me.btnURU = New System.Windows.Forms.Button()
        Me.btnCHI = New System.Windows.Forms.Button()
        Me.pnlButtons0 = New System.Windows.Forms.Panel()
        Me.btnTUR = New System.Windows.Forms.Button()
        Me.btnSWI = New System.Windows.Forms.Button()
        Me.btnBEL = New System.Windows.Forms.Button()
        Me.btnAUT = New System.Windows.Forms.Button()
        Me.btnRUS = New System.Windows.Forms.Button()
        Me.btnHOL = New System.Windows.Forms.Button()
        Me.btnPOR = New System.Windows.Forms.Button()
        Me.btnFRA = New System.Windows.Forms.Button()
        Me.btnGER = New System.Windows.Forms.Button()
        Me.btnSPA = New System.Windows.Forms.Button()
        Me.btnENG = New System.Windows.Forms.Button()
        Me.btnITA = New System.Windows.Forms.Button()
        Me.searcher = New syvoNia.i68SearchControl()
        Me.lblSearch = New syvoNia.i68ShadowLabel()
        Me.mainbox.SuspendLayout()
        Me.pnlButtons1.SuspendLayout()
        Me.pnlButtons0.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainbox
        '
        Me.mainbox.BackColor = System.Drawing.SystemColors.Control
        Me.mainbox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.mainbox.BorderColor = System.Drawing.SystemColors.Control
        Me.mainbox.BorderSize = 5.0!
        Me.mainbox.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.mainbox.Controls.Add(Me.teamBox)
        Me.mainbox.Controls.Add(Me.tbButtons)
        Me.mainbox.Controls.Add(Me.cbLevels)
        Me.mainbox.Controls.Add(Me.lblTeamID)
        Me.mainbox.Controls.Add(Me.lblResetFilters)
        Me.mainbox.Controls.Add(Me.pnlButtons1)
        Me.mainbox.Controls.Add(Me.pnlButtons0)
        Me.mainbox.Controls.Add(Me.searcher)
        Me.mainbox.Controls.Add(Me.lblSearch)
        Me.mainbox.Location = New System.Drawing.Point(0, 0)
        Me.mainbox.Name = "mainbox"
        Me.mainbox.Size = New System.Drawing.Size(240, 420)
        Me.mainbox.TabIndex = 35
        '
        'teamBox
        '
        Me.teamBox.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.teamBox.FormattingEnabled = True
        Me.teamBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.teamBox.ItemHeight = 14
        Me.teamBox.Location = New System.Drawing.Point(12, 35)
        Me.teamBox.Name = "teamBox"
        Me.teamBox.Size = New System.Drawing.Size(216, 186)
        Me.teamBox.TabIndex = 2
        '
        'tbButtons
        '
        Me.tbButtons.DragColor = System.Drawing.Color.Red
        Me.tbButtons.LargeChange = 1
        Me.tbButtons.Location = New System.Drawing.Point(13, 350)
        Me.tbButtons.Maximum = 1
        Me.tbButtons.Name = "tbButtons"
        Me.tbButtons.Size = New System.Drawing.Size(215, 27)
        Me.tbButtons.TabIndex = 37
        Me.tbButtons.TabStop = True
        Me.tbButtons.ThumbColor = System.Drawing.Color.Green
        '
        'cbLevels
        '
        Me.cbLevels.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbLevels.FormattingEnabled = True
        Me.cbLevels.Items.AddRange(New Object() {"All Levels", "Level 1", "Level 2", "Minor Levels"})
        Me.cbLevels.Location = New System.Drawing.Point(132, 378)
        Me.cbLevels.Name = "cbLevels"
        Me.cbLevels.Size = New System.Drawing.Size(96, 22)
        Me.cbLevels.TabIndex = 4
        Me.cbLevels.Visible = False
        '
        'lblTeamID
        '
        Me.lblTeamID.BackColor = System.Drawing.Color.Transparent
        Me.lblTeamID.FlashingInterval = 250
        Me.lblTeamID.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTeamID.ForeColor = System.Drawing.Color.Gold
        Me.lblTeamID.HoverBackcolor = System.Drawing.Color.Transparent
        Me.lblTeamID.HoverForeColor = System.Drawing.Color.LemonChiffon
        Me.lblTeamID.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblTeamID.IsFlashingEnabled = False
        Me.lblTeamID.IsMouseActive = False
        Me.lblTeamID.Location = New System.Drawing.Point(13, 230)
        Me.lblTeamID.Name = "lblTeamID"
        Me.lblTeamID.ShadowColor = System.Drawing.Color.Black
        Me.lblTeamID.ShadowOffsets = New System.Drawing.Point(3, 3)
        Me.lblTeamID.Size = New System.Drawing.Size(215, 23)
        Me.lblTeamID.TabIndex = 35
        Me.lblTeamID.Text = "Selected Team ID:"
        '
        'lblResetFilters
        '
        Me.lblResetFilters.BackColor = System.Drawing.Color.Transparent
        Me.lblResetFilters.FlashingInterval = 250
        Me.lblResetFilters.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResetFilters.ForeColor = System.Drawing.Color.LimeGreen
        Me.lblResetFilters.HoverBackcolor = System.Drawing.Color.Transparent
        Me.lblResetFilters.HoverForeColor = System.Drawing.Color.PaleGreen
        Me.lblResetFilters.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblResetFilters.IsFlashingEnabled = False
        Me.lblResetFilters.IsMouseActive = True
        Me.lblResetFilters.Location = New System.Drawing.Point(13, 382)
        Me.lblResetFilters.Name = "lblResetFilters"
        Me.lblResetFilters.ShadowColor = System.Drawing.Color.Black
        Me.lblResetFilters.ShadowOffsets = New System.Drawing.Point(3, 3)
        Me.lblResetFilters.Size = New System.Drawing.Size(138, 21)
        Me.lblResetFilters.TabIndex = 3
        Me.lblResetFilters.Text = "Reset Filters"
        '
        'pnlButtons1
        '
        Me.pnlButtons1.Controls.Add(Me.btnBRA)
        Me.pnlButtons1.Controls.Add(Me.btnARG)
        Me.pnlButtons1.Controls.Add(Me.btnURU)
        Me.pnlButtons1.Controls.Add(Me.btnCHI)
        Me.pnlButtons1.Location = New System.Drawing.Point(12, 252)
        Me.pnlButtons1.Name = "pnlButtons1"
        Me.pnlButtons1.Size = New System.Drawing.Size(216, 94)
        Me.pnlButtons1.TabIndex = 41
        Me.pnlButtons1.Visible = False
        '
        'btnBRA
        '
        Me.btnBRA.BackgroundImage = CType(resources.GetObject("btnBRA.BackgroundImage"), System.Drawing.Image)
        Me.btnBRA.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnBRA.FlatAppearance.BorderSize = 0
        Me.btnBRA.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnBRA.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnBRA.Location = New System.Drawing.Point(3, 2)
        Me.btnBRA.Margin = New System.Windows.Forms.Padding(0)
        Me.btnBRA.Name = "btnBRA"
        Me.btnBRA.Size = New System.Drawing.Size(52, 30)
        Me.btnBRA.TabIndex = 32
        Me.btnBRA.UseVisualStyleBackColor = True
        '
        'btnARG
        '
        Me.btnARG.BackgroundImage = CType(resources.GetObject("btnARG.BackgroundImage"), System.Drawing.Image)
        Me.btnARG.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnARG.FlatAppearance.BorderSize = 0
        Me.btnARG.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnARG.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnARG.Location = New System.Drawing.Point(55, 2)
        Me.btnARG.Margin = New System.Windows.Forms.Padding(0)
        Me.btnARG.Name = "btnARG"
        Me.btnARG.Size = New System.Drawing.Size(52, 30)
        Me.btnARG.TabIndex = 33
        Me.btnARG.UseVisualStyleBackColor = True
        '
        'btnURU
        '
        Me.btnURU.BackgroundImage = CType(resources.GetObject("btnURU.BackgroundImage"), System.Drawing.Image)
        Me.btnURU.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnURU.FlatAppearance.BorderSize = 0
        Me.btnURU.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnURU.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnURU.Location = New System.Drawing.Point(107, 2)
        Me.btnURU.Margin = New System.Windows.Forms.Padding(0)
        Me.btnURU.Name = "btnURU"
        Me.btnURU.Size = New System.Drawing.Size(52, 30)
        Me.btnURU.TabIndex = 34
        Me.btnURU.UseVisualStyleBackColor = True
        '
        'btnCHI
        '
        Me.btnCHI.BackgroundImage = CType(resources.GetObject("btnCHI.BackgroundImage"), System.Drawing.Image)
        Me.btnCHI.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnCHI.FlatAppearance.BorderSize = 0
        Me.btnCHI.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnCHI.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnCHI.Location = New System.Drawing.Point(159, 2)
        Me.btnCHI.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCHI.Name = "btnCHI"
        Me.btnCHI.Size = New System.Drawing.Size(52, 30)
        Me.btnCHI.TabIndex = 35
        Me.btnCHI.UseVisualStyleBackColor = True
        '
        'pnlButtons0
        '
        Me.pnlButtons0.Controls.Add(Me.btnTUR)
        Me.pnlButtons0.Controls.Add(Me.btnSWI)
        Me.pnlButtons0.Controls.Add(Me.btnBEL)
        Me.pnlButtons0.Controls.Add(Me.btnAUT)
        Me.pnlButtons0.Controls.Add(Me.btnRUS)
        Me.pnlButtons0.Controls.Add(Me.btnHOL)
        Me.pnlButtons0.Controls.Add(Me.btnPOR)
        Me.pnlButtons0.Controls.Add(Me.btnFRA)
        Me.pnlButtons0.Controls.Add(Me.btnGER)
        Me.pnlButtons0.Controls.Add(Me.btnSPA)
        Me.pnlButtons0.Controls.Add(Me.btnENG)
        Me.pnlButtons0.Controls.Add(Me.btnITA)
        Me.pnlButtons0.Location = New System.Drawing.Point(12, 252)
        Me.pnlButtons0.Name = "pnlButtons0"
        Me.pnlButtons0.Size = New System.Drawing.Size(216, 94)
        Me.pnlButtons0.TabIndex = 39
        '
        'btnTUR
        '
        Me.btnTUR.BackgroundImage = CType(resources.GetObject("btnTUR.BackgroundImage"), System.Drawing.Image)
        Me.btnTUR.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnTUR.FlatAppearance.BorderSize = 0
        Me.btnTUR.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnTUR.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnTUR.Location = New System.Drawing.Point(159, 62)
        Me.btnTUR.Margin = New System.Windows.Forms.Padding(0)
        Me.btnTUR.Name = "btnTUR"
        Me.btnTUR.Size = New System.Drawing.Size(52, 30)
        Me.btnTUR.TabIndex = 47
        Me.btnTUR.UseVisualStyleBackColor = True
        '
        'btnSWI
        '
        Me.btnSWI.BackgroundImage = CType(resources.GetObject("btnSWI.BackgroundImage"), System.Drawing.Image)
        Me.btnSWI.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSWI.FlatAppearance.BorderSize = 0
        Me.btnSWI.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSWI.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnSWI.Location = New System.Drawing.Point(107, 62)
        Me.btnSWI.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSWI.Name = "btnSWI"
        Me.btnSWI.Size = New System.Drawing.Size(52, 30)
        Me.btnSWI.TabIndex = 46
        Me.btnSWI.UseVisualStyleBackColor = True
        '
        'btnBEL
        '
        Me.btnBEL.BackgroundImage = CType(resources.GetObject("btnBEL.BackgroundImage"), System.Drawing.Image)
        Me.btnBEL.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnBEL.FlatAppearance.BorderSize = 0
        Me.btnBEL.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnBEL.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnBEL.Location = New System.Drawing.Point(55, 62)
        Me.btnBEL.Margin = New System.Windows.Forms.Padding(0)
        Me.btnBEL.Name = "btnBEL"
        Me.btnBEL.Size = New System.Drawing.Size(52, 30)
        Me.btnBEL.TabIndex = 45
        Me.btnBEL.UseVisualStyleBackColor = True
        '
        'btnAUT
        '
        Me.btnAUT.BackgroundImage = CType(resources.GetObject("btnAUT.BackgroundImage"), System.Drawing.Image)
        Me.btnAUT.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnAUT.FlatAppearance.BorderSize = 0
        Me.btnAUT.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnAUT.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnAUT.Location = New System.Drawing.Point(3, 62)
        Me.btnAUT.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAUT.Name = "btnAUT"
        Me.btnAUT.Size = New System.Drawing.Size(52, 30)
        Me.btnAUT.TabIndex = 44
        Me.btnAUT.UseVisualStyleBackColor = True
        '
        'btnRUS
        '
        Me.btnRUS.BackgroundImage = CType(resources.GetObject("btnRUS.BackgroundImage"), System.Drawing.Image)
        Me.btnRUS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnRUS.FlatAppearance.BorderSize = 0
        Me.btnRUS.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnRUS.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnRUS.Location = New System.Drawing.Point(159, 32)
        Me.btnRUS.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRUS.Name = "btnRUS"
        Me.btnRUS.Size = New System.Drawing.Size(52, 30)
        Me.btnRUS.TabIndex = 43
        Me.btnRUS.UseVisualStyleBackColor = True
        '
        'btnHOL
        '
        Me.btnHOL.BackgroundImage = CType(resources.GetObject("btnHOL.BackgroundImage"), System.Drawing.Image)
        Me.btnHOL.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnHOL.FlatAppearance.BorderSize = 0
        Me.btnHOL.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnHOL.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnHOL.Location = New System.Drawing.Point(107, 32)
        Me.btnHOL.Margin = New System.Windows.Forms.Padding(0)
        Me.btnHOL.Name = "btnHOL"
        Me.btnHOL.Size = New System.Drawing.Size(52, 30)
        Me.btnHOL.TabIndex = 42
        Me.btnHOL.UseVisualStyleBackColor = True
        '
        'btnPOR
        '
        Me.btnPOR.BackgroundImage = CType(resources.GetObject("btnPOR.BackgroundImage"), System.Drawing.Image)
        Me.btnPOR.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnPOR.FlatAppearance.BorderSize = 0
        Me.btnPOR.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPOR.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnPOR.Location = New System.Drawing.Point(55, 32)
        Me.btnPOR.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPOR.Name = "btnPOR"
        Me.btnPOR.Size = New System.Drawing.Size(52, 30)
        Me.btnPOR.TabIndex = 41
        Me.btnPOR.UseVisualStyleBackColor = True
        '
        'btnFRA
        '
        Me.btnFRA.BackgroundImage = CType(resources.GetObject("btnFRA.BackgroundImage"), System.Drawing.Image)
        Me.btnFRA.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnFRA.FlatAppearance.BorderSize = 0
        Me.btnFRA.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnFRA.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnFRA.Location = New System.Drawing.Point(3, 32)
        Me.btnFRA.Margin = New System.Windows.Forms.Padding(0)
        Me.btnFRA.Name = "btnFRA"
        Me.btnFRA.Size = New System.Drawing.Size(52, 30)
        Me.btnFRA.TabIndex = 40
        Me.btnFRA.UseVisualStyleBackColor = True
        '
        'btnGER
        '
        Me.btnGER.BackgroundImage = CType(resources.GetObject("btnGER.BackgroundImage"), System.Drawing.Image)
        Me.btnGER.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnGER.FlatAppearance.BorderSize = 0
        Me.btnGER.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnGER.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnGER.Location = New System.Drawing.Point(159, 2)
        Me.btnGER.Margin = New System.Windows.Forms.Padding(0)
        Me.btnGER.Name = "btnGER"
        Me.btnGER.Size = New System.Drawing.Size(52, 30)
        Me.btnGER.TabIndex = 39
        Me.btnGER.UseVisualStyleBackColor = True
        '
        'btnSPA
        '
        Me.btnSPA.BackgroundImage = CType(resources.GetObject("btnSPA.BackgroundImage"), System.Drawing.Image)
        Me.btnSPA.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSPA.FlatAppearance.BorderSize = 0
        Me.btnSPA.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSPA.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnSPA.Location = New System.Drawing.Point(107, 2)
        Me.btnSPA.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSPA.Name = "btnSPA"
        Me.btnSPA.Size = New System.Drawing.Size(52, 30)
        Me.btnSPA.TabIndex = 38
        Me.btnSPA.UseVisualStyleBackColor = True
        '
        'btnENG
        '
        Me.btnENG.BackgroundImage = CType(resources.GetObject("btnENG.BackgroundImage"), System.Drawing.Image)
        Me.btnENG.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnENG.FlatAppearance.BorderSize = 0
        Me.btnENG.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnENG.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnENG.Location = New System.Drawing.Point(55, 2)
        Me.btnENG.Margin = New System.Windows.Forms.Padding(0)
        Me.btnENG.Name = "btnENG"
        Me.btnENG.Size = New System.Drawing.Size(52, 30)
        Me.btnENG.TabIndex = 37
        Me.btnENG.UseVisualStyleBackColor = True
        '
        'btnITA
        '
        Me.btnITA.BackgroundImage = CType(resources.GetObject("btnITA.BackgroundImage"), System.Drawing.Image)
        Me.btnITA.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnITA.FlatAppearance.BorderSize = 0
        Me.btnITA.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnITA.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnITA.Location = New System.Drawing.Point(3, 2)
        Me.btnITA.Margin = New System.Windows.Forms.Padding(0)
        Me.btnITA.Name = "btnITA"
        Me.btnITA.Size = New System.Drawing.Size(52, 30)
        Me.btnITA.TabIndex = 36
        Me.btnITA.UseVisualStyleBackColor = True
        '
        'searcher
        '
        Me.searcher.ButtonsBackColor = System.Drawing.Color.ForestGreen
        Me.searcher.ButtonsForeColor = System.Drawing.Color.White
        Me.searcher.CanLooseData = False
        Me.searcher.ItemFoundIndex = 0
        Me.searcher.Location = New System.Drawing.Point(12, 10)
        Me.searcher.Name = "searcher"
        Me.searcher.OtherItemFound = False
        Me.searcher.SearchingList = Nothing
        Me.searcher.Size = New System.Drawing.Size(216, 22)
        Me.searcher.TabIndex = 36
        Me.searcher.Visible = False
        '
        'lblSearch
        '
        Me.lblSearch.BackColor = System.Drawing.Color.Transparent
        Me.lblSearch.FlashingInterval = 250
        Me.lblSearch.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearch.ForeColor = System.Drawing.Color.DarkOrange
        Me.lblSearch.HoverBackcolor = System.Drawing.Color.Transparent
        Me.lblSearch.HoverForeColor = System.Drawing.Color.Wheat
        Me.lblSearch.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblSearch.IsFlashingEnabled = False
        Me.lblSearch.IsMouseActive = True
        Me.lblSearch.Location = New System.Drawing.Point(13, 12)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.ShadowColor = System.Drawing.Color.Black
        Me.lblSearch.ShadowOffsets = New System.Drawing.Point(3, 3)
        Me.lblSearch.Size = New System.Drawing.Size(204, 24)
        Me.lblSearch.TabIndex = 1
        Me.lblSearch.Text = "Search Team"
        '
        'i68TeamSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.mainbox)
        Me.Name = "i68TeamSelector"
        Me.Size = New System.Drawing.Size(240, 420)
        Me.mainbox.ResumeLayout(False)
        Me.pnlButtons1.ResumeLayout(False)
        Me.pnlButtons0.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mainbox As syvoNia.i68BevelBox
    Public WithEvents teamBox As System.Windows.Forms.ListBox
    Public WithEvents lblSearch As syvoNia.i68ShadowLabel
    Public WithEvents lblResetFilters As syvoNia.i68ShadowLabel
    Public WithEvents lblTeamID As syvoNia.i68ShadowLabel
    Public WithEvents searcher As syvoNia.i68SearchControl
    Friend WithEvents tbButtons As syvoNia.i68TrackBar
    Friend WithEvents cbLevels As System.Windows.Forms.ComboBox
    Friend WithEvents pnlButtons0 As System.Windows.Forms.Panel
    Friend WithEvents btnTUR As System.Windows.Forms.Button
    Friend WithEvents btnSWI As System.Windows.Forms.Button
    Friend WithEvents btnBEL As System.Windows.Forms.Button
    Friend WithEvents btnAUT As System.Windows.Forms.Button
    Friend WithEvents btnRUS As System.Windows.Forms.Button
    Friend WithEvents btnHOL As System.Windows.Forms.Button
    Friend WithEvents btnPOR As System.Windows.Forms.Button
    Friend WithEvents btnFRA As System.Windows.Forms.Button
    Friend WithEvents btnGER As System.Windows.Forms.Button
    Friend WithEvents btnSPA As System.Windows.Forms.Button
    Friend WithEvents btnENG As System.Windows.Forms.Button
    Friend WithEvents btnITA As System.Windows.Forms.Button
    Friend WithEvents pnlButtons1 As System.Windows.Forms.Panel
    Friend WithEvents btnBRA As System.Windows.Forms.Button
    Friend WithEvents btnARG As System.Windows.Forms.Button
    Friend WithEvents btnURU As System.Windows.Forms.Button
    Friend WithEvents btnCHI As System.Windows.Forms.Button

End Class
