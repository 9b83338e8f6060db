' Runs the form's maintenance links, keeps a user-defined item list and drives a cleanup or scan
' run from start to results. Most maintenance links ask for confirmation, change files or stored
' settings, then start a new copy of the executable and close this form, so the new instance
' starts from the changed state. The item list exists twice: as raw lines in ItemStoreListBox and
' as parsed rows in ItemsListView, and both are rebuilt from one data file by LoadItemList after
' every add or remove. A run goes BeginRun, then OnWaitTimerTick polling until pending work drains
' or 20 seconds pass, then ProcessEntry over EntryLines, then OnResultTimerTick polling again
' before the results page is shown.
Imports System.IO
Imports Microsoft.Win32
Imports System.Threading
Imports App.Text

Namespace App
Partial Public Class CleanupForm
    Inherits Form

    ''' <summary>
    ''' Branches on Helpers.IsAdmin. Without admin rights it starts the executable again with a
    ''' fixed argument and ignores any failure. With admin rights it starts a separate program named
    ''' by the string table, and a failure there is logged and reported to the user. This form stays
    ''' open in both branches.
    ''' </summary>
    Private Sub OnRestartLinkClicked(ca As Object, cb As LinkLabelLinkClickedEventArgs)
        If Not Helpers.IsAdmin Then

            Try
                System.Diagnostics.Process.Start(Application.ExecutablePath, StringTable.GetString596())
            Catch cc As System.Exception
            End Try
        Else

            Try
                System.Diagnostics.Process.Start(StringTable.GetString735(), StringTable.GetBlankText())
            Catch cd As Exception
                Helpers.LogError(StringTable.GetString736(), cd.Message)
                MsgBox(StringTable.GetString737(), MsgBoxStyle.Exclamation, AppInfo.Title)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' After a Yes, deletes two files from the data folder and starts a new instance. Close runs
    ''' even if that start fails, because the exception is swallowed.
    ''' </summary>
    Private Sub OnResetAndRestartClicked(ca As Object, cb As LinkLabelLinkClickedEventArgs)
        If MsgBox(Helpers.Translate(StringTable.GetString584()), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, AppInfo.Title) = MsgBoxResult.No Then
            Return
        End If
        Helpers.DeleteFile(AppInfo.DataFolder + StringTable.GetString738())
        Helpers.DeleteFile(AppInfo.DataFolder + StringTable.GetString721())
        Try
            System.Diagnostics.Process.Start(Application.ExecutablePath)
        Catch cc As Exception
        End Try
        Close()
    End Sub

    ''' <summary>
    ''' Writes the same value for every key in ItemFlags under one settings section, so all entries
    ''' are reset alike. An empty ItemFlags writes nothing, but the handler still restarts the
    ''' application.
    ''' </summary>
    Private Sub OnClearHistoryClicked(ca As Object, cb As LinkLabelLinkClickedEventArgs)
        If MsgBox(Helpers.Translate(StringTable.GetString584()), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, AppInfo.Title) = MsgBoxResult.No Then
            Return
        End If
        Cursor = Cursors.WaitCursor
        ' DoEvents lets the wait cursor appear before the writes, which run on the UI thread.
        Application.DoEvents()
        Dim cc As DictionaryEntry
        For Each cc In ItemFlags
            Helpers.WriteSetting(StringTable.GetString739(), CType(cc.Key, String), StringTable.GetString391())
        Next
        Cursor = Cursors.Default
        Try
            System.Diagnostics.Process.Start(Application.ExecutablePath)
        Catch cd As Exception
        End Try
        Close()
    End Sub

    Private Sub OnDeleteLogClicked(ca As Object, cb As LinkLabelLinkClickedEventArgs)
        If MsgBox(Helpers.Translate(StringTable.GetString584()), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, AppInfo.Title) = MsgBoxResult.No Then
            Return
        End If
        ' Removes only the one data-folder file, then restarts the same way as the other
        ' maintenance links.
        Helpers.DeleteFile(AppInfo.DataFolder + StringTable.GetString740())
        Try
            System.Diagnostics.Process.Start(Application.ExecutablePath)
        Catch cc As Exception
        End Try
        Close()
    End Sub

    Private Sub OnClearTempClicked(ca As Object, cb As LinkLabelLinkClickedEventArgs)
        Try
            ' There is no existence check here, so a missing folder raises and is logged, and the
            ' message and restart are skipped. Only top-level matches are deleted, and the first
            ' failed delete skips the rest.
            Dim cc As DirectoryInfo = New DirectoryInfo(_footerText)
            ' The folder searched is the path held in _footerText, and the file pattern comes from
            ' the string table.
            For Each cd As FileInfo In cc.GetFiles(StringTable.GetString741(), SearchOption.TopDirectoryOnly)
                Kill(cd.FullName)
            Next
        Catch ce As Exception
            Helpers.LogError(StringTable.GetString742(), ce.Message)
            Return
        End Try
        MsgBox(StringTable.GetString743(), MsgBoxStyle.Information, AppInfo.Title)
        Try
            System.Diagnostics.Process.Start(Application.ExecutablePath)
        Catch cf As Exception
        End Try
        Close()
    End Sub

    Private Sub OnClearCacheClicked(ca As Object, cb As LinkLabelLinkClickedEventArgs)
        ' Unlike the temp cleaner, a missing folder ends the handler silently, with no log and no
        ' message.
        If Not Helpers.FolderExists(_targetFolder) Then
            Return
        End If
        Try
            Dim cc As DirectoryInfo = New DirectoryInfo(_targetFolder)
            For Each cd As FileInfo In cc.GetFiles(StringTable.GetString552(), SearchOption.TopDirectoryOnly)
                Kill(cd.FullName)
            Next
            ' This write is inside the Try after the loop, so the setting is blanked only when
            ' every matching file was deleted.
            Helpers.WriteSetting(StringTable.GetString73(), StringTable.GetString551(), StringTable.GetBlankText())
        Catch ce As Exception
            Helpers.LogError(StringTable.GetString744(), ce.Message)
            Return
        End Try
        MsgBox(StringTable.GetString743(), MsgBoxStyle.Information, AppInfo.Title)
        Try
            System.Diagnostics.Process.Start(Application.ExecutablePath)
        Catch cf As Exception
        End Try
        Close()
    End Sub

    Private Sub OnOpenFolderClicked(ca As Object, cb As LinkLabelLinkClickedEventArgs)
        If Not Helpers.FolderExists(_targetFolder) Then
            Return
        End If
        Try
            Dim cc As DirectoryInfo = New DirectoryInfo(_targetFolder)
            ' Uses the same pattern as the cache cleaner. If no file matches, a message is shown
            ' instead of opening the folder. Otherwise Process.Start hands the folder path to the
            ' shell.
            If cc.GetFiles(StringTable.GetString552(), SearchOption.TopDirectoryOnly).Count() = 0 Then
                MsgBox(Helpers.Translate(StringTable.GetString745()), MsgBoxStyle.Information, AppInfo.Title)
                Return
            End If
            System.Diagnostics.Process.Start(_targetFolder)
        Catch cd As Exception
            Helpers.LogError(StringTable.GetString746(), cd.Message)
        End Try
    End Sub

    Private Sub OnAddItemClicked(ca As Object, cb As EventArgs)
        ' Both text boxes must be non-empty. Or evaluates both sides, which is harmless here
        ' because neither side has side effects.
        If PathTextBox.Text.Length = 0 Or MaskTextBox.Text.Length = 0 Then
            Beep()
            Return
        End If
        Dim cc As String = StringTable.GetItemPrefix()
        ' All three checks assign the same key prefix, so their order does not matter. Any path
        ' that matches none of them keeps the item prefix.
        If PathTextBox.Text.StartsWith(StringTable.GetString747()) Then
            cc = StringTable.GetKeyPrefix()
        End If
        If PathTextBox.Text.StartsWith(StringTable.GetString748()) Then
            cc = StringTable.GetKeyPrefix()
        End If
        If PathTextBox.Text.StartsWith(StringTable.GetString749()) Then
            cc = StringTable.GetKeyPrefix()
        End If
        ' Builds the record from the prefix, path and mask, each followed by the separator from
        ' GetString588, then appends optional flag text. LoadItemList later splits on '|' and
        ' reads the path, mask and flags at indexes 1, 2 and 3.
        Dim cd As String = cc + StringTable.GetString588() + PathTextBox.Text + StringTable.GetString588() + MaskTextBox.Text + StringTable.GetString588()
        If SubfoldersCheckBox.Checked Then
            cd += StringTable.GetString750()
        End If
        If ForceCheckBox.Checked Then
            cd += StringTable.GetString751()
        End If
        ItemStoreListBox.Items.Add(cd)
        PathTextBox.Text = StringTable.GetBlankText()
        MaskTextBox.Text = StringTable.GetBlankText()
        SubfoldersCheckBox.Checked = False
        ForceCheckBox.Checked = False
        ' The file is deleted and then rewritten line by line from the list box, so it mirrors the
        ' list order. If a write fails partway, the file holds only the lines written so far, and
        ' the following LoadItemList shows exactly those lines.
        Helpers.DeleteFile(AppInfo.DataFolder + StringTable.GetString752())
        Try
            For Each ce As String In ItemStoreListBox.Items
                File.AppendAllText(AppInfo.DataFolder + StringTable.GetString752(), ce + StringTable.GetString603())
            Next
        Catch cf As Exception
            Helpers.LogError(StringTable.GetString753(), cf.Message)
        End Try
        LoadItemList()
        Helpers.WriteSetting(StringTable.GetString73(), StringTable.GetString589(), StringTable.GetBlankText())
    End Sub

    ''' <summary>
    ''' Clears both controls first, so a missing data file leaves both empty. Rows are added to both
    ''' controls in the same pass, which keeps their indices aligned. OnRemoveItemClicked depends on
    ''' that alignment.
    ''' </summary>
    Private Sub LoadItemList()
        ItemStoreListBox.Items.Clear()
        ItemsListView.Items.Clear()
        If Not Helpers.FileExists(AppInfo.DataFolder + StringTable.GetString752()) Then
            Return
        End If
        Try
            Dim cc() As String = File.ReadAllLines(AppInfo.DataFolder + StringTable.GetString752())
            For Each cd As String In cc
                ' Keeps only lines longer than five characters that contain the separator. A kept
                ' line with fewer than four '|' fields makes ce(3) throw. The catch then ends
                ' loading, and rows already added remain.
                If cd.Length > 5 And cd.Contains(StringTable.GetString588()) Then
                    ItemStoreListBox.Items.Add(cd)
                    Dim ce() As String = cd.Split("|"c)
                    Dim cf As String = StringTable.GetBlankText()
                    If ce(3).Contains(StringTable.GetString754()) Then
                        cf += StringTable.GetString755()
                    End If
                    If ce(3).Contains(StringTable.GetString756()) Then
                        cf += StringTable.GetString757()
                    End If
                    ' When the built label text ends with the GetString642 text, its last two
                    ' characters are removed.
                    If cf.EndsWith(StringTable.GetString642()) Then
                        cf = cf.Remove(cf.Length - 2, 2)
                    End If
                    ' Column one shows field 1 (path), then field 2 (mask), then the flag labels.
                    ' The prefix in field 0 is not displayed.
                    Dim cg As ListViewItem = New ListViewItem(ce(1))
                    cg.SubItems.Add(ce(2))
                    cg.SubItems.Add(cf)
                    ItemsListView.Items.Add(cg)
                End If
            Next
        Catch ch As Exception
            Helpers.LogError(StringTable.GetString758(), ch.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only the first selected row is removed. Its ListView index is used directly on
    ''' ItemStoreListBox, which is valid only while LoadItemList has kept the two controls aligned.
    ''' </summary>
    Private Sub OnRemoveItemClicked(ca As Object, cb As EventArgs)
        If ItemsListView.SelectedIndices.Count = 0 Then
            Beep()
            Return
        End If
        If MsgBox(Helpers.Translate(StringTable.GetString584()), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, AppInfo.Title) = MsgBoxResult.No Then
            Return
        End If
        Try
            Dim cc As Integer = ItemsListView.SelectedIndices(0)
            ItemStoreListBox.Items.RemoveAt(cc)
            Helpers.DeleteFile(AppInfo.DataFolder + StringTable.GetString752())
            ' When the last item is removed, the file stays deleted rather than written empty, and
            ' LoadItemList then finds no file.
            If ItemStoreListBox.Items.Count > 0 Then
                For Each cd As String In ItemStoreListBox.Items
                    File.AppendAllText(AppInfo.DataFolder + StringTable.GetString752(), cd + StringTable.GetString603())
                Next
            End If
        Catch ce As Exception
            Helpers.LogError(StringTable.GetString759(), ce.Message)
        End Try
        ' The setting is blanked even if the rewrite failed, and the reload then shows whatever
        ' the file now holds.
        Helpers.WriteSetting(StringTable.GetString73(), StringTable.GetString589(), StringTable.GetBlankText())
        LoadItemList()
    End Sub

    ''' <summary>
    ''' Swaps the selected entry with the one above it and moves the selection along. For example,
    ''' A,B,C with B selected (index 1) becomes B,A,C with index 0 selected. The top entry is left
    ''' unchanged. Nothing is saved here.
    ''' </summary>
    Private Sub OnMoveItemUpClicked(ca As Object, cb As EventArgs)
        If OrderListBox.SelectedIndex = -1 Then
            Beep()
            Return
        End If
        If OrderListBox.Items.Count = 0 Then
            Return
        End If
        Try
            Dim cc As Integer = OrderListBox.SelectedIndex
            If cc = 0 Then
                Return
            End If
            Dim cd As String = CType(OrderListBox.Items(cc - 1), String)
            OrderListBox.Items(cc - 1) = OrderListBox.Items(cc)
            OrderListBox.Items(cc) = cd
            OrderListBox.SelectedIndex = cc - 1
        Catch ce As Exception
            Helpers.LogError(StringTable.GetString760(), ce.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The mirror of the move-up handler. The last entry (index Count - 1) is left unchanged, and
    ''' the changed order is kept only in the list box.
    ''' </summary>
    Private Sub OnMoveItemDownClicked(ca As Object, cb As EventArgs)
        If OrderListBox.SelectedIndex = -1 Then
            Beep()
            Return
        End If
        If OrderListBox.Items.Count = 0 Then
            Return
        End If
        Try
            Dim cc As Integer = OrderListBox.SelectedIndex
            If cc = OrderListBox.Items.Count - 1 Then
                Return
            End If
            Dim cd As String = CType(OrderListBox.Items(cc + 1), String)
            OrderListBox.Items(cc + 1) = OrderListBox.Items(cc)
            OrderListBox.Items(cc) = cd
            OrderListBox.SelectedIndex = cc + 1
        Catch ce As Exception
            Helpers.LogError(StringTable.GetString761(), ce.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected exclusion without asking for confirmation. With no selection it does
    ''' nothing.
    ''' </summary>
    Private Sub OnRemoveSelectedClicked(ca As Object, cb As EventArgs)
        Try
            If ExclusionListBox.SelectedIndex > -1 Then
                ExclusionListBox.Items.RemoveAt(ExclusionListBox.SelectedIndex)
            End If
        Catch cc As Exception
            Helpers.LogError(StringTable.GetString762(), cc.Message)
        End Try
    End Sub

    Private Sub OnAddInputClicked(ca As Object, cb As EventArgs)
        ' InputBox returns an empty string on Cancel, so Cancel and blank input both exit
        ' silently. One to four characters are rejected with a message. Five or more are added as
        ' typed, with no duplicate check.
        Dim cc As String = InputBox(Helpers.Translate(StringTable.GetString763()), AppInfo.Title, StringTable.GetBlankText())
        If cc.Length = 0 Then
            Return
        End If
        If cc.Length < 5 Then
            MsgBox(Helpers.Translate(StringTable.GetString764()), MsgBoxStyle.Information, AppInfo.Title)
            Return
        End If
        ExclusionListBox.Items.Add(cc)
    End Sub

    Private Sub OnCloseAndRestartClicked(ca As Object, cb As LinkLabelLinkClickedEventArgs)
        ' ResetState(-1) runs before the relaunch, so the new instance starts after that reset.
        ResetState(-1)
        Try
            System.Diagnostics.Process.Start(Application.ExecutablePath)
        Catch cc As Exception
        End Try
        Close()
    End Sub

    Private Sub OnStartScanClicked(ca As Object, cb As EventArgs)
        IgnoredNames = {}
        ' Mode 2 marks a scan. OnOpenResultsClicked tests for 2 to show the custom page instead of
        ' the main page.
        _operationMode = 2
        BeginRun()
    End Sub

    Private Sub OnStartCleanClicked(ca As Object, cb As EventArgs)
        If ShutdownMenuItem.Checked Then
            ' The flag is stored before the run starts, and only when the shutdown menu item is
            ' checked.
            Helpers.WriteFlag(StringTable.GetString765(), StringTable.GetString418())
        End If
        IgnoredNames = {}
        _operationMode = 6
        BeginRun()
    End Sub

    ''' <summary>
    ''' Reads a language-specific file built from AppFolder, LanguageCode and two string-table
    ''' parts. If that file is absent, it falls back to a fixed file. A read failure leaves the
    ''' array empty, so it is handled by the fewer-than-three-lines check, which logs and returns
    ''' blank text.
    ''' </summary>
    Private Function PickRandomEntry() As String
        Dim cj As String() = {}
        Dim ck As String = Helpers.AppFolder + StringTable.GetString766() + Helpers.LanguageCode + StringTable.GetString574()
        If Not Helpers.FileExists(ck) Then
            ck = Helpers.AppFolder + StringTable.GetString767()
        End If
        Try
            cj = File.ReadAllLines(ck)
        Catch cl As Exception
            Helpers.LogError(StringTable.GetString768(), cl.Message)
        End Try
        If cj.Length < 3 Then
            Helpers.LogError(StringTable.GetString769(), StringTable.GetBlankText())
            Return StringTable.GetBlankText()
        End If
        Randomize()
        Dim cm As Random = New Random()
        Dim cn As Integer = 0
        Try
            ' Redraws random indexes until it lands on a line that does not start with the marker
            ' text and has at least five characters.
            Do
                cn = cm.Next(0, cj.Length)
            Loop While cj(cn).StartsWith(StringTable.GetString770()) Or cj(cn).Length < 5
        Catch cp As Exception
            Helpers.LogError(StringTable.GetString771(), cp.Message)
        End Try
        Return cj(cn)
    End Function

    Private Sub OnOpenResultsClicked(ca As Object, cb As EventArgs)
        Helpers.ResetPages()
        ' Selects the page by the mode of the last run. Only mode 2 shows the custom page.
        If _operationMode = 2 Then
            Helpers.ShowPage(GetCustomPage(), Me, False, False)
        Else
            Helpers.ShowPage(GetMainPage(), Me, True, False)
        End If
    End Sub

    Private Sub OnShowMainPanelClicked(ca As Object, cb As LinkLabelLinkClickedEventArgs)
        Helpers.ResetPages()
        Helpers.ShowPage(GetCustomPage(), Me, False, False)
    End Sub

    Private Sub OnSkipWaitClicked(ca As Object, cb As EventArgs)
        ' Sets the IsBusy property and disables StopButton before UpdateUi refreshes the controls.
        IsBusy = True
        StopButton.Enabled = False
        UpdateUi()
    End Sub

    ''' <summary>
    ''' Each run creates a new 100 ms timer. The tick handler later disables it and drops the
    ''' reference, so one run never leaves a timer behind. The stopwatch is reset here and is read
    ''' by that handler for its 20-second limit.
    ''' </summary>
    Private Sub BeginRun()
        If _isQuickMode Then
            StatusLabel.Text = PickRandomEntry()
        Else
            StatusLabel.Text = StringTable.GetString772()
        End If
        Helpers.ResetPages()
        Helpers.ShowPage(GetWaitPage(), Me, True, False)
        IsBusy = True
        UpdateUi()
        _elapsedTimer.Reset()
        _elapsedTimer.Start()
        _delayTimer = New System.Windows.Forms.Timer()
        _delayTimer.Interval = 100
        AddHandler _delayTimer.Tick, New EventHandler(AddressOf OnWaitTimerTick)
        _delayTimer.Enabled = True
    End Sub

    Private Sub OnWaitTimerTick(ca As Object, cb As EventArgs)
        ' Paused ticks return early, but the stopwatch keeps running, so paused time counts toward
        ' the 20-second limit.
        If Helpers.IsPaused Then
            Return
        End If
        If (_pendingFiles.Length > 0 Or PendingWork.Length > 0) And _elapsedTimer.ElapsedMilliseconds < 20000 Then
            Return
        End If
        ' The timer is disabled before any DoEvents below, so a queued Tick cannot run this
        ' handler again while it is still working.
        _delayTimer.Enabled = False
        _delayTimer = Nothing
        _elapsedTimer.Stop()
        IsBusy = False
        ' The two checks differ at the boundary. At exactly 20000 ms the wait ends because 20000 <
        ' 20000 is false, and the run still continues because 20000 > 20000 is also false. Above
        ' 20000 the run is abandoned and the main page is shown.
        If _elapsedTimer.ElapsedMilliseconds > 20000 Then
            MsgBox(StringTable.GetString773(), MsgBoxStyle.Exclamation, AppInfo.Title)
            Helpers.ResetPages()
            Helpers.ShowPage(GetMainPage(), Me, True, False)
            Return
        End If
        ' When the wait took under 700 ms, the handler sleeps 1000 ms in quick mode or 300 ms
        ' otherwise, keeping the wait page on screen for at least that long.
        If _elapsedTimer.ElapsedMilliseconds < 700 Then
            Application.DoEvents()
            If _isQuickMode Then
                Thread.Sleep(1000)
            Else
                Thread.Sleep(300)
            End If
            Application.DoEvents()
        End If
        If _isLocked And Helpers.IsAdmin Then
            If Helpers.IsRestoreSupported Then
                StatusLabel.Text = Helpers.Translate(StringTable.GetString774())
                Application.DoEvents()
                Try
                    ' Opens the LocalMachine key writable and sets a DWORD to 0. If the key is
                    ' missing, OpenSubKey returns Nothing and SetValue throws, which is caught and
                    ' logged.
                    Using cr As RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey(StringTable.GetString775(), True)
                        cr.SetValue(StringTable.GetString776(), 0, RegistryValueKind.DWord)
                    End Using
                Catch cc As Exception
                    Helpers.LogError(StringTable.GetString777(), cc.Message)
                End Try
                Try
                    Dim cd As Object = GetObject(StringTable.GetString778())
                    If cd IsNot Nothing Then
                        ' The description passed to the COM call comes from a setting. When that
                        ' setting is empty, it falls back to a fixed prefix plus AppInfo.Title.
                        Dim ce As String = Helpers.ReadSetting(StringTable.GetString73(), StringTable.GetString703(), StringTable.GetBlankText())
                        If ce.Length = 0 Then
                            ce = StringTable.GetString779() + AppInfo.Title
                        End If
                        If CallByName(cd, StringTable.GetString780(), CallType.Get, ce, 0, 100) = 0 Then
                        End If
                    End If
                Catch cf As Exception
                    Helpers.LogError(StringTable.GetString781(), cf.Message)
                    MsgBox(StringTable.GetString782() + cf.Message, MsgBoxStyle.Exclamation, AppInfo.Title)
                End Try
                StatusLabel.Text = StringTable.GetBlankText()
                Application.DoEvents()
            Else
                ' Used when the restore feature is unsupported. The translated notice is shown for
                ' 1.5 seconds before processing continues.
                StatusLabel.Text = Helpers.Translate(StringTable.GetString783())
                Application.DoEvents()
                Thread.Sleep(1500)
            End If
        End If
        HeaderLabel.Text = StringTable.GetString391()
        StopButton.Enabled = True
        ProgressIndicator.Visible = True
        AnimationPictureBox.Visible = True
        If _hideTipLabel Then
            TipLabel.Text = StringTable.GetBlankText()
        Else
            TipLabel.Text = PickRandomTip()
        End If
        Helpers.ResetPages()
        Helpers.ShowPage(GetProgressPage(), Me, True, False)
        ' Sets the _isBusy field, which is separate from the IsBusy property set earlier.
        ' _elapsedTicks starts at 0 and is later shown as a size on the results page.
        _isBusy = True
        _elapsedTicks = 0
        ' For each line, field 1 names a group and field 3 gives a count. For example, a group "X"
        ' with count 3 tests keys formed from X, the separator text and the indexes 1, 2 and 3.
        ' Each deletable key is passed to ProcessEntry. A non-numeric field 3 makes CInt throw,
        ' and this handler has no Try.
        For Each ch As String In EntryLines
            Dim cg As String = ch.Split("|"c)(1)
            ProcessedGroups(cg) = 0
            Dim ci As Integer = CInt(ch.Split("|"c)(3))
            For cj As Integer = 1 To ci
                If IsDeletable(cg & StringTable.GetString629() & CStr(cj)) Then
                    ProcessEntry(True, cg, cj, False)
                End If
            Next
        Next
        ' The result timer polls every 200 ms. Unlike the wait timer, it has no time limit.
        _animationTimer = New System.Windows.Forms.Timer()
        _animationTimer.Interval = 200
        AddHandler _animationTimer.Tick, New EventHandler(AddressOf OnResultTimerTick)
        _animationTimer.Enabled = True
    End Sub

    Private Sub OnResultTimerTick(ca As Object, cb As EventArgs)
        If Helpers.IsPaused Then
            Return
        End If
        ' Keeps waiting while either queue has work, so results appear only after all queued work
        ' is done.
        If _pendingFiles.Length > 0 Or PendingWork.Length > 0 Then
            Return
        End If
        _animationTimer.Enabled = False
        _animationTimer = Nothing
        _isBusy = False
        If IsBusy Then
            IsBusy = False
        End If
        Dim cc As Integer = 0
        Dim cd As DictionaryEntry
        ' Counts ItemNotes entries with a non-empty value. That count decides between the count
        ' message with the picture and the plain message without it.
        For Each cd In ItemNotes
            If cd.Value.ToString().Length > 0 Then
                cc += 1
            End If
        Next
        If cc > 0 Then
            ResultsLinkLabel.Text = Helpers.Translate(StringTable.GetString784()) + StringTable.GetString458() + CStr(cc) + StringTable.GetString458() + Helpers.Translate(StringTable.GetString785())
            ResultsPictureBox.Visible = True
        Else
            ResultsLinkLabel.Text = Helpers.Translate(StringTable.GetString786())
            ResultsPictureBox.Visible = False
        End If
        AnimationPictureBox.Visible = False
        ProgressIndicator.Visible = False
        AnimationPictureBox.Image = Nothing
        StopButton.Enabled = False
        Application.DoEvents()
        ' 0 To 10 runs 11 times, a pause of about 1.1 seconds that keeps pumping messages so the
        ' form repaints.
        For ce As Integer = 0 To 10
            Thread.Sleep(100)
            Application.DoEvents()
        Next
        ShutdownLabel.Visible = False
        ' A negative _elapsedTicks shows the fixed string-table text instead of a formatted size.
        If _elapsedTicks >= 0 Then
            SizeLabel.Text = FormatSize(False, _elapsedTicks)
        Else
            SizeLabel.Text = StringTable.GetString391()
        End If
        If _hideTipLabel Then
            ResultTipLabel.Text = StringTable.GetBlankText()
        Else
            ResultTipLabel.Text = PickRandomTip()
        End If
        Helpers.ResetPages()
        Helpers.ShowPage(GetResultsPage(), Me, True, False)
        ' Either shutdown option triggers the external command. It is started with a hidden
        ' window, and a start failure is only logged.
        If ShutdownMenuItem.Checked Or ShutdownCheckBox.Checked Then
            ShutdownLabel.Visible = True
            Application.DoEvents()
            Dim cf As ProcessStartInfo = New ProcessStartInfo()
            cf.FileName = StringTable.GetString787()
            cf.Arguments = StringTable.GetString788()
            cf.CreateNoWindow = False
            cf.WindowStyle = ProcessWindowStyle.Hidden
            Try
                Dim cg As Process = New Process() With {.StartInfo = cf}
                cg.Start()
            Catch ch As Exception
                Helpers.LogError(StringTable.GetString789(), ch.Message)
            End Try
        End If
    End Sub

End Class
End Namespace
