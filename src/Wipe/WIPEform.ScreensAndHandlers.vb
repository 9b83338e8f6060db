Namespace Wipe
Partial Public Class WIPEform
    Inherits System.Windows.Forms.Form

    Private Sub WIPEform_Load(sender As Object, e As EventArgs) Handles Me.Load
        For Each folder As String In {Path_AppData & "\Settings", path2autoExcludeDB, path2cachedImages}
            IO.Directory.CreateDirectory(folder)
        Next
        If prefsGet_Long("Settings", "FirstUseUNIX", 0) = 0 Then prefsSave("Settings", "FirstUseUNIX", GetUnixTimeNOW())
        ENV_DOMAIN_PATH_USER = UCase(System.Security.Principal.WindowsIdentity.GetCurrent().Name)
        load_app_settings()
        ' The program ships no art for these icons and badges: blank placeholders of their sizes.
        CACHED_IMAGE_trash = New Bitmap(16, 16)
        CACHED_IMAGE_alert = New Bitmap(16, 16)
        CACHED_IMAGE_refresh = New Bitmap(16, 16)
        CACHED_IMAGE_processing = New Bitmap(16, 16)
        CACHED_IMAGE_nothsel = New Bitmap(16, 16)
        CACHED_IMAGE_newBadge3014 = New Bitmap(30, 14)
        CACHED_IMAGE_newBadge4018 = New Bitmap(40, 18)
        AddHandler checkIfQueueEmpty.Tick, AddressOf checkIfQueueEmpty_Tick
        AddHandler checkDeletionCompletedTimer.Tick, AddressOf checkDeletionCompletedTimer_Tick
        AddHandler closer_Timer.Tick, AddressOf closer_Timer_Tick
        panelSHideAll()
        panelSShow(Panel1_SPLASH_SCREEN, Me, True, False)
    End Sub

    Private Sub WIPEform_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Application.DoEvents()
        GI_statsLOAD()
        update_forAllTheTimeLabels()
        WIPE_detectSupportedApps(Label2)
        WIPE_loadALLdata(Label2)
        WList_Load()
        update_forAllTheTimeLabels()
        For Each quoteLabel As Label In {quoteOfTheDay1, quoteOfTheDay2, quoteOfTheDay3}
            quoteLabel.Text = If(PS_DONTSHOWQUOTEOFTHEDAY, "", get_Quote_OfTheDay())
        Next
        WIPE_TheHeart_START()
        WIPE_all2queue(False)
        panelSHideAll()
        If PS_ALWAYSSTARTADVANCED Then panelSShow(Panel2_ADVANCED_MODE, Me, True, False) Else panelSShow(Panel6_SIMPLE_MODE, Me, True, False)
    End Sub

    ''' <summary>One random line of five or more characters from Languages\Quotes.txt.</summary>
    Private Function get_Quote_OfTheDay() As String
        Dim quotesFile As String = Path_ProgramFiles_AppOnly & "\Languages\Quotes.txt"
        If Not CheckFile(quotesFile) Then Return ""
        Dim quotes() As String = Array.FindAll(IO.File.ReadAllLines(quotesFile), Function(q) q.Length >= 5)
        If quotes.Length = 0 Then Return ""
        Return quotes(New Random().Next(quotes.Length))
    End Function

    ''' <summary>Every screen is a panel of the form; one is on screen at a time.</summary>
    Private Sub panelSHideAll()
        For Each screenPanel As Panel In {Panel1_SPLASH_SCREEN, Panel2_ADVANCED_MODE, Panel4_DETAILS, Panel5_SETTINGS, Panel6_SIMPLE_MODE, Panel7_PRE_DELETE, Panel8_DELETING, Panel9_DONE, Panel10_TRACKS}
            screenPanel.Visible = False
        Next
    End Sub

    Private Sub panelSShow(screenPanel As Panel, onForm As Form, bringToFront As Boolean, keepPosition As Boolean)
        If Not keepPosition Then screenPanel.Location = New Point((onForm.ClientSize.Width - screenPanel.Width) \ 2, (onForm.ClientSize.Height - screenPanel.Height) \ 2)
        screenPanel.Visible = True
        If bringToFront Then screenPanel.BringToFront()
        Application.DoEvents()
    End Sub

    Private Sub ContentAddObject2_ALIST_DB(obj As Object)
        ReDim Preserve AList_AllObjects(AList_AllObjects.Length)
        AList_AllObjects(AList_AllObjects.Length - 1) = obj
    End Sub

    '------------------------------------------------------------------------------ CLEANING
    Private Sub StartDeletionProcess_AndTimer()
        stopFLAG = False
        funStartsLabel.Text = If(PS_ADDSOMEFUN, get_Quote_OfTheDay(), "")
        panelSHideAll()
        panelSShow(Panel7_PRE_DELETE, Me, True, False)
        passedWaiting.Restart()
        checkIfQueueEmpty.Interval = 100
        checkIfQueueEmpty.Enabled = True
    End Sub

    Private Function isQueueBusy() As Boolean
        Return theHeart_Processing.Length > 0 OrElse Array.Exists(theHeart_QUEUE, Function(q) q.Length > 0)
    End Function

    ''' <summary>Stops the row in progress, cancels the queued ones and waits until nothing is processing.</summary>
    Private Sub stopAndCancelQueue()
        stopFLAG = True
        WIPE_cancelAllQueue()
        Do While theHeart_Processing.Length > 0
            Application.DoEvents()
        Loop
        stopFLAG = False
    End Sub

    ''' <summary>Waits for a running scan to end (20 seconds at most), then queues every checked row with delete.</summary>
    Private Sub checkIfQueueEmpty_Tick(sender As Object, e As EventArgs)
        If isQueueBusy() And passedWaiting.ElapsedMilliseconds < 20000 Then Exit Sub
        checkIfQueueEmpty.Enabled = False
        passedWaiting.Stop()
        If isQueueBusy() Then stopAndCancelQueue()
        If PS_SYSTEMRESTORE Then
            Try
                Dim restorePoint As New System.Management.ManagementClass("\\.\root\default", "SystemRestore", New System.Management.ObjectGetOptions())
                Dim pointName As String = prefsGet_String("Settings", "RestorePointName", SoftwareTitle)
                restorePoint.InvokeMethod("CreateRestorePoint", New Object() {pointName, 0, 100})
            Catch ex As Exception
                Console.Error.WriteLine("System restore point not created: " & ex.Message)
            End Try
        End If
        GRAND_DELETE_BYTES = 0
        GRAND_DELETE_PROCESS = True
        grandTotalBytes3.Text = giveCoolNumber(False, 0)
        PictureBoxDELETING.Image = Nothing
        Button12_INTERRUPT_CLEANING.Enabled = True
        panelSHideAll()
        panelSShow(Panel8_DELETING, Me, True, False)
        For Each appLine As String In dbFilesA
            queueCheckedRowsOfApp(appLine.Split("|")(1), True)
        Next
        checkDeletionCompletedTimer.Interval = 200
        checkDeletionCompletedTimer.Enabled = True
    End Sub

    Private Sub checkDeletionCompletedTimer_Tick(sender As Object, e As EventArgs)
        If isQueueBusy() Then Exit Sub
        checkDeletionCompletedTimer.Enabled = False
        GRAND_DELETE_PROCESS = False
        stopFLAG = False
        Dim rowsWithIssues As Integer = 0
        For Each logFail As DictionaryEntry In dbCheckboxLOGFAIL
            If logFail.Value.ToString.Length > 0 Then rowsWithIssues += 1
        Next
        Label12.Text = giveCoolNumber(False, GRAND_DELETE_BYTES)
        LinkLabel1.Text = rowsWithIssues.ToString
        update_forAllTheTimeLabels()
        quoteOfTheDay3.Text = If(PS_DONTSHOWQUOTEOFTHEDAY, "", get_Quote_OfTheDay())
        defragReminderLink.Visible = PS_REMINDDEFRAGMENT
        Label24.Visible = CheckBox21.Checked Or CheckBox22.Checked
        panelSHideAll()
        panelSShow(Panel9_DONE, Me, True, False)
        If Label24.Visible Then
            closer_TimeTrack.Restart()
            closer_Timer.Interval = 500
            closer_Timer.Enabled = True
        End If
    End Sub

    ''' <summary>Shuts the machine down five seconds after the done panel shows.</summary>
    Private Sub closer_Timer_Tick(sender As Object, e As EventArgs)
        If closer_TimeTrack.ElapsedMilliseconds < 5000 Then Exit Sub
        closer_Timer.Enabled = False
        Try
            Process.Start("shutdown", "/s /t 0")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, SoftwareTitle)
        End Try
    End Sub

    ''' <summary>Overwrites the file PS_PASSES times, as the Secure delete tab sets it, then deletes it: "" or the error text.</summary>
    Private Function deleteFileX(path2 As String) As String
        Try
            Dim length As Long = New IO.FileInfo(path2).Length
            Dim randomGenerator As New Random()
            Dim buffer(CInt(Math.Min(length, 65536)) - 1) As Byte
            Using stream As New IO.FileStream(path2, IO.FileMode.Open, IO.FileAccess.Write)
                For pass = 1 To Math.Max(PS_PASSES, 1)
                    stream.Position = 0
                    Do While stream.Position < length
                        Dim count As Integer = CInt(Math.Min(buffer.Length, length - stream.Position))
                        If PS_SD_WRITERANDOM2RANDOM AndAlso randomGenerator.Next(100) < PS_SD_WRITERANDOM_PERCENTS Then randomGenerator.NextBytes(buffer) Else Array.Clear(buffer, 0, buffer.Length)
                        stream.Write(buffer, 0, count)
                    Loop
                    stream.Flush(True)
                Next
            End Using
            If PS_SD_CHANGEDATES Then
                Dim oldDate As New DateTime(1980, 1, 1)
                IO.File.SetCreationTime(path2, oldDate) : IO.File.SetLastWriteTime(path2, oldDate) : IO.File.SetLastAccessTime(path2, oldDate)
            End If
            If PS_SD_RENAME Then
                Dim renamed As String = IO.Path.Combine(IO.Path.GetDirectoryName(path2), IO.Path.GetRandomFileName())
                IO.File.Move(path2, renamed)
                path2 = renamed
            End If
            IO.File.Delete(path2)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Private Sub Button12_INTERRUPT_CLEANING_Click(sender As Object, e As EventArgs) Handles Button12_INTERRUPT_CLEANING.Click
        stopFLAG = True
        WIPE_cancelAllQueue()
        Button12_INTERRUPT_CLEANING.Enabled = False
    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        WIPE_TheHeart_STOP()
        Me.Close()
    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        panelSHideAll()
        If fromWhichPanel_went2cleanup = 6 Then panelSShow(Panel6_SIMPLE_MODE, Me, True, False) Else panelSShow(Panel2_ADVANCED_MODE, Me, True, False)
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        panelSHideAll()
        panelSShow(Panel2_ADVANCED_MODE, Me, True, False)
    End Sub

    '------------------------------------------------------------------------------ SCREENS
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        panelSHideAll()
        panelSShow(Panel2_ADVANCED_MODE, Me, True, False)
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        panelSHideAll()
        panelSShow(Panel6_SIMPLE_MODE, Me, True, False)
    End Sub

    ''' <summary>Back from the details, which open from the tiles of the advanced panel.</summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Button7_Click(sender, e)
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Button1_Click(sender, e)
    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        panelSHideAll()
        panelSShow(Panel4_DETAILS, Me, True, False)
    End Sub

    Private Sub CheckBox10_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox10.CheckedChanged
        If ignoredCheckChanges Then Exit Sub
        PS_ALWAYSSTARTADVANCED = CheckBox10.Checked
        prefsSave("Settings", "AlwaysStartInAdvancedMode", If(CheckBox10.Checked, "Y", ""))
        ignoredCheckChanges = True
        CheckBox2.Checked = CheckBox10.Checked
        ignoredCheckChanges = False
    End Sub

    ''' <summary>The PRO options: without the licence a user's change is undone and the purchase offer starts.</summary>
    Private Sub proCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox3.CheckedChanged, CheckBox14.CheckedChanged, CheckBox19.CheckedChanged, CheckBox20.CheckedChanged, CheckBox23.CheckedChanged, CheckBox24.CheckedChanged, CheckBox28.CheckedChanged, CheckBox31.CheckedChanged
        If ignoredCheckChanges Or UActivated Then Exit Sub
        ignoredCheckChanges = True
        sender.Checked = Not sender.Checked
        ignoredCheckChanges = False
        Process.Start(Application.ExecutablePath, "uf_form_offerpro")
    End Sub

    '------------------------------------------------------------------------------ TILES AND ROWS
    ''' <summary>Queues the checked rows of one application for a scan or for deletion.</summary>
    Private Sub queueCheckedRowsOfApp(appTitle As String, doDelete As Boolean)
        For i = 1 To CInt(dbFilesH(appTitle).Split("|")(3))
            Dim uid As String = appTitle & "-" & i
            If isCheckboxChecked(uid) Then WIPE_addCheckbox2Queue(doDelete, appTitle, i, True)
            updateCheckboxData(uid, True, 0, "", "")
        Next
    End Sub

    Private Sub refreshImage_Main_Screen_Clicked(sender As Object, e As EventArgs)
        queueCheckedRowsOfApp(sender.Tag, False)
    End Sub

    Private Sub trashImage_Main_Screen_Clicked(sender As Object, e As EventArgs)
        queueCheckedRowsOfApp(sender.Tag, True)
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        queueCheckedRowsOfApp(appTitle_InAList, False)
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        queueCheckedRowsOfApp(appTitle_InAList, True)
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        For i = 1 To CInt(dbFilesH(appTitle_InAList).Split("|")(3))
            CType(AList.Controls(appTitle_InAList & "-" & i & ",alist,chk"), CheckBox).Checked = False
        Next
    End Sub

    Private Sub Button22_Click(sender As Object, e As EventArgs) Handles Button22.Click
        Button22.Enabled = False
        stopAndCancelQueue()
        WIPE_all2queue(True)
        Button22.Enabled = True
    End Sub

    Private Sub logoCounterLinkLabelClicked(sender As Object, e As EventArgs)
        appTitle_InAList = sender.Tag
        For Each oldObject As IDisposable In AList_AllObjects
            oldObject.Dispose()
        Next
        AList.Controls.Clear()
        ReDim AList_AllObjects(-1)
        AList_Load(appTitle_InAList)
        update_forAllTheTimeLabels()
        panelSHideAll()
        panelSShow(Panel4_DETAILS, Me, True, False)
    End Sub

    Private Sub gengarLinkLabelClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        logoCounterLinkLabelClicked(sender, e)
    End Sub

    Private Sub checkboxCheckedStatusChanged(sender As Object, e As EventArgs)
        If ignoredCheckChanges Then Exit Sub
        Dim chk As CheckBox = sender
        Dim uid As String = chk.Name.Split(",")(0)
        If chk.Checked Then
            Dim rowPrefs As Hashtable = dbCheckboxPREFS(uid)
            If (rowPrefs("ASK").Length > 0 AndAlso MsgBox(rowPrefs("ASK"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, SoftwareTitle) = MsgBoxResult.No) OrElse
               (rowPrefs("WARN") = "Y" AndAlso MsgBox(getTranslationApp("198"), MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, SoftwareTitle) = MsgBoxResult.No) Then
                ignoredCheckChanges = True
                chk.Checked = False
                ignoredCheckChanges = False
                Exit Sub
            End If
            prefsSave("Checkboxes", uid, "1")
            WIPE_addCheckbox2Queue(False, chk.Tag, CInt(uid.Split("-")(1)), True)
        Else
            prefsSave("Checkboxes", uid, "0")
            WIPE_removeCheckboxFromQueue(uid)
            dbCheckboxSTATUS(uid) = CHKStatuses.A_NotSelected
            dbCheckboxBYTES(uid) = 0
            dbCheckboxLOGOK(uid) = ""
            dbCheckboxLOGFAIL(uid) = ""
        End If
        prefsSave("AutoDeselectedOn", uid)
        updateCheckboxData(uid, True, 0, "", "")
        turnONOFFnothselImg(chk.Tag)
    End Sub

    Private Sub tracksViewerClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        TextBox1.Text = dbCheckboxLOGOK(sender.Tag) & dbCheckboxLOGFAIL(sender.Tag)
        panelSHideAll()
        panelSShow(Panel10_TRACKS, Me, True, False)
    End Sub

    Private Sub trashImageClicked(sender As Object, e As EventArgs)
        Dim uid As String = sender.Tag
        WIPE_addCheckbox2Queue(True, uid.Split("-")(0), CInt(uid.Split("-")(1)), True)
    End Sub

    Private Sub say_what_icon_means_NEW(sender As Object, e As EventArgs)
        MsgBox(getTranslationApp("199"), MsgBoxStyle.Information, SoftwareTitle)
    End Sub

    Private Sub say_what_icon_means_NOTHSEL(sender As Object, e As EventArgs)
        MsgBox(getTranslationApp("200"), MsgBoxStyle.Information, SoftwareTitle)
    End Sub

    Private Sub say_what_icon_means_ALERT(sender As Object, e As EventArgs)
        MsgBox(getTranslationApp("201"), MsgBoxStyle.Exclamation, SoftwareTitle)
    End Sub

    Private Sub neverShowThisAppLinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        prefsSave("Settings", "HiddenAppsByUser", prefsGet_String("Settings", "HiddenAppsByUser", "") & "|" & sender.Tag & "|")
        prefsSave("Settings", "APPS-FINGERPRINT", "")
        Process.Start(Application.ExecutablePath)
        Me.Close()
    End Sub

    Private Sub letUsKnowLinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        openURL(getURL_forJump2WebViaBrowser("feedback"))
    End Sub

End Class
End Namespace
