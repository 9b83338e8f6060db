<Collection("program window")>
Public Class CleaningTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseProgram()
    End Sub

    ''' <summary>Starts the program with one application "Sample" made of the given lines; its first scan has run.</summary>
    Private Function StartWithSample(ParamArray lines() As String) As WIPEform
        FreshStart("Sample" & vbLf & "DETECT=%HOME%" & vbLf & String.Join(vbLf, lines))
        UF.prefsSave("Settings", "AutoExcludeStarted", UF.GetUnixTimeNOW())
        Return StartProgram()
    End Function

    ''' <summary>The simple screen's Delete: every checked row is deleted, then the done panel shows.</summary>
    Private Sub DeleteEverything(form As WIPEform)
        Click(form.Button10)
        WaitForQueue(Function() form.Panel9_DONE.Visible)
        Assert.True(form.Panel9_DONE.Visible)
    End Sub

    <Fact>
    Public Sub FilesAreCountedThenDeletedByMaskDiveAndExclusionsAndTheDonePanelShowsTheFigures()
        Dim kept = {WriteFile("fs-app/notes.txt", 1), WriteFile("fs-app/sub/skipme.log", 2), WriteFile("fs-app/auto.log", 4)}
        Dim deleted = {WriteFile("fs-app/a.log", 5), WriteFile("fs-app/sub/b.log", 3), WriteFile("fs-top/x/y.bin", 7)}
        Dim form = StartWithSample("EXCLUDE=skipme", "FS|%HOME%\fs-app|*.log|DIVE", "FS|%HOME%\fs-top|*|DIVE,DELTOP")
        File.WriteAllLines(WIPE.path2autoExcludeDB & "\Sample-1.txt", {"auto.log"})
        Click(form.Button22)
        WaitForQueue()
        Assert.Equal(8L, CLng(WIPE.dbCheckboxBYTES("Sample-1")))
        Assert.Contains("fs-app/a.log [5 bytes]", WIPE.dbCheckboxLOGOK("Sample-1").ToString)
        DeleteEverything(form)
        Assert.All(kept, Sub(f) Assert.True(File.Exists(f)))
        Assert.All(deleted, Sub(f) Assert.False(File.Exists(f)))
        Assert.False(Directory.Exists(Path.Combine(Environment.GetEnvironmentVariable("HOME"), "fs-top")))
        Dim total As Long = 8 + 7 + "fs-top/x".Length + "fs-top".Length + 2 * Environment.GetEnvironmentVariable("HOME").Length + 2
        Assert.Equal(WIPE.giveCoolNumber(False, total), form.Label12.Text)
        Assert.Equal("0", form.LinkLabel1.Text)
        Assert.StartsWith(WIPE.giveCoolNumber(True, total) & " (", form.Label14.Text)
        Click(form.Button14)
        Assert.True(form.Panel6_SIMPLE_MODE.Visible)
    End Sub

    <Fact>
    Public Sub RegistryValuesAndSubkeysAreDeletedBelowTheKey()
        Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\WipeTest\Recent")
            key.SetValue("doc1", "report.odt")
            key.CreateSubKey("Older").SetValue("doc2", "photo.png")
        End Using
        Dim form = StartWithSample("REG|HKCU\Software\WipeTest\Recent|*|DIVE")
        Assert.Contains("report.odt", WIPE.dbCheckboxLOGOK("Sample-1").ToString)
        DeleteEverything(form)
        Using key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\WipeTest\Recent")
            Assert.Empty(key.GetValueNames())
            Assert.Empty(key.GetSubKeyNames())
        End Using
    End Sub

    Private Sub MakeDatabase(fullPath As String, ParamArray statements() As String)
        Directory.CreateDirectory(Path.GetDirectoryName(fullPath))
        Using connection As New System.Data.SQLite.SQLiteConnection("Data Source=" & fullPath)
            connection.Open()
            For Each statement In statements
                Using command As New System.Data.SQLite.SQLiteCommand(statement, connection)
                    command.Parameters.AddWithValue("@value", "http://visited.example/")
                    command.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Private Function CountRows(fullPath As String, table As String) As Long
        Using connection As New System.Data.SQLite.SQLiteConnection("Data Source=" & fullPath)
            connection.Open()
            Using command As New System.Data.SQLite.SQLiteCommand("SELECT COUNT(*) FROM " & table, connection)
                Return CLng(command.ExecuteScalar())
            End Using
        End Using
    End Function

    ''' <summary>Whether this process still holds the file open.</summary>
    Private Function IsOpenHere(fullPath As String) As Boolean
        Dim find = Process.Start(New ProcessStartInfo("find", "/proc/" & Process.GetCurrentProcess().Id & "/fd -lname """ & fullPath & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim found As String = find.StandardOutput.ReadToEnd()
        find.WaitForExit()
        Return found.Length > 0
    End Function

    <Fact>
    Public Sub SqliteTableRowsAreListedThenDeleted()
        Dim database = Path.Combine(HomeFolder("sql-app"), "history.sqlite")
        MakeDatabase(database, "CREATE TABLE urls(id INTEGER PRIMARY KEY, url TEXT)", "INSERT INTO urls(url) VALUES (@value)", "INSERT INTO urls(url) VALUES (@value)")
        Dim withoutTable = Path.Combine(HomeFolder("sql-app"), "other.sqlite")
        MakeDatabase(withoutTable, "CREATE TABLE notes(id INTEGER PRIMARY KEY)")
        Dim form = StartWithSample("SQL|%HOME%\sql-app|*.sqlite|urls")
        Assert.Contains("http://visited.example/", WIPE.dbCheckboxLOGOK("Sample-1").ToString)
        Assert.Contains("READING SQL ERROR", WIPE.dbCheckboxLOGFAIL("Sample-1").ToString)
        Assert.False(IsOpenHere(withoutTable))
        DeleteEverything(form)
        Assert.Equal(0L, CountRows(database, "urls"))
        Assert.False(IsOpenHere(database))
    End Sub

    <Fact>
    Public Sub FirefoxPlacesAreDeletedExceptBookmarkedOnes()
        Dim database = Path.Combine(HomeFolder("ff-app/profile1"), "places.sqlite")
        MakeDatabase(database, "CREATE TABLE moz_places(id INTEGER PRIMARY KEY, url TEXT)", "CREATE TABLE moz_bookmarks(id INTEGER PRIMARY KEY, fk INTEGER)",
                     "INSERT INTO moz_places(url) VALUES (@value)", "INSERT INTO moz_places(url) VALUES (@value)",
                     "WITH RECURSIVE n(fk) AS (SELECT 2 UNION ALL SELECT fk + 1 FROM n WHERE fk < 1500) INSERT INTO moz_bookmarks(fk) SELECT fk FROM n")
        Dim form = StartWithSample("SPECIAL|X_FF|%HOME%\ff-app\*|places.sqlite")
        Assert.Contains("http://visited.example/", WIPE.dbCheckboxLOGOK("Sample-1").ToString)
        DeleteEverything(form)
        Assert.Equal(1L, CountRows(database, "moz_places WHERE id = 2"))
        Assert.Equal(1L, CountRows(database, "moz_places"))
        Assert.False(IsOpenHere(database))
    End Sub

    <Fact>
    Public Sub JsonTokenIsEmptied()
        Dim settings = Path.Combine(HomeFolder("json-app"), "prefs.json")
        File.WriteAllText(settings, "{""profile"":{""visited"":{""a.example"":1,""b.example"":2}},""name"":""me""}")
        Dim form = StartWithSample("JSON|%HOME%\json-app|*.json|profile.visited")
        Assert.Contains("a.example", WIPE.dbCheckboxLOGOK("Sample-1").ToString)
        DeleteEverything(form)
        Dim result = Newtonsoft.Json.Linq.JObject.Parse(File.ReadAllText(settings))
        Assert.Empty(result("profile")("visited"))
        Assert.Equal("me", result("name").ToString)
    End Sub

    <Fact>
    Public Sub TextLinesWithTheSubstringAreCut()
        Dim log = Path.Combine(HomeFolder("text-app"), "session.txt")
        File.WriteAllLines(log, {"start", "visited secret.example", "ok"})
        Dim form = StartWithSample("CUTTEXT|%HOME%\text-app|*.txt|secret")
        Assert.Contains("secret.example", WIPE.dbCheckboxLOGOK("Sample-1").ToString)
        DeleteEverything(form)
        Assert.Equal({"start", "ok"}, File.ReadAllLines(log))
    End Sub

    <Fact>
    Public Sub RecycleBinIsMeasuredThenEmptied()
        Dim trashed = WriteFile(".local/share/Trash/files/old.bin", 300)
        Dim form = StartWithSample("SPECIAL|X_BIN||")
        Assert.Equal(300L, CLng(WIPE.dbCheckboxBYTES("Sample-1")))
        DeleteEverything(form)
        Assert.False(File.Exists(trashed))
        Assert.True(Directory.Exists(Path.GetDirectoryName(trashed)))
    End Sub

    <Fact>
    Public Sub ClipboardIsShownThenCleared()
        Dim form = StartWithSample("SPECIAL|X_CLIPBOARD||")
        Clipboard.SetText("copied secret")
        Click(form.Button22)
        WaitForQueue()
        Assert.Contains("copied secret", WIPE.dbCheckboxLOGOK("Sample-1").ToString)
        DeleteEverything(form)
        Assert.False(Clipboard.ContainsText())
    End Sub

    <Fact>
    Public Sub IconCacheIsDeletedWithExplorerStoppedAndStartedAgain()
        Dim cache = WriteFile(".local/share/Microsoft/Windows/Explorer/IconCache.db", 50)
        Dim form = StartWithSample("SPECIAL|X_ICONCACHE||")
        Assert.Equal(50L, CLng(WIPE.dbCheckboxBYTES("Sample-1")))
        TakeStubLog()
        DeleteEverything(form)
        Assert.False(File.Exists(cache))
        Assert.Equal("taskkill /F /IM explorer.exe" & vbLf & "explorer.exe " & vbLf, TakeStubLog())
    End Sub

    <Fact>
    Public Sub ProgramRunsOnlyWhenDeleting()
        Dim marker As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "program-ran")
        Dim form = StartWithSample("SPECIAL|X_EXE|touch|" & marker)
        Assert.False(File.Exists(marker))
        DeleteEverything(form)
        Assert.True(File.Exists(marker))
    End Sub

    <Fact>
    Public Sub LockedFileEndsAsAnIssueAndIsAutoExcluded()
        Dim locked = WriteFile("locked-app/held.log", 9)
        Process.Start("chattr", "+i """ & locked & """").WaitForExit()
        Try
            Dim form = StartWithSample("FS|%HOME%\locked-app|*.log|", "CUTTEXT|%HOME%\locked-app|*.log|A")
            DeleteEverything(form)
            Assert.True(File.Exists(locked))
            Assert.Equal(WIPE.CHKStatuses.Z_Issues, WIPE.dbCheckboxSTATUS("Sample-1"))
            Assert.Equal("2", form.LinkLabel1.Text)
            Assert.Equal(WIPE.giveCoolNumber(False, WIPE.dbCheckboxSTATSbytes.Values.Cast(Of Long).Sum()), form.Label12.Text)
            Assert.EndsWith("locked-app/held.log", File.ReadAllLines(WIPE.path2autoExcludeDB & "\Sample-1.txt").Single())
            Click(form.LinkLabel1)
            Assert.True(form.Panel2_ADVANCED_MODE.Visible)
        Finally
            Process.Start("chattr", "-i """ & locked & """").WaitForExit()
        End Try
    End Sub

    ''' <summary>Starts a process named "wipesleeper", the application that CLOSE=wipesleeper names.</summary>
    Private Function StartSleeper() As Process
        Dim sleeper As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "wipesleeper")
        File.Copy("/bin/sleep", sleeper, True)
        Return Process.Start(sleeper, "300")
    End Function

    <Fact>
    Public Sub RunningApplicationIsClosedFirstOrItsRowWaits()
        Dim running = StartSleeper()
        Try
            Using answerNo As New MessageAnswerer(DialogResult.No)
                Dim form = StartWithSample("CLOSE=wipesleeper", "FS|%HOME%\nothing-here|*.log|")
                Assert.Equal(1, answerNo.Answered)
                Assert.Equal(WIPE.CHKStatuses.Z_AppIsRunning, WIPE.dbCheckboxSTATUS("Sample-1"))
                Assert.False(running.HasExited)
                WIPE.PS_AUTOCLOSERUNNINGAPPS = True
                Click(form.Button22)
                WaitForQueue()
                Assert.Equal(1, answerNo.Answered)
            End Using
            Assert.Equal(WIPE.CHKStatuses.A_DoneReady, WIPE.dbCheckboxSTATUS("Sample-1"))
            Assert.True(running.HasExited)
        Finally
            If Not running.HasExited Then running.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub ProfessionalRowIsNotCleanedWithoutTheLicenceNorItsApplicationClosed()
        Dim kept = WriteFile("pro-app/a.log", 5)
        Dim running = StartSleeper()
        Try
            Using answerNo As New MessageAnswerer(DialogResult.No)
                Dim form = StartWithSample("CLOSE=wipesleeper", "Professional only", "FS|%HOME%\pro-app|*.log|")
                Assert.Equal(WIPE.CHKStatuses.Z_MustPRObutNotPRO, WIPE.dbCheckboxSTATUS("Sample-1"))
                WIPE.PS_AUTOCLOSERUNNINGAPPS = True
                DeleteEverything(form)
                Assert.Equal(0, answerNo.Answered)
            End Using
            Assert.Equal(WIPE.CHKStatuses.Z_MustPRObutNotPRO, WIPE.dbCheckboxSTATUS("Sample-1"))
            Assert.True(File.Exists(kept))
            Assert.False(running.HasExited)
        Finally
            If Not running.HasExited Then running.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub SecureEraseOverwritesTheFileBeforeDeletingIt()
        Dim secret = WriteFile("secure-app/secret.log", 70000)
        Dim sameData As String = secret & ".link"
        Process.Start("ln", """" & secret & """ """ & sameData & """").WaitForExit()
        FreshStart("Sample" & vbLf & "DETECT=%HOME%" & vbLf & "FS|%HOME%\secure-app|*.log|")
        UF.prefsSave("Settings", "SecurelyEraseFiles", "Y")
        UF.prefsSave("Settings", "Passes", "2")
        Dim form = StartProgram()
        DeleteEverything(form)
        Assert.False(File.Exists(secret))
        Assert.Equal(70000, File.ReadAllBytes(sameData).Length)
        Assert.All(File.ReadAllBytes(sameData), Sub(b) Assert.Equal(0, b))
        Assert.Contains("DELETED SECURELY OK", WIPE.dbCheckboxLOGOK("Sample-1").ToString)
    End Sub

    <Fact>
    Public Sub StopCancelsTheRowsStillQueuedAndShutdownFollowsTheDonePanel()
        Dim files = Enumerable.Range(1, 3).Select(Function(i) WriteFile("stop-app" & i & "/a.log", 5)).ToArray()
        Dim form = StartWithSample("FS|%HOME%\stop-app1|*.log|", "FS|%HOME%\stop-app2|*.log|", "FS|%HOME%\stop-app3|*.log|")
        form.CheckBox21.Checked = True
        WIPE.theHeart.Enabled = False
        Click(form.Button10)
        WaitUntil(Function() form.Panel8_DELETING.Visible)
        Click(form.Button12_INTERRUPT_CLEANING)
        Assert.False(form.Button12_INTERRUPT_CLEANING.Enabled)
        WIPE.theHeart.Enabled = True
        WaitForQueue(Function() form.Panel9_DONE.Visible)
        Assert.All(files, Sub(f) Assert.True(File.Exists(f)))
        Assert.Equal(WIPE.CHKStatuses.Z_Canceled, WIPE.dbCheckboxSTATUS("Sample-3"))
        Assert.True(form.Label24.Visible)
        TakeStubLog()
        WaitUntil(Function() File.Exists(Environment.GetEnvironmentVariable("WIPE_STUB_LOG")))
        Assert.Equal("shutdown /s /t 0" & vbLf, TakeStubLog())
    End Sub
End Class
