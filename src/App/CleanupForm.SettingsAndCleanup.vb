' Runs the settings-page actions and the cleanup sequence of the form. Link handlers delete data
' files, cache or download files, or reset stored settings, then start a new copy of the
' executable and close this one. Other handlers edit a pipe-separated entry list, which is saved
' to a data-folder file and shown in a list view. StartCleanup shows a busy panel and starts a 100
' ms timer: CheckCleanupProgress waits until _pendingFiles and PendingJob are empty or 20 seconds
' pass, then runs the optional admin step and calls CleanEntry for each selected item. It then
' starts a 200 ms timer whose ShowSummary waits on the same two values and shows the result; both
' timers ignore ticks while AppHelpers.IsPaused is set.
Imports System.IO
Imports System.IO.File
Imports System.Threading
Imports Microsoft.Win32
Imports App.Resources

Namespace App
Partial Public Class CleanupForm : Inherits System.Windows.Forms.Form

    Private _cacheFolder As String
    Private _basePath As String
    ''' <summary>
    ''' Set to 0 just before the CleanEntry loop; ShowSummary formats it only when it is zero or
    ''' more and shows fixed text for a negative total.
    ''' </summary>
    Private _totalBytes As Long
    Private _isRunning As Boolean
    ''' <summary>
    ''' Both timer handlers read its Length, so it must hold an array, not Nothing, while they tick;
    ''' a non-empty array means work is still pending.
    ''' </summary>
    Private _pendingFiles() As String
    ''' <summary>
    ''' Each line is split on the pipe character; field 1 is the item name and field 3 is the number
    ''' of sub-items, read with CInt.
    ''' </summary>
    Private EntryLines() As String
    ''' <summary>
    ''' ShowSummary counts every entry whose value text is non-empty as one failure.
    ''' </summary>
    Private EntryTags As Hashtable
    Private _showHidden As Boolean
    Private _hideFooterNotice As Boolean
    ''' <summary>
    ''' Acted on only when the process also has admin rights.
    ''' </summary>
    Private _registryFixPending As Boolean
    Private PendingJob As String
    Private IsBusy As Boolean
    Private ResultItems() As String
    Private _pollTimer As System.Windows.Forms.Timer
    Private _animationTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' StartFullCleanup sets 2 and StartQuickCleanup sets 6; ShowReport shows HeaderPanel only for
    ''' 2.
    ''' </summary>
    Private _cleanupMode As Integer
    ''' <summary>
    ''' Reset and started by StartCleanup and never created here, so it must exist before the first
    ''' run; it drives both the 20-second limit and the 700 ms minimum display.
    ''' </summary>
    Private _operationStopwatch As Stopwatch

    ''' <summary>
    ''' Without admin rights, starts this executable again with a fixed argument and ignores a
    ''' failure; with admin rights, starts a different fixed target, and a failure is logged and
    ''' reported in a message box.
    ''' </summary>
    Private Sub RestartApplication(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

        If Not AppHelpers.IsAdmin Then
            Try
                Process.Start(Application.ExecutablePath, StringTable.CachedString597)
            Catch ex As Exception

            End Try
        Else
            Try
                Process.Start(StringTable.CachedString736, StringTable.Literal0)
            Catch ex As Exception
                AppHelpers.LogError(StringTable.CachedString737, ex.Message)
                MsgBox(StringTable.CachedString738, MsgBoxStyle.Exclamation, AppInfo.Title)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' After the user confirms, deletes two files from the data folder. It then starts a fresh
    ''' instance before closing this form, so the new instance does not see those files.
    ''' </summary>
    Private Sub ResetAndRestart(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        If MsgBox(AppHelpers.Translate(StringTable.CachedString585), MsgBoxStyle.Information Or MsgBoxStyle.YesNo, AppInfo.Title) = MsgBoxResult.No Then Exit Sub

        AppHelpers.DeleteFile(AppInfo.DataFolder & StringTable.CachedString739)
        AppHelpers.DeleteFile(AppInfo.DataFolder & StringTable.CachedString722)

        Try
            Process.Start(Application.ExecutablePath)
        Catch ex As Exception

        End Try

        Me.Close()
    End Sub

    ''' <summary>
    ''' Overwrites each key of EntryFields in one settings section with the same fixed value,
    ''' instead of deleting the keys, and then restarts.
    ''' </summary>
    Private Sub ClearRegisteredFoldersAndRestart(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        If MsgBox(AppHelpers.Translate(StringTable.CachedString585), MsgBoxStyle.Information Or MsgBoxStyle.YesNo, AppInfo.Title) = MsgBoxResult.No Then Exit Sub
        ' DoEvents lets the wait cursor paint before the loop blocks the UI thread.
        Me.Cursor = Cursors.WaitCursor : Application.DoEvents()

        For Each Entry As DictionaryEntry In EntryFields

            AppHelpers.WriteSetting(StringTable.CachedString740, CStr(Entry.Key), StringTable.CachedString393)

        Next

        Me.Cursor = Cursors.Default

        Try
            Process.Start(Application.ExecutablePath)
        Catch ex As Exception

        End Try

        Me.Close()
    End Sub

    Private Sub ClearLogAndRestart(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        If MsgBox(AppHelpers.Translate(StringTable.CachedString585), MsgBoxStyle.Information Or MsgBoxStyle.YesNo, AppInfo.Title) = MsgBoxResult.No Then Exit Sub

        AppHelpers.DeleteFile(AppInfo.DataFolder & StringTable.CachedString741)

        Try
            Process.Start(Application.ExecutablePath)
        Catch ex As Exception

        End Try

        Me.Close()
    End Sub

    ''' <summary>
    ''' Deletes top-level files matching the pattern in _cacheFolder. Any error is logged and the
    ''' method returns without the message or restart, so files deleted before the error stay gone.
    ''' </summary>
    Private Sub ClearCacheAndRestart(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Dim dir As IO.DirectoryInfo

        Try
            dir = New IO.DirectoryInfo(_cacheFolder)
            For Each filee As IO.FileInfo In dir.GetFiles(StringTable.CachedString742, SearchOption.TopDirectoryOnly)
                Kill(filee.FullName)
            Next
        Catch ex As Exception
            AppHelpers.LogError(StringTable.CachedString743, ex.Message)
            Exit Sub
        End Try

        MsgBox(StringTable.CachedString744, MsgBoxStyle.Information, AppInfo.Title)

        Try
            Process.Start(Application.ExecutablePath)
        Catch ex As Exception

        End Try

        Me.Close()
    End Sub

    ''' <summary>
    ''' Does nothing if _basePath is missing. The setting is reset only after every matching file
    ''' was deleted, because it sits in the same Try as the Kill loop.
    ''' </summary>
    Private Sub ClearDownloadsAndRestart(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Dim dir As IO.DirectoryInfo

        If Not AppHelpers.DirectoryExists(_basePath) Then Exit Sub

        Try
            dir = New IO.DirectoryInfo(_basePath)
            For Each filee As IO.FileInfo In dir.GetFiles(StringTable.CachedString553, SearchOption.TopDirectoryOnly)
                Kill(filee.FullName)
            Next
            AppHelpers.WriteSetting(StringTable.Literal73, StringTable.CachedString552, StringTable.Literal0)
        Catch ex As Exception
            AppHelpers.LogError(StringTable.CachedString745, ex.Message)
            Exit Sub
        End Try

        MsgBox(StringTable.CachedString744, MsgBoxStyle.Information, AppInfo.Title)

        Try
            Process.Start(Application.ExecutablePath)
        Catch ex As Exception

        End Try

        Me.Close()
    End Sub

    Private Sub OpenDownloadFolder(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Dim dir As IO.DirectoryInfo

        If Not AppHelpers.DirectoryExists(_basePath) Then Exit Sub

        Try
            dir = New IO.DirectoryInfo(_basePath)
            ' The folder is opened in the shell only when at least one file matches the download
            ' pattern; an empty folder gets a message instead.
            If dir.GetFiles(StringTable.CachedString553, SearchOption.TopDirectoryOnly).Count = 0 Then
                MsgBox(AppHelpers.Translate(StringTable.CachedString746), MsgBoxStyle.Information, AppInfo.Title) : Exit Sub
            End If

            Process.Start(_basePath)

        Catch ex As Exception
            AppHelpers.LogError(StringTable.CachedString747, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Builds one entry as prefix, separator, filter text, separator, log text, separator, then
    ''' optional flags. RefreshList splits on the pipe character and reads fields 1 to 3, so this
    ''' field order must match it.
    ''' </summary>
    Private Sub AddEntry(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Beeps and adds nothing if either text box is empty.
        If Me.GetFilterTextBox.Text.Length = 0 Or Me.GetLogTextBox.Text.Length = 0 Then Beep() : Exit Sub

        Dim Prefix As String = StringTable.Literal17
        ' All three checks set the same alternate prefix, so a match on any of the three start
        ' texts selects it; later checks never change it back.
        If Me.GetFilterTextBox.Text.StartsWith(StringTable.CachedString748) Then Prefix = StringTable.Literal21
        If Me.GetFilterTextBox.Text.StartsWith(StringTable.CachedString749) Then Prefix = StringTable.Literal21
        If Me.GetFilterTextBox.Text.StartsWith(StringTable.CachedText750) Then Prefix = StringTable.Literal21

        Dim Entry As String = Prefix & StringTable.CachedString589 & Me.GetFilterTextBox.Text & StringTable.CachedString589 & Me.GetLogTextBox.Text & StringTable.CachedString589

        ' Flags go after the last separator, so they end up in field 3, which RefreshList scans
        ' for them.
        If Me.GetDebugCheck.Checked Then Entry = Entry & StringTable.CachedText751
        If Me.GetVerboseCheck.Checked Then Entry = Entry & StringTable.CachedText752

        Me.GetRecentList.Items.Add(Entry)

        Me.GetFilterTextBox.Text = StringTable.Literal0
        Me.GetLogTextBox.Text = StringTable.Literal0
        Me.GetDebugCheck.Checked = False
        Me.GetVerboseCheck.Checked = False

        ' The file is rebuilt from scratch, one line per item of GetRecentList, so its order
        ' matches the list.
        AppHelpers.DeleteFile(AppInfo.DataFolder & StringTable.CachedText753)

        Try
            For Each i As String In Me.GetRecentList.Items
                IO.File.AppendAllText(AppInfo.DataFolder & StringTable.CachedText753, i & StringTable.CachedString604)
            Next
        Catch ex As Exception
            AppHelpers.LogError(StringTable.CachedText754, ex.Message)
        End Try

        ' RefreshList reloads both lists from the file just written, so the file decides what is
        ' shown.
        RefreshList()
        AppHelpers.WriteSetting(StringTable.Literal73, StringTable.CachedString590, StringTable.Literal0)

    End Sub

    ''' <summary>
    ''' Reloads GetRecentList and GetFilesListView together from the entry file. Rows are added to
    ''' both only for accepted lines, so a list-view index equals the matching GetRecentList index;
    ''' RemoveSelectedEntry relies on this. With no file, both lists are left empty.
    ''' </summary>
    Private Sub RefreshList()
        Dim Temp() As String
        Dim Entry As String
        Dim u As String
        Dim m As ListViewItem
        Dim Parts() As String

        Me.GetRecentList.Items.Clear()
        Me.GetFilesListView.Items.Clear()

        If AppHelpers.FileExists(AppInfo.DataFolder & StringTable.CachedText753) = False Then Exit Sub

        Try
            Temp = IO.File.ReadAllLines(AppInfo.DataFolder & StringTable.CachedText753)

            For Each Entry In Temp
                ' Lines of five characters or fewer, or lines without the separator, are skipped
                ' in both lists.
                If Entry.Length > 5 And Entry.Contains(StringTable.CachedString589) Then
                    Me.GetRecentList.Items.Add(Entry) : Parts = Entry.Split(CChar("|")) : u = StringTable.Literal0

                    ' The third list-view column is built from flag texts found in field 3. A line
                    ' with fewer than four pipe fields throws here, and the catch then stops
                    ' loading the remaining lines.
                    If Parts(3).Contains(StringTable.CachedText755) Then u = u & StringTable.CachedText756
                    If Parts(3).Contains(StringTable.CachedText757) Then u = u & StringTable.CachedText758
                    ' If the built label ends with CachedString643, its last two characters are
                    ' cut off.
                    If u.EndsWith(StringTable.CachedString643) Then u = u.Remove(u.Length - 2, 2)

                    m = New ListViewItem(Parts(1))
                    m.SubItems.Add(Parts(2))
                    m.SubItems.Add(u)
                    Me.GetFilesListView.Items.Add(m)
                End If
            Next
        Catch ex As Exception
            AppHelpers.LogError(StringTable.CachedText759, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the list-view selection to remove the matching GetRecentList item, then rewrites the
    ''' file. If nothing is left, the file stays deleted and RefreshList then leaves both lists
    ''' empty.
    ''' </summary>
    Private Sub RemoveSelectedEntry(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.GetFilesListView.SelectedIndices.Count = 0 Then Beep() : Exit Sub
        If MsgBox(AppHelpers.Translate(StringTable.CachedString585), MsgBoxStyle.Information Or MsgBoxStyle.YesNo, AppInfo.Title) = MsgBoxResult.No Then Exit Sub

        Dim selection As Integer

        Try
            selection = Me.GetFilesListView.SelectedIndices(0)
            Me.GetRecentList.Items.RemoveAt(selection)

            AppHelpers.DeleteFile(AppInfo.DataFolder & StringTable.CachedText753)

            If Me.GetRecentList.Items.Count > 0 Then

                For Each i As String In Me.GetRecentList.Items
                    IO.File.AppendAllText(AppInfo.DataFolder & StringTable.CachedText753, i & StringTable.CachedString604)
                Next

            End If
        Catch ex As Exception
            AppHelpers.LogError(StringTable.CachedText760, ex.Message)
        End Try

        AppHelpers.WriteSetting(StringTable.Literal73, StringTable.CachedString590, StringTable.Literal0)

        RefreshList()
    End Sub

    ''' <summary>
    ''' Swaps the selected item with the one above it and moves the selection along; for example,
    ''' with index 3 selected, items 2 and 3 trade places and index 2 becomes selected. The top item
    ''' cannot move. Only the in-memory list changes.
    ''' </summary>
    Private Sub MoveEntryUp(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.GetExcludeList.SelectedIndex = -1 Then Beep() : Exit Sub
        If Me.GetExcludeList.Items.Count = 0 Then Exit Sub

        Try
            Dim i As Integer

            i = Me.GetExcludeList.SelectedIndex

            If i = 0 Then Exit Sub

            Dim mov As String

            mov = CStr(Me.GetExcludeList.Items(i - 1))


            Me.GetExcludeList.Items(i - 1) = Me.GetExcludeList.Items(i)
            Me.GetExcludeList.Items(i) = mov
            Me.GetExcludeList.SelectedIndex = i - 1

        Catch ex As Exception
            AppHelpers.LogError(StringTable.CachedText761, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of MoveEntryUp: swaps with the next item, and the last item cannot move.
    ''' </summary>
    Private Sub MoveEntryDown(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.GetExcludeList.SelectedIndex = -1 Then Beep() : Exit Sub
        If Me.GetExcludeList.Items.Count = 0 Then Exit Sub

        Try
            Dim i As Integer

            i = Me.GetExcludeList.SelectedIndex

            If i = Me.GetExcludeList.Items.Count - 1 Then Exit Sub

            Dim mov As String

            mov = CStr(Me.GetExcludeList.Items(i + 1))

            Me.GetExcludeList.Items(i + 1) = Me.GetExcludeList.Items(i)
            Me.GetExcludeList.Items(i) = mov
            Me.GetExcludeList.SelectedIndex = i + 1

        Catch ex As Exception
            AppHelpers.LogError(StringTable.CachedText762, ex.Message)
        End Try
    End Sub

    Private Sub RemoveSelectedPath(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Me.ItemList.SelectedIndex > -1 Then Me.ItemList.Items.RemoveAt(Me.ItemList.SelectedIndex)
        Catch ex As Exception
            AppHelpers.LogError(StringTable.CachedText763, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' InputBox returns an empty string on Cancel, so Cancel and blank input both exit without a
    ''' message. Input of 1 to 4 characters is rejected with a notice. Longer text is added as
    ''' typed, with no check for duplicates or whether the path exists.
    ''' </summary>
    Private Sub AddPath(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim m As String

        m = InputBox(AppHelpers.Translate(StringTable.CachedText764), AppInfo.Title, StringTable.Literal0)
        If m.Length = 0 Then Exit Sub
        If m.Length < 5 Then MsgBox(AppHelpers.Translate(StringTable.CachedText765), MsgBoxStyle.Information, AppInfo.Title) : Exit Sub

        Me.ItemList.Items.Add(m)
    End Sub

    Private Sub ExitAndRestart(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        ' Sets the profile selection to -1 before the new instance starts, then closes this form.
        Me.SetSelectedProfile(-1)
        Try
            Process.Start(Application.ExecutablePath)
        Catch ex As Exception

        End Try

        Me.Close()
    End Sub

    Private Sub StartFullCleanup(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Clears ResultItems and sets mode 2, which ShowReport later uses to pick HeaderPanel.
        ResultItems = New String() {}
        _cleanupMode = 2
        StartCleanup()
    End Sub

    Private Sub StartQuickCleanup(ByVal sender As Object, ByVal e As System.EventArgs)
        ' When the check box is ticked, starts an extra process before the cleanup sequence
        ' begins.
        If Me.GetShowHiddenCheck.Checked Then
            AppHelpers.StartProcess(StringTable.CachedText766, StringTable.CachedString420)
        End If

        ResultItems = New String() {}
        _cleanupMode = 6
        StartCleanup()
    End Sub

    ''' <summary>
    ''' Reads a language-specific file built from AppFolder, a fixed part, LanguageCode and a
    ''' suffix, and uses a default file when that one is missing. It returns an empty string when
    ''' the file cannot be read or has fewer than three lines. Otherwise it returns a random line
    ''' that does not start with the marker text and has at least five characters.
    ''' </summary>
    Private Function PickRandomEntry() As String
        Dim Daten() As String
        Dim Datei As String
        Dim Zufall As System.Random
        Dim Zeile As Integer

        Daten = New String() {}
        Datei = AppHelpers.AppFolder & StringTable.CachedText767 & AppHelpers.LanguageCode & StringTable.CachedString575

        If AppHelpers.FileExists(Datei) = False Then Datei = AppHelpers.AppFolder & StringTable.CachedText768


        Try
            Daten = IO.File.ReadAllLines(Datei)
        Catch ex As Exception
            AppHelpers.LogError(StringTable.CachedText769, ex.Message)
        End Try

        If Daten.Length < 3 Then AppHelpers.LogError(StringTable.CachedText770, StringTable.Literal0) : Return StringTable.Literal0

        Randomize()
        Zufall = New System.Random
        Zeile = 0

        Try
SuchZeile:
            ' The upper bound of Next is exclusive, so ten lines give an index from 0 to 9; the
            ' GoTo draws again until a line qualifies.
            Zeile = Zufall.Next(0, Daten.Length)
            If Daten(Zeile).StartsWith(StringTable.CachedText771) Or Daten(Zeile).Length < 5 Then GoTo SuchZeile
        Catch ex As Exception
            AppHelpers.LogError(StringTable.CachedText772, ex.Message)
        End Try

        ' If the draw throws, Zeile keeps its last value, 0 at first.
        Return Daten(Zeile)
    End Function

    Private Sub ShowReport(ByVal sender As Object, ByVal e As System.EventArgs)
        AppHelpers.HideAllPanels()

        If _cleanupMode = 2 Then
            AppHelpers.ShowPanel(Me.HeaderPanel, Me, False, False)
        Else
            AppHelpers.ShowPanel(Me.ButtonPanel, Me, True, False)
        End If
    End Sub

    Private Sub OpenFormView(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        AppHelpers.HideAllPanels()
        AppHelpers.ShowPanel(Me.HeaderPanel, Me, False, False)
    End Sub

    ''' <summary>
    ''' Marks the form busy and disables the log button before UpdateBusyState runs.
    ''' </summary>
    Private Sub BeginCleanup(ByVal sender As Object, ByVal e As System.EventArgs)
        IsBusy = True : Me.ViewLogButton.Enabled = False
        UpdateBusyState()
    End Sub

    Private Sub StartCleanup()
        ' With _showHidden set, the busy panel shows a random line from PickRandomEntry; otherwise
        ' it shows fixed text.
        If _showHidden Then
            Me.FolderLabel.Text = PickRandomEntry()
        Else
            Me.FolderLabel.Text = StringTable.CachedText773
        End If

        AppHelpers.HideAllPanels()
        AppHelpers.ShowPanel(Me.FolderPanel, Me, True, False)

        IsBusy = True
        UpdateBusyState()

        _operationStopwatch.Reset()
        _operationStopwatch.Start()

        ' Each run creates a new timer and attaches CheckCleanupProgress to it; the handler later
        ' disables and drops the timer, so ticks stop.
        _pollTimer = New System.Windows.Forms.Timer
        _pollTimer.Interval = 100
        AddHandler _pollTimer.Tick, New System.EventHandler(AddressOf CheckCleanupProgress)
        _pollTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Keeps returning while _pendingFiles or PendingJob holds work and less than 20000 ms have
    ''' passed. Once it goes on, a run over 20000 ms shows a warning and returns to ButtonPanel
    ''' without cleaning anything.
    ''' </summary>
    Private Sub CheckCleanupProgress(ByVal sender As Object, ByVal e As System.EventArgs)
        If AppHelpers.IsPaused Then Exit Sub

        If _pendingFiles.Length > 0 Or PendingJob.Length > 0 Then

            If _operationStopwatch.ElapsedMilliseconds < 20000 Then Exit Sub

        End If

        ' The timer is stopped before any DoEvents or Sleep below, so a queued tick cannot enter
        ' this handler a second time.
        _pollTimer.Enabled = False
        _pollTimer = Nothing
        _operationStopwatch.Stop()

        IsBusy = False

        If _operationStopwatch.ElapsedMilliseconds > 20000 Then
            MsgBox(StringTable.CachedText774, MsgBoxStyle.Exclamation, AppInfo.Title)
            AppHelpers.HideAllPanels()
            AppHelpers.ShowPanel(Me.ButtonPanel, Me, True, False)
            Exit Sub
        End If

        ' If the wait ended in under 700 ms, for example at 200 ms, the thread sleeps 1000 ms (300
        ' ms without _showHidden), so the busy panel stays visible for a moment.
        If _operationStopwatch.ElapsedMilliseconds < 700 Then
            Application.DoEvents()

            If _showHidden = True Then
                Thread.Sleep(1000)
            Else
                Thread.Sleep(300)
            End If

            Application.DoEvents()
        End If

        ' Runs only when the flag is set and the process has admin rights; on unsupported systems
        ' it shows a notice for 1.5 s instead.
        If _registryFixPending And AppHelpers.IsAdmin Then

            If AppHelpers.IsSupportedSystem Then

                Me.FolderLabel.Text = AppHelpers.Translate(StringTable.CachedText775) : Application.DoEvents()

                Try
                    ' Opens the subkey for writing and sets a DWORD value of 0. OpenSubKey returns
                    ' Nothing for a missing key, so SetValue would throw; the catch logs that.
                    Using kPath As RegistryKey = Global.App.B.AppFileSystemHost.Registry.LocalMachine.OpenSubKey(StringTable.CachedText776, True)
                        kPath.SetValue(StringTable.CachedText777, 0, RegistryValueKind.DWord)
                    End Using
                Catch ex As Exception
                    AppHelpers.LogError(StringTable.CachedText778, ex.Message)
                End Try

                Try
                    ' GetObject binds to a COM object by its moniker, and CallByName calls a
                    ' method on it late-bound. It passes a description (the stored setting, or a
                    ' fixed prefix plus the title when that is empty) and the numbers 0 and 100.
                    ' The returned value is not acted on.
                    Dim Objekt As Object = GetObject(StringTable.CachedText779)

                    If Objekt IsNot Nothing Then

                        Dim Datei As String

                        Datei = AppHelpers.ReadSetting(StringTable.Literal73, StringTable.CachedString704, StringTable.Literal0)
                        If Datei.Length = 0 Then Datei = StringTable.CachedText780 & AppInfo.Title

                        Select Case CallByName(Objekt, StringTable.CachedText781, CallType.Method, Datei, 0, 100)
                            Case 0

                        End Select

                    End If
                Catch ex As Exception
                    AppHelpers.LogError(StringTable.CachedText782, ex.Message)

                    ' A failure is logged and also shown to the user with the exception text.
                    MsgBox(StringTable.CachedText783 & ex.Message, MsgBoxStyle.Exclamation, AppInfo.Title)
                End Try

                Me.FolderLabel.Text = StringTable.Literal0 : Application.DoEvents()

            Else
                Me.FolderLabel.Text = AppHelpers.Translate(StringTable.CachedText784) : Application.DoEvents()
                Thread.Sleep(1500)
            End If
        End If

        Me.SizeLabel2.Text = StringTable.CachedString393
        Me.ViewLogButton.Enabled = True
        Me.ExtractProgressBar.Visible = True
        Me.GetLogoPicture.Visible = True

        If _hideFooterNotice Then
            Me.ErrorLabel.Text = StringTable.Literal0
        Else
            Me.ErrorLabel.Text = PickRandomTip()
        End If

        AppHelpers.HideAllPanels()
        AppHelpers.ShowPanel(Me.FilePanel, Me, True, False)

        ' Marks the run as started and resets the byte total before CleanEntry adds to it.
        _isRunning = True
        _totalBytes = 0

        ' For each line, resets the SelectedNames counter for field 1, then checks sub-items 1
        ' through the count in field 3. For example, a count of 3 tests the name plus
        ' CachedString630 plus 1, 2 and 3, and cleans each selected one. A count of 0 tests none.
        For Each Entry In EntryLines
            Dim name As String

            name = Entry.Split(CChar("|"))(1)
            SelectedNames.Item(name) = 0

            For i = 1 To CInt(Entry.Split(CChar("|"))(3))
                If IsItemSelected(name & StringTable.CachedString630 & i) Then Me.CleanEntry(True, name, i, False)
            Next
        Next

        ' ShowSummary then polls every 200 ms until no work is pending.
        _animationTimer = New System.Windows.Forms.Timer
        _animationTimer.Interval = 200
        AddHandler _animationTimer.Tick, New System.EventHandler(AddressOf ShowSummary)
        _animationTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Waits for _pendingFiles and PendingJob to empty, then stops its timer and clears the running
    ''' and busy flags. It reports the number of non-empty EntryTags values as failures, for example
    ''' "text, 2, text" with ForumLink shown, or a success text with ForumLink hidden. Finally it
    ''' shows the size total on ExtractPanel.
    ''' </summary>
    Private Sub ShowSummary(ByVal sender As Object, ByVal e As System.EventArgs)
        If AppHelpers.IsPaused Then Exit Sub

        If _pendingFiles.Length > 0 Or PendingJob.Length > 0 Then Exit Sub

        _animationTimer.Enabled = False
        _animationTimer = Nothing
        _isRunning = False

        If IsBusy Then
            IsBusy = False
        End If

        Dim failedCount As Integer = 0

        For Each Entry As DictionaryEntry In EntryTags

            If Entry.Value.ToString.Length > 0 Then failedCount = failedCount + 1

        Next

        If failedCount > 0 Then
            Me.HomepageLink.Text = AppHelpers.Translate(StringTable.CachedText785) & StringTable.CachedString460 & failedCount & StringTable.CachedString460 & AppHelpers.Translate(StringTable.CachedText786)
            Me.ForumLink.Visible = True
        Else
            Me.HomepageLink.Text = AppHelpers.Translate(StringTable.CachedText787)
            Me.ForumLink.Visible = False
        End If

        Me.GetLogoPicture.Visible = False
        Me.ExtractProgressBar.Visible = False

        Me.GetLogoPicture.Image = Nothing

        Me.ViewLogButton.Enabled = False

        Application.DoEvents()

        ' The loop runs for j from 0 to 10, eleven passes, so the UI pauses about 1.1 s while
        ' still processing window messages.
        For j = 0 To 10
            Thread.Sleep(100) : Application.DoEvents()
        Next

        Me.GetPathLabel.Visible = False

        If _totalBytes >= 0 Then
            Me.WarningLabel.Text = Me.FormatSize(False, _totalBytes)
        Else
            Me.WarningLabel.Text = StringTable.CachedString393
        End If

        If _hideFooterNotice Then
            Me.VersionLabel2.Text = StringTable.Literal0
        Else
            Me.VersionLabel2.Text = PickRandomTip()
        End If

        AppHelpers.HideAllPanels()
        AppHelpers.ShowPanel(Me.ExtractPanel, Me, True, False)

        ' If either check box is ticked, the path label is shown and a fixed command starts with a
        ' hidden window; a start failure is only logged.
        If Me.GetShowHiddenCheck.Checked Or Me.GetAutoSaveCheck.Checked Then

            Me.GetPathLabel.Visible = True : Application.DoEvents()

            Dim Prozess As New ProcessStartInfo
            Prozess.FileName = StringTable.CachedText788
            Prozess.Arguments = StringTable.CachedText789
            Prozess.CreateNoWindow = False
            Prozess.WindowStyle = ProcessWindowStyle.Hidden

            Try
                Process.Start(Prozess)
            Catch ex As Exception
                AppHelpers.LogError(StringTable.CachedText790, ex.Message)
            End Try

        End If
    End Sub

End Class
End Namespace
