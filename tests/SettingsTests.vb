<Collection("program window")>
Public Class SettingsTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseProgram()
    End Sub

    Public Sub New()
        FreshStart("Home" & vbLf & "DETECT=%HOME%" & vbLf & "FS|%HOME%\home-logs|*.log|",
                   "User items" & vbLf & "DETECT=CHECK_CUSTOM_ITEMS_FILE" & vbLf & "ADDFILE=custom_items.txt",
                   "Alpha" & vbLf & "DETECT=%HOME%" & vbLf & "FS|%HOME%\alpha|*.log|")
    End Sub

    Private Function OpenSettings() As WIPEform
        Dim form = StartProgram()
        Click(form.Button1)
        Assert.True(form.Panel5_SETTINGS.Visible)
        TakeStubLog()
        Return form
    End Function

    ''' <summary>Apply: saves, and the relaunched program (here: a new window) loads what was saved.</summary>
    Private Function ApplyAndRestart(form As WIPEform) As WIPEform
        Click(form.Button6)
        Assert.Equal("relaunch " & vbLf, TakeStubLog())
        Assert.True(form.IsDisposed)
        CloseProgram()
        Return StartProgram()
    End Function

    <Fact>
    Public Sub ApplySavesTheSettingsAndTheRestartedProgramUsesThem()
        Dim form = OpenSettings()
        form.CheckBox6.Checked = True
        form.CheckBox16.Checked = False
        form.NumericUpDown3.Value = 21
        form = ApplyAndRestart(form)
        Assert.Equal("Y", UF.prefsGet_String("Settings", "DontShowQuoteOfTheDay", ""))
        Assert.Equal("N", UF.prefsGet_String("Settings", "ShowTotalInShortFormat", ""))
        Assert.True(WIPE.PS_DONTSHOWQUOTEOFTHEDAY)
        Assert.False(WIPE.PS_SHOWTOTALINSHORTFORMAT)
        Assert.Equal(21, WIPE.PS_DAYSTILLGRAY)
        Assert.Null(form.WList.Controls("bottomQOD"))
        Assert.Equal("", form.quoteOfTheDay1.Text)
    End Sub

    <Fact>
    Public Sub ProOptionTickedByTheUserIsUndoneAndThePurchaseOfferStarts()
        Dim form = OpenSettings()
        form.CheckBox19.Checked = True
        Assert.False(form.CheckBox19.Checked)
        Assert.Equal("relaunch uf_form_offerpro" & vbLf, TakeStubLog())
        Click(form.Button6)
        Assert.Equal("", UF.prefsGet_String("Settings", "AutoCloseRunningApps", ""))
    End Sub

    <Fact>
    Public Sub UserItemAddedOnItsTabBecomesARowOfUserItems()
        Dim logs = HomeFolder("my-logs")
        File.WriteAllText(Path.Combine(logs, "a.log"), "abc")
        Dim form = OpenSettings()
        form.TextBox3.Text = logs
        form.TextBox4.Text = "*.log"
        form.CheckBox25.Checked = True
        Click(form.Button17)
        Assert.Equal(1, form.ListView1.Items.Count)
        Using newApplicationMessage As New MessageAnswerer(DialogResult.OK)
            form = ApplyAndRestart(form)
            Assert.Equal(1, newApplicationMessage.Answered)
        End Using
        Assert.Equal("FS|" & logs & "|*.log|,DIVE", WIPE.dbCheckboxPREFS("User items-1")("ACTION"))
        Assert.Equal(3L, CLng(WIPE.dbFilesBYTES("User items")))
        Click(form.Button1)
        form.TabControl1.SelectedTab = form.TabPage7_UserItems
        form.ListView1.Items(0).Selected = True
        Using areYouSure As New MessageAnswerer(DialogResult.Yes)
            Click(form.Button16)
            Assert.Equal(1, areYouSure.Answered)
        End Using
        Assert.False(File.Exists(UF.Path_AppData & "\custom_items.txt"))
    End Sub

    <Fact>
    Public Sub ExclusionWordKeepsMatchingFilesFromBeingDeleted()
        Dim kept = Path.Combine(HomeFolder("home-logs"), "keepme.log")
        Dim removed = Path.Combine(HomeFolder("home-logs"), "other.log")
        File.WriteAllText(kept, "1") : File.WriteAllText(removed, "2")
        Dim form = OpenSettings()
        form.ListBox2.Items.Add("keepme")
        form = ApplyAndRestart(form)
        Assert.Equal({"keepme"}, File.ReadAllLines(UF.Path_AppData & "\exclude-list.txt"))
        Click(form.Button10)
        WaitForQueue(Function() form.Panel9_DONE.Visible)
        Assert.True(File.Exists(kept))
        Assert.False(File.Exists(removed))
    End Sub

    <Fact>
    Public Sub SortingPutsTheApplicationsInTheSavedOrder()
        UF.prefsSave("Settings", "SortMyWay", "Y")
        Dim form = OpenSettings()
        Assert.Equal({"Alpha", "Home"}, form.ListBox4.Items.Cast(Of String).ToArray())
        form.ListBox4.SelectedIndex = 1
        Click(form.Button18)
        form = ApplyAndRestart(form)
        Assert.Equal({"Home", "Alpha"}, WIPE.dbFilesA.Select(Function(line) line.Split("|")(1)))
    End Sub

    <Fact>
    Public Sub RowsUnusedForLongAreOfferedForDeselectionAndSelectedBackOnRequest()
        Dim longAgo As Long = UF.GetUnixTimeNOW() - 100 * 86400L
        File.WriteAllText(UF.Path_AppData & "\StatsDates.txt", "Alpha-" & UF.GetMD5string("FS|%HOME%\alpha|*.log|") & "|" & longAgo & vbLf)
        Dim pressDeselect As New Timer With {.Interval = 250, .Enabled = True}
        AddHandler pressDeselect.Tick, Sub()
                                           For Each dialog In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Name = "app-title").ToArray()
                                               CType(dialog.Controls("area-button2"), Button).PerformClick()
                                           Next
                                       End Sub
        Dim form = OpenSettings()
        pressDeselect.Dispose()
        Assert.Equal("0", UF.prefsGet_String("Checkboxes", "Alpha-1", ""))
        Assert.True(UF.prefsGet_Long("AutoDeselectedOn", "Alpha-1", 0) > 0)
        Using selectedBackMessage As New MessageAnswerer(DialogResult.OK)
            Click(form.LinkLabel10)
            Assert.Equal(1, selectedBackMessage.Answered)
        End Using
        Assert.Equal("relaunch " & vbLf, TakeStubLog())
        Assert.Equal("1", UF.prefsGet_String("Checkboxes", "Alpha-1", ""))
        Assert.Equal(0L, UF.prefsGet_Long("AutoDeselectedOn", "Alpha-1", 0))
    End Sub

    <Fact>
    Public Sub HiddenApplicationIsShownAgainWhenUnhidden()
        UF.prefsSave("Settings", "HiddenAppsByUser", "|Alpha|")
        Dim form = OpenSettings()
        Assert.False(WIPE.dbFilesH.ContainsKey("Alpha"))
        form.ListBox1.SelectedIndex = 0
        Click(form.Button12)
        Using newApplicationMessage As New MessageAnswerer(DialogResult.OK)
            form = ApplyAndRestart(form)
            Assert.Equal(1, newApplicationMessage.Answered)
        End Using
        Assert.Equal("", UF.prefsGet_String("Settings", "HiddenAppsByUser", ""))
        Assert.True(WIPE.dbFilesH.ContainsKey("Alpha"))
    End Sub
End Class
