Public Class PluginTests

    <Fact>
    Public Sub SettingsAreKeptOneFilePerSectionWithDefaults()
        FreshStart()
        UF.prefsSave("Settings", "Passes", 3)
        UF.prefsSave("Settings", "RestorePointName", "before cleaning")
        UF.prefsSave("Checkboxes", "Firefox-1", "0")
        Assert.Equal(3, UF.prefsGet_Integer("Settings", "Passes", 1))
        Assert.Equal("before cleaning", UF.prefsGet_String("Settings", "RestorePointName", ""))
        Assert.Contains("Firefox-1=0", File.ReadAllLines(UF.Path_AppData & "\Settings\Checkboxes.ini"))
        UF.prefsSave("Settings", "Passes")
        Assert.Equal(1, UF.prefsGet_Integer("Settings", "Passes", 1))
        UF.prefsSave("Settings", "DaysTillGray", "soon")
        Assert.Equal(14L, UF.prefsGet_Long("Settings", "DaysTillGray", 14))
        Assert.Equal("x", UF.prefsGet_String("Missing", "Key", "x"))
    End Sub

    <Fact>
    Public Sub EncryptedPluginIsDecryptedAndDetectedOnlyWhenInstalled()
        Dim installed = HomeFolder("installed-app")
        FreshStart("Present" & vbLf & "DETECT=" & installed & vbLf & "FS|" & installed & "|*.log|",
                   "Absent" & vbLf & "DETECT=%HOME%\not-installed" & vbLf & "FS|%HOME%\not-installed|*.log|")
        Assert.NotEqual("Present", File.ReadAllText(Path.Combine(WIPE.pluginsFolder, "Present.crypto")).Split(vbLf)(0))
        WIPE.WIPE_detectSupportedApps(Nothing)
        Assert.True(WIPE.dbFiles_CONTENT.ContainsKey("Present"))
        Assert.False(WIPE.dbFiles_CONTENT.ContainsKey("Absent"))
        Assert.Equal("Present.crypto", WIPE.dbFiles_SHORTPATHS("Present"))
    End Sub

    ''' <summary>
    ''' The shipped plugins are their readable definitions (src/Plugins/*.txt) encrypted by the program's
    ''' own WIPE_Cryptoz. A changed definition makes this test write the new .crypto beside it and fail
    ''' once, so that the rebuilt file is committed.
    ''' </summary>
    <Fact>
    Public Sub ShippedPluginsAreTheirDefinitionsEncrypted()
        Dim folder As New DirectoryInfo(Path.GetDirectoryName(GetType(PluginTests).Assembly.Location))
        Do Until Directory.Exists(Path.Combine(folder.FullName, "src", "Plugins"))
            folder = folder.Parent
        Loop
        Dim sources = Directory.GetFiles(Path.Combine(folder.FullName, "src", "Plugins"), "*.txt")
        Assert.NotEmpty(sources)
        Dim outdated As New List(Of String)
        For Each definition In sources
            Dim shipped As String = Path.ChangeExtension(definition, ".crypto")
            Dim fresh As String = Path.GetTempFileName()
            Assert.Equal("", WIPE.WIPE_Cryptoz(perAppOnly.SoftwareTitle, definition, fresh, 1))
            If Not File.Exists(shipped) OrElse Not File.ReadAllBytes(shipped).SequenceEqual(File.ReadAllBytes(fresh)) Then
                File.Copy(fresh, shipped, True)
                outdated.Add(Path.GetFileName(shipped))
            End If
        Next
        Assert.Empty(outdated)
    End Sub
End Class
