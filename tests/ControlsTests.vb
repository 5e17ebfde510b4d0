''' <summary>
''' syvoNia's forms and controls as a program hosts them (a display is needed).
''' </summary>
Public Class ControlsTests

    ''' <summary>
    ''' Showing the control in a real form gives it a handle and a parent, so Visible, layout and
    ''' events behave as they would in a program.
    ''' </summary>
    Private Shared Function Host(c As Control) As Form
        Dim f As New Form With {.Size = New Size(700, 500)}
        f.Controls.Add(c)
        f.Show()
        Return f
    End Function

    Private Shared Function Find(Of T As Control)(owner As Control, name As String) As T
        ' Searches all descendants by Name and takes the first hit. A name that is not present
        ' makes the (0) index throw.
        Return CType(owner.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Sub Raise(c As Control, method As String, e As EventArgs)
        ' The OnXxx methods of Control are protected, so reflection is the only way a test can
        ' raise them directly.
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>
    ''' Handles this thread's messages for a while, as a program's window does.
    ''' </summary>
    Private Shared Sub Pump(ByVal Milliseconds As Integer)
        ' The loop runs by wall-clock time. DoEvents lets Windows Forms timers on this thread
        ' fire, and the short sleep keeps the loop from spinning a core.
        Dim until As Date = Date.Now.AddMilliseconds(Milliseconds)
        While Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Private Shared Function Teams() As List(Of FifaTeam)
        ' IDs 1–3 sit at list positions 0–2, which the index assertions in
        ' TheNoneRowShiftsTeamRowsByOne rely on.
        Return New List(Of FifaTeam) From {New FifaTeam With {.ID = 1, .MainName = "Aurora FC"},
            New FifaTeam With {.ID = 2, .MainName = "Borgo United"}, New FifaTeam With {.ID = 3, .MainName = "Castel Rovere"}}
    End Function

    <Fact>
    Public Sub FullFormButtonsFollowStatusAndUnsavedChanges()
        Dim f As New i68FifaFullForm
        i68FifaForm.Manager.DatabaseIsOpen = True
        f.IsDatabaseChanged = True
        f.CurrentStatus = i68FifaForm.FormStatusModes.Reading
        ' In Reading status all four buttons are off, even with an open database and unsaved
        ' changes.
        Assert.False(f.btnGo.Enabled Or f.btnCommand.Enabled Or f.btnDBUpdate.Enabled Or f.btnDBCancel.Enabled)
        f.CurrentStatus = i68FifaForm.FormStatusModes.Waiting
        Assert.True(f.btnGo.Enabled And f.btnCommand.Enabled And f.btnDBUpdate.Enabled And f.btnDBCancel.Enabled)
        f.IsWorkCompleted = True
        f.IsDatabaseChanged = False
        ' With the work completed and nothing left to save, only the command button stays enabled.
        f.SetControls()
        Assert.False(f.btnGo.Enabled Or f.btnDBUpdate.Enabled Or f.btnDBCancel.Enabled)
        Assert.True(f.btnCommand.Enabled)
        ' The manager is shared, so the open flag is reset for the tests that follow.
        i68FifaForm.Manager.DatabaseIsOpen = False
    End Sub

    <Fact>
    Public Sub TeamSelectorSelectsTeamsAndRaisesTheFlagFilters()
        Dim sel As New i68TeamSelector
        Dim form As Form = Host(sel)
        sel.TeamList = Teams()
        Dim changed As New List(Of String), countries As New List(Of Integer), cleared As Integer
        AddHandler sel.SelectedTeamChanged, Sub(s) changed.Add(sel.SelectedTeam.MainName)
        AddHandler sel.CountryFilterChanged, Sub(s) countries.Add(sel.SelectedCountry.ID)
        AddHandler sel.FiltersCleared, Sub(s, e) cleared += 1
        sel.SelectTeam(3)
        sel.SelectTeam("Borgo United")
        sel.IsOnlyEAMode = True
        Find(Of Button)(sel, "btnITA").PerformClick()
        ' Two clicks on the same flag record Italy only once in countries.
        Find(Of Button)(sel, "btnITA").PerformClick()
        Find(Of TrackBar)(sel, "tbButtons").Value = 1
        ' Moving the track bar to 1 hides the first panel of flag buttons.
        Assert.False(Find(Of Panel)(sel, "pnlButtons0").Visible)
        ' The ARG click records nothing, while BRA records Brazil.
        Find(Of Button)(sel, "btnARG").PerformClick()
        Find(Of Button)(sel, "btnBRA").PerformClick()
        Raise(sel.lblResetFilters, "OnClick", EventArgs.Empty)
        ' Two resets raise FiltersCleared only once.
        Raise(sel.lblResetFilters, "OnClick", EventArgs.Empty)

        Assert.Equal({"Castel Rovere", "Borgo United"}, changed)
        Assert.Equal({CInt(i68TeamSelector.Nations.Italy), CInt(i68TeamSelector.Nations.Brazil)}, countries)
        Assert.Equal(1, cleared)
        Assert.Equal("Selected Team ID: 2", sel.lblTeamID.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub TeamSelectorTakesItsTextsAndToolTipsFromTheLanguageFile()
        Dim lng As String = Path.GetTempFileName()
        File.WriteAllLines(lng, {"[Controls]", "SearcherButton1=CHIUDI", "TeamSelectorLabel3=Azzera filtri",
                                 "[ToolTips]", "TeamSelectorSearchControl=Cerca una squadra."})
        Dim sel As New i68TeamSelector
        Dim tip As New ToolTip
        sel.LanguageReader.FileName = lng
        sel.SetControlsDescriptions()
        sel.SetToolTips(tip)
        Assert.Equal("CHIUDI", sel.searcher.closebutton.Text)
        Assert.Equal("Azzera filtri", sel.lblResetFilters.Text)
        Assert.Equal("Search Team", sel.lblSearch.Text)
        Assert.Equal("Cerca una squadra.", tip.GetToolTip(sel.lblSearch))
        Assert.Equal("Resets filters and shows all the teams.", tip.GetToolTip(sel.lblResetFilters))
        File.Delete(lng)
    End Sub

    <Fact>
    Public Sub SearchControlFindsNextAndCloses()
        Dim list As New ListBox
        Dim searcher As New i68SearchControl With {.SearchingList = list}
        Dim form As Form = Host(searcher)
        form.Controls.Add(list)
        list.Items.AddRange({"Aurora FC", "Borgo United", "Castel Rovere", "Real Borgo"})
        ' "borgo" matches case-insensitively at index 1 first. "Real Borgo" at index 3 also
        ' matches, so the button offers NEXT.
        searcher.Text = "borgo"
        Assert.Equal(1, list.SelectedIndex)
        Assert.Equal("NEXT", searcher.closebutton.Text)
        searcher.closebutton.PerformClick()
        ' After the last match there is nothing further, so the button turns back into CLOSE.
        Assert.Equal(3, list.SelectedIndex)
        Assert.Equal("CLOSE", searcher.closebutton.Text)
        searcher.Text = ""
        ' Emptying the text shows the error button. Clicking it and then close hides the whole
        ' control.
        Assert.True(searcher.errorbutton.Visible)
        searcher.errorbutton.PerformClick()
        searcher.closebutton.PerformClick()
        Assert.False(searcher.Visible)
        form.Close()
    End Sub

    <Fact>
    Public Sub MsgBoxShowsTheStyleButtonsAndReturnsThePressedOne()
        ' Collects button captions in control order, so the last element is the last button of the
        ' style.
        Dim texts = Function(d As i68MsgBox) d.Controls.OfType(Of i68BevelButton).Select(Function(b) b.Text).ToArray()
        Assert.Equal({"Ok"}, texts(New i68MsgBox(i68MsgBox.DialogStyle.Alert, "t", "m")))
        Assert.Equal({"Yes", "No"}, texts(New i68MsgBox(i68MsgBox.DialogStyle.ConflictYN, "t", "m")))
        Assert.Equal({"Ok", "Cancel"}, texts(New i68MsgBox(i68MsgBox.DialogStyle.GenericInput, "t", "m")))
        Dim title As String = Nothing
        ' ShowDialog blocks but runs its own message loop, so this Windows Forms timer still ticks
        ' inside it. The timer stops itself, reads the title label and presses the last button.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each d As i68MsgBox In Application.OpenForms.OfType(Of i68MsgBox).ToList()
                                   t.Stop()
                                   title = d.Controls.OfType(Of i68ShadowLabel).First().Text
                                   d.Controls.OfType(Of i68BevelButton).Last().PerformClick()
                               Next
                           End Sub
        t.Start()
        Dim result As DialogResult = New i68MsgBox(i68MsgBox.DialogStyle.QuestionYNC, "t", "m").ShowDialog()
        ' For QuestionYNC the last button returns Cancel.
        Assert.Equal(DialogResult.Cancel, result)
        t.Start()
        ' The timer restarts so it can close the dialog that message 14 opens; that dialog's last
        ' button returns OK.
        Assert.Equal(DialogResult.OK, i68FifaForm.Manager.ShowAlertMessage(14, ""))
        Assert.Equal("Quit command received.", title)
    End Sub

    <Fact>
    Public Sub InfoFormCoversTheFormWithTheFileAndClosesOnEscape()
        Dim owner As New Form With {.Size = New Size(500, 300)}
        owner.Show()
        Dim fileName As String = Path.GetTempFileName()
        File.WriteAllText(fileName, "Line one")
        Dim info As New i68InfoForm With {.InfoMode = i68InfoForm.InfoModes.Text, .FileName = fileName}
        info.Show(owner)
        Assert.True(info.Visible)
        ' The info form takes its owner's size, 500×300 here.
        Assert.Equal(owner.Size, info.Size)
        Assert.Equal("Line one", Find(Of RichTextBox)(info, "textbox").Text.Trim())
        Raise(info, "OnKeyDown", New KeyEventArgs(Keys.Escape))
        ' Escape disposes the form rather than only hiding it.
        Assert.True(info.IsDisposed)
        owner.Close()
        File.Delete(fileName)
    End Sub

    <Fact>
    Public Sub BarButtonsAndBordersDoWhatTheirCallersSet()
        Dim bar As New i68BevelBar
        Dim logs As Integer
        AddHandler bar.LogButtonClick, Sub(s, e) logs += 1
        Dim form As Form = Host(bar)
        ' The bar steps from its floor to its cap, and only on the thread that made it.
        Dim ui As Integer = Threading.Thread.CurrentThread.ManagedThreadId
        Dim painters As New HashSet(Of Integer)
        AddHandler Find(Of ProgressBar)(bar, "bar").Invalidated, Sub() painters.Add(Threading.Thread.CurrentThread.ManagedThreadId)
        bar.StepMaximum = 40
        bar.StepMinimum = 20
        ' With the floor at 20 and the cap at 40, the value climbs within 1.5 seconds of pumped
        ' messages and stops at 40.
        bar.EnableAutoIncrement()
        Pump(1500)
        Assert.Equal(40, bar.Value)
        Assert.Equal({ui}, painters)
        bar.DisableAutoIncrement()
        ' Stopping the climb also resets the value to 0 and StepMaximum to 100.
        Assert.Equal(0, bar.Value)
        Assert.Equal(100, bar.StepMaximum)
        Find(Of i68BevelButton)(bar, "button").PerformClick()
        Assert.Equal(1, logs)

        ' A flashing label is toggled on the thread that made it and stays shown once stopped.
        Dim label As New i68ActiveLabel With {.FlashingInterval = 50}
        form.Controls.Add(label)
        Dim togglers As New List(Of Integer)
        AddHandler label.VisibleChanged, Sub() togglers.Add(Threading.Thread.CurrentThread.ManagedThreadId)
        ' At 50 ms per toggle, half a second of pumping gives several VisibleChanged events, all
        ' on the test thread.
        label.EnableFlashing()
        Pump(500)
        label.DisableFlashing()
        Pump(200)
        Assert.True(label.Visible)
        Assert.NotEmpty(togglers)
        Assert.All(togglers, Sub(id) Assert.Equal(ui, id))

        Dim button As New i68BevelButton With {.BackColor = Color.SlateGray, .HoverColor = Color.Goldenrod}
        form.Controls.Add(button)
        Raise(button, "OnMouseEnter", EventArgs.Empty)
        Assert.Equal(Color.Goldenrod, button.BackColor)
        ' Disable drops the hover colour back to the BackColor set at construction and turns the
        ' button off.
        button.Disable()
        Assert.Equal(Color.SlateGray, button.BackColor)
        Assert.False(button.Enabled)

        Dim box As New i68TextBox
        form.Controls.Add(box)
        ' FixedBold and FixedEnlarged both leave the native border at None, while Fixed3D passes
        ' straight through.
        box.BorderMode = i68TextBox.BorderStyles.FixedBold
        Assert.Equal(BorderStyle.None, box.BorderStyle)
        box.BorderMode = i68TextBox.BorderStyles.Fixed3D
        Assert.Equal(BorderStyle.Fixed3D, box.BorderStyle)
        box.BorderMode = i68TextBox.BorderStyles.FixedEnlarged
        Assert.Equal(BorderStyle.None, box.BorderStyle)
        ' Windows sends WM_ENABLE (10) at each change of Enabled: the text colour comes back.
        box.ForeColor = Color.Red
        box.DisabledColorMode = i68TextBox.DisabledModeColor.CurrentDisabledColor
        For Each enabled As Boolean In {False, True}
            box.Enabled = enabled
            ' In VB, CInt(True) is -1, so the wParam becomes 1 when enabled and 0 when disabled.
            ' WndProc is protected, hence the reflection call.
            GetType(i68TextBox).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {Message.Create(box.Handle, 10, New IntPtr(CInt(enabled) * -1), IntPtr.Zero)})
        Next
        Assert.Equal(Color.Red, box.ForeColor)
        form.Close()
    End Sub

    <Fact>
    Public Sub SearchRunsFromTheStartOrPastTheSelectionIgnoringCase()
        Dim list As New ListBox
        Dim searcher As New i68SearchControl With {.SearchingList = list}
        list.Items.AddRange({"Zeta", "Borgo", "Real BORGO"})
        ' A lowercase query finds "Zeta" at 0. It is the only match, so the button reads CLOSE at
        ' once.
        searcher.Text = "zeta"
        Assert.Equal(0, list.SelectedIndex)
        Assert.Equal("CLOSE", searcher.closebutton.Text)
        searcher.Text = "borgo x"
        ' A query that matches nothing keeps the previous selection but reports ItemFoundIndex -1.
        Assert.Equal(0, list.SelectedIndex)
        Assert.Equal(-1, searcher.ItemFoundIndex)
        searcher.Text = "GO"
        ' "GO" matches "Borgo" at 1 and "Real BORGO" at 2, so the first is selected and
        ' OtherItemFound is set.
        Assert.Equal(1, list.SelectedIndex)
        Assert.True(searcher.OtherItemFound)
    End Sub

    <Fact>
    Public Sub TheNoneRowShiftsTeamRowsByOne()
        For Each none As Boolean In {False, True}
            Dim sel As New i68TeamSelector With {.TeamNoneAllowed = none}
            sel.TeamList = Teams()
            Dim offset As Integer = If(none, 1, 0)
            ' Allowing none adds one row, the "None" team, at index 0, which shifts each team's
            ' index by one.
            Assert.Equal(3 + offset, sel.teamBox.Items.Count)
            sel.SelectTeam(2)
            Assert.Equal(1 + offset, sel.teamBox.SelectedIndex)
            Assert.Equal("Borgo United", sel.SelectedTeam.MainName)
            sel.SelectTeam("Castel Rovere")
            Assert.Equal(2 + offset, sel.teamBox.SelectedIndex)
            sel.SelectTeam(9)
            ' ID 9 has no row. Without the none row the selection becomes -1 and SelectedTeam
            ' stays Castel Rovere; with it, index 0 selects "None".
            Assert.Equal(offset - 1, sel.teamBox.SelectedIndex)
            Assert.Equal(If(none, "None", "Castel Rovere"), sel.SelectedTeam.MainName)
        Next
    End Sub

    <Fact>
    Public Sub BarValueStaysWithinMinimumMaximumAndStepLimits()
        Dim bar As New i68BevelBar
        bar.Value = -5
        ' Values below 0 or above 100 are clamped: -5 gives 0 and 150 gives 100.
        Assert.Equal(0, bar.Value)
        bar.Value = 150
        Assert.Equal(100, bar.Value)
        bar.StepMaximum = 60
        bar.Value = 80
        ' A lower StepMaximum caps the value too: 80 becomes 60.
        Assert.Equal(60, bar.Value)
        bar.Value = 10
        bar.StepMinimum = 30
        ' Raising StepMinimum above the current value lifts it: 10 becomes 30.
        Assert.Equal(30, bar.Value)
        bar.SetDefaults()
        ' SetDefaults brings the value back to 0 and the cap back to 100.
        Assert.Equal(0, bar.Value)
        Assert.Equal(100, bar.StepMaximum)
    End Sub

End Class
