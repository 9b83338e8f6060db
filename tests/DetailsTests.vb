<Collection("program window")>
Public Class DetailsTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseProgram()
    End Sub

    Private ReadOnly rowFiles() As String

    ''' <summary>"Sample" has three rows, each on a log file of its own: 5, 3 and 2 bytes.</summary>
    Public Sub New()
        rowFiles = {5, 3, 2}.Select(Function(size, i) WriteFile("row" & (i + 1) & "/a.log", size)).ToArray()
        FreshStart("Sample" & vbLf & "DETECT=%HOME%" & vbLf & "FS|%HOME%\row1|*.log|" & vbLf & "FS|%HOME%\row2|*.log|" & vbLf & "FS|%HOME%\row3|*.log|" & vbLf & "ASK=Really?" & vbLf & "Not selected by default" & vbLf & "FS|%HOME%\row4|*.log|",
                   "Other" & vbLf & "DETECT=%HOME%" & vbLf & "FS|%HOME%\other|*.log|")
        UF.prefsSave("Settings", "AlwaysStartInAdvancedMode", "Y")
    End Sub

    Private Function Row(form As WIPEform, number As Integer, role As String) As Control
        Return form.AList.Controls("Sample-" & number & ",alist," & role)
    End Function

    Private Function OpenDetails() As WIPEform
        Dim form = StartProgram()
        Click(form.WList.Controls("Sample,logobig"))
        Assert.True(form.Panel4_DETAILS.Visible)
        Return form
    End Function

    <Fact>
    Public Sub TileOpensTheDetailsWithOneRowPerCommandAndTheRowCounterShowsItsTracks()
        Dim form = OpenDetails()
        Assert.Equal("Sample", WIPE.appTitle_InAList)
        Assert.Equal({1, 2, 3, 4}, Enumerable.Range(1, 5).Where(Function(i) Row(form, i, "chk") IsNot Nothing))
        Assert.Null(form.AList.Controls("Other-1,alist,chk"))
        Click(Row(form, 1, "garcounter"))
        Assert.True(form.Panel10_TRACKS.Visible)
        Assert.Contains("row1/a.log [5 bytes]", form.TextBox1.Text)
        Click(form.Button15)
        Assert.True(form.Panel4_DETAILS.Visible)
        Click(form.Button3)
        Assert.True(form.Panel2_ADVANCED_MODE.Visible)
        Click(form.WList.Controls("Other,gengar"))
        Assert.Null(Row(form, 1, "chk"))
        Assert.NotNull(form.AList.Controls("Other-1,alist,chk"))
    End Sub

    <Fact>
    Public Sub UntickingSavesTheChoiceAndDropsTheBytesTickingScansAgain()
        Dim form = OpenDetails()
        Assert.Equal(10L, CLng(WIPE.dbFilesBYTES("Sample")))
        CType(Row(form, 2, "chk"), CheckBox).Checked = False
        Assert.Equal("0", UF.prefsGet_String("Checkboxes", "Sample-2", ""))
        Assert.Equal(WIPE.CHKStatuses.A_NotSelected, WIPE.dbCheckboxSTATUS("Sample-2"))
        Assert.Equal(7L, CLng(WIPE.dbFilesBYTES("Sample")))
        CType(Row(form, 2, "chk"), CheckBox).Checked = True
        Assert.Equal(WIPE.CHKStatuses.A_Waiting, WIPE.dbCheckboxSTATUS("Sample-2"))
        WaitForQueue()
        Assert.Equal(10L, CLng(WIPE.dbFilesBYTES("Sample")))
        Using answerNo As New MessageAnswerer(DialogResult.No)
            CType(Row(form, 4, "chk"), CheckBox).Checked = True
            Assert.Equal(1, answerNo.Answered)
        End Using
        Assert.False(CType(Row(form, 4, "chk"), CheckBox).Checked)
        Assert.False(WIPE.isCheckboxChecked("Sample-4"))
        Click(form.Button5)
        Assert.All({"Sample-1", "Sample-2", "Sample-3"}, Sub(uid) Assert.Equal("0", UF.prefsGet_String("Checkboxes", uid, "")))
        Assert.Equal(0L, CLng(WIPE.dbFilesBYTES("Sample")))
    End Sub

    <Fact>
    Public Sub RowTrashDeletesOnlyThatRowsItems()
        Dim form = OpenDetails()
        Click(Row(form, 2, "trash"))
        WaitForQueue()
        Assert.Equal({True, False, True}, rowFiles.Select(Function(f) File.Exists(f)))
        Assert.Equal(7L, CLng(WIPE.dbFilesBYTES("Sample")))
    End Sub

    <Fact>
    Public Sub TileTrashDeletesTheApplicationsCheckedRowsOnly()
        UF.prefsSave("Checkboxes", "Sample-3", "0")
        Dim otherFile = WriteFile("other/a.log", 4)
        Dim form = StartProgram()
        Click(form.WList.Controls("Sample,trash"))
        WaitForQueue()
        Assert.Equal({False, False, True}, rowFiles.Select(Function(f) File.Exists(f)))
        Assert.True(File.Exists(otherFile))
    End Sub

    <Fact>
    Public Sub NeverShowHidesTheApplicationAndRestartsTheProgram()
        Dim form = OpenDetails()
        TakeStubLog()
        Click(form.AList.Controls("Sample,alist,dontshowit"))
        Assert.Equal("relaunch " & vbLf, TakeStubLog())
        Assert.Equal("|Sample|", UF.prefsGet_String("Settings", "HiddenAppsByUser", ""))
        LoadApplications()
        Assert.False(WIPE.dbFilesH.ContainsKey("Sample"))
        Assert.True(WIPE.dbFilesH.ContainsKey("Other"))
    End Sub

    <Fact>
    Public Sub LetUsKnowOpensTheFeedbackPage()
        Dim form = OpenDetails()
        TakeStubLog()
        Click(form.AList.Controls("Sample,alist,anyissues"))
        Assert.Equal("xdg-open http://localhost/help/feedback" & vbLf, TakeStubLog())
    End Sub
End Class
