<Collection("program window")>
Public Class StartupTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseProgram()
    End Sub

    <Fact>
    Public Sub StartShowsTilesOfDetectedApplicationsScannedByTheFirstScan()
        Dim logs = HomeFolder("present-logs")
        File.WriteAllText(Path.Combine(logs, "a.log"), "12345")
        FreshStart("Present" & vbLf & "DETECT=%HOME%\present-logs" & vbLf & "FS|%HOME%\present-logs|*.log|",
                   "Absent" & vbLf & "DETECT=%HOME%\absent-app" & vbLf & "FS|%HOME%\absent-app|*.log|")
        Dim form = StartProgram()
        Assert.Equal({"Present"}, WIPE.dbFilesH.Keys.Cast(Of String).ToArray())
        Assert.NotNull(form.WList.Controls("Present,logobig"))
        Assert.Null(form.WList.Controls("Absent,logobig"))
        Assert.Equal(WIPE.CHKStatuses.A_DoneReady, WIPE.dbCheckboxSTATUS("Present-1"))
        Assert.Equal(5L, CLng(WIPE.dbFilesBYTES("Present")))
        Assert.Equal(WIPE.giveCoolNumber(False, 5), form.WList.Controls("Present,gengar").Text)
        Assert.True(UF.prefsGet_Long("Settings", "FirstUseUNIX", 0) > 0)
        Assert.True(form.Panel6_SIMPLE_MODE.Visible)
        Assert.False(form.Panel1_SPLASH_SCREEN.Visible)
    End Sub

    <Fact>
    Public Sub AlwaysStartAdvancedOpensTheTilesAndTheScreenButtonsMoveBetweenPanels()
        FreshStart("Home" & vbLf & "DETECT=%HOME%" & vbLf & "FS|%HOME%\nothing-here|*.log|")
        UF.prefsSave("Settings", "AlwaysStartInAdvancedMode", "Y")
        Dim form = StartProgram()
        Assert.True(form.Panel2_ADVANCED_MODE.Visible)
        Click(form.Button9)
        Assert.True(form.Panel6_SIMPLE_MODE.Visible)
        Assert.False(form.Panel2_ADVANCED_MODE.Visible)
        Click(form.Button8)
        Assert.True(form.Panel5_SETTINGS.Visible)
        Click(form.Button7)
        Assert.True(form.Panel2_ADVANCED_MODE.Visible)
        form.CheckBox10.Checked = False
        Assert.Equal("", UF.prefsGet_String("Settings", "AlwaysStartInAdvancedMode", ""))
        Assert.False(form.CheckBox2.Checked)
    End Sub

    <Fact>
    Public Sub NewApplicationsAreReportedOnce()
        FreshStart("Home" & vbLf & "DETECT=%HOME%" & vbLf & "FS|%HOME%|*.log|")
        WIPE.WIPE_detectSupportedApps(Nothing)
        WritePlugin("Later" & vbLf & "DETECT=%HOME%" & vbLf & "FS|%HOME%|*.txt|")
        Using newApplicationMessage As New MessageAnswerer(DialogResult.OK)
            WIPE.WIPE_detectSupportedApps(Nothing)
            Assert.Equal(1, newApplicationMessage.Answered)
            WIPE.WIPE_detectSupportedApps(Nothing)
            Assert.Equal(1, newApplicationMessage.Answered)
        End Using
        Assert.Equal("<Home><Later>", UF.prefsGet_String("Settings", "FoundAppTitles", ""))
    End Sub

    <Fact>
    Public Sub UnchangedFingerprintReadsTheCachedListOfFoundApplications()
        FreshStart("Home" & vbLf & "DETECT=%HOME%" & vbLf & "FS|%HOME%|*.log|")
        WIPE.WIPE_detectSupportedApps(Nothing)
        Dim cached As String = File.ReadAllLines(UF.Path_AppData & "\found_apps.paths").Single()
        Assert.EndsWith("Home.crypto", cached)
        ' A cached path not ending in .crypto is read as plain text: its content proves the cache was used.
        Dim plain As String = Path.Combine(UF.Path_AppData, "home-plain.txt")
        File.WriteAllLines(plain, {"Home", "DETECT=%HOME%", "FS|%HOME%|*.cached|"})
        File.WriteAllLines(UF.Path_AppData & "\found_apps.paths", {plain})
        WIPE.WIPE_detectSupportedApps(Nothing)
        Assert.Equal("FS|%HOME%|*.cached|", CType(WIPE.dbFiles_CONTENT("Home"), String())(2))
        ' A changed fingerprint (here: one cleared as the settings do) scans the plugins folder again.
        UF.prefsSave("Settings", "APPS-FINGERPRINT", "")
        WIPE.WIPE_detectSupportedApps(Nothing)
        Assert.Equal("FS|%HOME%|*.log|", CType(WIPE.dbFiles_CONTENT("Home"), String())(2))
    End Sub

    <Fact>
    Public Sub TileImagesAreCachedInTheirFolderOnlyAndTheResetLinkEmptiesIt()
        FreshStart("Home" & vbLf & "DETECT=%HOME%" & vbLf & "FS|%HOME%\nothing-here|*.log|")
        Dim form = StartProgram()
        Dim cached = Directory.GetFiles(WIPE.path2cachedImages)
        Assert.Contains(cached, Function(f) f.EndsWith("x70x70-defLogo100.png"))
        Assert.All(cached, Sub(f) Drawing.Image.FromStream(New MemoryStream(File.ReadAllBytes(f))).Dispose())
        ' GDI+ given a backslash path writes one file named "tmp\Wipe\CachedImages\..." beside the temporary folder.
        Assert.Empty(Directory.GetFiles(Path.GetDirectoryName(Path.GetTempPath().TrimEnd("/"c)), "*CachedImages*"))
        TakeStubLog()
        Using resetDone As New MessageAnswerer(DialogResult.OK)
            Click(form.LinkLabel5)
        End Using
        Assert.Empty(Directory.GetFiles(WIPE.path2cachedImages))
        Assert.Equal("relaunch " & vbLf, TakeStubLog())
    End Sub

    <Fact>
    Public Sub HelpLinksOpenTheirArticleInTheBrowser()
        FreshStart("Home" & vbLf & "DETECT=%HOME%" & vbLf & "FS|%HOME%\nothing-here|*.log|")
        Dim form = StartProgram()
        TakeStubLog()
        Click(form.LinkLabel15)
        Assert.Equal("xdg-open http://localhost/help/article-33" & vbLf, TakeStubLog())
    End Sub
End Class
