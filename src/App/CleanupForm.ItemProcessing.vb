' Cleans and measures the numbered items of each group and keeps the form's size and status
' displays in step with that work. ProcessItem checks one item against a row of gates, then runs
' the item's rule through one or more cleaners, once or twice. RecordSizeAndRefresh is the common
' point for adding bytes and redrawing, throttled by two stopwatches. All per-item state lives in
' hashtables keyed by group name, separator and index: ItemKeys for bytes, EntryTags and
' EntryNotes for text, EntryStatus for state. SelectedNames holds one total per group, and
' LoadRegistryItems turns a registry rule text into a call to CleanRegistryKey.
Namespace App
Partial Public Class CleanupForm
    Inherits Form

    ''' <summary>
    ''' Byte count per item key. ProcessItem sets it to 0 at the start of each pass and
    ''' RecordSizeAndRefresh adds to it. Items that are not NotSelected are summed into their
    ''' group's total.
    ''' </summary>
    Private ItemKeys As Hashtable
    ''' <summary>
    ''' Note text per item key. It is cleared at the start of each pass and appended to by
    ''' RecordSizeAndRefresh. After a two-pass run it holds the notes saved from the True pass.
    ''' </summary>
    Private EntryNotes As Hashtable
    ''' <summary>
    ''' When False, the group's problem picture is hidden even if items have tags or failed to close
    ''' processes.
    ''' </summary>
    Private _showProgress As Boolean
    ''' <summary>
    ''' When False, the group's size picture stays hidden whatever the group total is.
    ''' </summary>
    Private _showSizeIcons As Boolean
    ''' <summary>
    ''' Only when True does RecordSizeAndRefresh recolor the group link. Otherwise the link keeps
    ''' whatever colors it already has.
    ''' </summary>
    Private _highlightLinks As Boolean
    ''' <summary>
    ''' When True, the logo thumbnail is not reloaded during a run.
    ''' </summary>
    Private _hideImages As Boolean
    ''' <summary>
    ''' Appended to each registry rule's exclusions in LoadRegistryItems. Its Count is read there,
    ''' so it must not be Nothing.
    ''' </summary>
    Private _extraFolders() As String
    Private _currentGroup As String
    ''' <summary>
    ''' Name of the group whose item rows in LogPanel are kept up to date. An empty string means no
    ''' group is shown, but UpdateLabels reads Length, so Nothing would throw.
    ''' </summary>
    Private FilterName As String
    ''' <summary>
    ''' Time since the last full refresh in RecordSizeAndRefresh. Unforced calls redraw only once it
    ''' passes 400 ms.
    ''' </summary>
    Private _refreshTimer2 As Stopwatch
    ''' <summary>
    ''' Paces Application.DoEvents to at most one call per 150 ms of RecordSizeAndRefresh calls.
    ''' </summary>
    Private _cleanWatch As Stopwatch

    ''' <summary>
    ''' Fills the summary labels from the grand total and the days since a stored time, then the
    ''' open group's label from its own sum and first-seen time.
    ''' </summary>
    Private Sub UpdateLabels()
        If Me._includeSubfolders = True Then
            Dim days = AppHelpers.GetSettingValue(Resources.StringTable.Literal73, Resources.StringTable.CachedString549, 0)
            ' The stored value is a Unix time in seconds; Int of the difference over 86400 gives
            ' whole days. For example, a stored 1000000 and a current 1300000 give 300000 / 86400
            ' = 3.47, so 3. With the default of 0 the result is the day count since the Unix
            ' epoch.
            days = Int((AppHelpers.GetUnixTime - days) / 86400)

            Dim totalSize As Long = CalculateTotalSize()
            Dim sizeText As String = Me.FormatSize(True, totalSize)

            Dim details As String = sizeText & Resources.StringTable.CachedText981 & AppHelpers.Translate(Resources.StringTable.CachedText982) & Resources.StringTable.CachedString460 & days & Resources.StringTable.CachedString460 & AppHelpers.Translate(Resources.StringTable.CachedString458) & Resources.StringTable.CachedText983

            ' A zero total shows the not-available text on these three labels but still leaves the
            ' size inside details for ResultLabel and TimeLabel below.
            If totalSize > 0 Then
                GetNameLabel.Text = AppHelpers.Translate(Resources.StringTable.CachedText984) & Resources.StringTable.CachedString604 & sizeText
                RequirementsLabel.Text = AppHelpers.Translate(Resources.StringTable.CachedText985) & Resources.StringTable.CachedString633 & details
                SpaceLabel.Text = AppHelpers.Translate(Resources.StringTable.CachedText985) & Resources.StringTable.CachedString633 & details
            Else
                GetNameLabel.Text = GetNotAvailableText()
                RequirementsLabel.Text = GetNotAvailableText()
                SpaceLabel.Text = GetNotAvailableText()
            End If

            ResultLabel.Text = AppHelpers.Translate(Resources.StringTable.CachedText985) & Resources.StringTable.CachedString633 & details
            TimeLabel.Text = details
        Else
            GetNameLabel.Text = GetNotAvailableText()
            RequirementsLabel.Text = GetNotAvailableText()
            SpaceLabel.Text = AppHelpers.Translate(Resources.StringTable.CachedText986)
            ResultLabel.Text = AppHelpers.Translate(Resources.StringTable.CachedText986)
            TimeLabel.Text = AppHelpers.Translate(Resources.StringTable.CachedText986)
        End If

        ' The group line is drawn only when a group is open and the subfolder option is on, the
        ' same option that selects the first branch above.
        If Me.FilterName.Length > 0 AndAlso Me._includeSubfolders = True Then
            Dim groupSize As Long = 0
            ' Sums _entries whose key starts with the group name plus separator. With entries G-1
            ' = 10 and G-2 = 5 and group G, groupSize is 15, and keys from other groups are
            ' skipped.
            For Each entry As DictionaryEntry In Me._entries
                If entry.Key.ToString.StartsWith(Me.FilterName & Resources.StringTable.CachedString630) Then
                    groupSize += entry.Value
                End If
            Next

            ' Records the first time this group was seen, so groupDays is 0 on the first view and
            ' counts up from then on.
            If Me._firstSeen.ContainsKey(Me.FilterName & Resources.StringTable.CachedString631) = False Then
                Me._firstSeen.Add(Me.FilterName & Resources.StringTable.CachedString631, AppHelpers.GetUnixTime)
            End If

            Dim groupDays As Long = Int((AppHelpers.GetUnixTime - Me._firstSeen.Item(Me.FilterName & Resources.StringTable.CachedString631)) / 86400)

            ' Controls(name) returns Nothing when no control has that name. Setting Text then
            ' throws and the catch leaves the label untouched.
            Try
                Dim groupLabel As Label = Me.LogPanel.Controls(Me.FilterName & Resources.StringTable.CachedString651)
                groupLabel.Text = AppHelpers.Translate(Resources.StringTable.CachedText987) & Resources.StringTable.CachedString633 & Me.FormatSize(True, groupSize) & Resources.StringTable.CachedText981 & AppHelpers.Translate(Resources.StringTable.CachedText982) & Resources.StringTable.CachedString460 & groupDays & Resources.StringTable.CachedString460 & AppHelpers.Translate(Resources.StringTable.CachedString458) & Resources.StringTable.CachedText983
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Processes one numbered item of a group, keyed as groupName, separator, itemIndex. Every exit
    ''' path sets a final EntryStatus, forces a refresh and clears PendingJob. A new exit must do the
    ''' same, or PendingJob keeps naming a finished item.
    ''' </summary>
    Private Sub ProcessItem(ByVal performDelete As Boolean, ByVal groupName As String, ByVal itemIndex As Integer)
        ' Item key shared by every per-item table. Group G and index 3 give G, the separator, then
        ' 3.
        Dim ch As String = groupName & Resources.StringTable.CachedString630 & itemIndex

        ' PendingJob names the item for the whole run of gates and passes and is reset to Literal0
        ' on every exit below.
        Me.PendingJob = ch
        Me._currentGroup = groupName

        Dim ce As New Hashtable
        ' The new Hashtable is discarded and replaced by the stored fields. A key missing from
        ' EntryFields leaves ce as Nothing, and the ce.Item calls below would then fail.
        ce = Me.EntryFields.Item(ch)

        If Me._firstSeen.ContainsKey(groupName & Resources.StringTable.CachedString631) = False Then
            Me._firstSeen.Add(groupName & Resources.StringTable.CachedString631, AppHelpers.GetUnixTime)
        End If

        ' The gates run in a fixed order: not selected, processes running, admin needed, feature
        ' missing, busy. The first one that fails sets the item's final state.
        If Me.IsItemSelected(ch) = False Then
            Me.EntryStatus.Item(ch) = EntryState.NotSelected
            Me.RecordSizeAndRefresh(ch, True, 0, Resources.StringTable.Literal0, Resources.StringTable.Literal0)
            Me.PendingJob = Resources.StringTable.Literal0
            Exit Sub
        End If

        ' ProcessRunning is shown before the close attempt. If closing succeeds, processing
        ' carries on and a later state overwrites it.
        If Me.CountRunningProcesses(groupName) > 0 Then
            Me.EntryStatus.Item(ch) = EntryState.ProcessRunning
            Me.RecordSizeAndRefresh(ch, True, 0, Resources.StringTable.Literal0, Resources.StringTable.Literal0)

            If Me.TryCloseProcesses(groupName) = False Then
                Me.EntryStatus.Item(ch) = EntryState.ProcessCloseFailed
                Me.RecordSizeAndRefresh(ch, True, 0, Resources.StringTable.Literal0, Resources.StringTable.Literal0)
                Me.PendingJob = Resources.StringTable.Literal0
                Exit Sub
            End If
        End If

        ' A rule flagged in CachedString649 stops here unless the process runs as administrator.
        If ce.Item(Resources.StringTable.CachedString649) = Resources.StringTable.Literal75 AndAlso AppHelpers.IsAdministrator = False Then
            Me.EntryStatus.Item(ch) = EntryState.RequiresAdmin
            Me.RecordSizeAndRefresh(ch, True, 0, Resources.StringTable.Literal0, Resources.StringTable.Literal0)
            Me.PendingJob = Resources.StringTable.Literal0
            Exit Sub
        End If

        ' A rule flagged in CachedText875 stops here when HasFeatureAccess is False.
        If ce.Item(Resources.StringTable.CachedText875) = Resources.StringTable.Literal75 AndAlso AppHelpers.HasFeatureAccess = False Then
            Me.EntryStatus.Item(ch) = EntryState.FeatureUnavailable
            Me.RecordSizeAndRefresh(ch, True, 0, Resources.StringTable.Literal0, Resources.StringTable.Literal0)
            Me.PendingJob = Resources.StringTable.Literal0
            Exit Sub
        End If

        ' Checked before any cleaner runs, so a busy form marks the item Cancelled without
        ' touching its targets.
        If Me.IsBusy = True Then
            Me.EntryStatus.Item(ch) = EntryState.Cancelled
            Me.RecordSizeAndRefresh(ch, True, 0, Resources.StringTable.Literal0, Resources.StringTable.Literal0)
            Me.PendingJob = Resources.StringTable.Literal0
            Exit Sub
        End If

        Dim exclusions(-1) As String
        ' exclusions stays a zero-length array when the count is not positive, so the cleaners always
        ' receive an array.
        If CallByName(ce.Item(Resources.StringTable.CachedText876), Resources.StringTable.CachedText988, CallType.Get) > 0 Then
            exclusions = CallByName(ce.Item(Resources.StringTable.CachedText876), Resources.StringTable.CachedString626, CallType.Get, Resources.StringTable.CachedText771)
        End If

        Dim savedTags As String = Resources.StringTable.Literal0
        Dim savedNotes As String = Resources.StringTable.Literal0

        ' With performDelete set, the item runs twice: first with True, then with False. Each pass resets
        ' ItemKeys, EntryTags and EntryNotes for the item, so the second pass starts from zero
        ' rather than adding to the first.
        For Each deletePass As Boolean In If(performDelete = True, {True, False}, {False})
            Me.ItemKeys.Item(ch) = 0
            Me.EntryTags.Item(ch) = Resources.StringTable.Literal0
            Me.EntryNotes.Item(ch) = Resources.StringTable.Literal0

            Me.EntryStatus.Item(ch) = EntryState.Working
            Me.RecordSizeAndRefresh(ch, True, 0, Resources.StringTable.Literal0, Resources.StringTable.Literal0)

            ' Each cleaner runs only if the rule object answers True when asked, through
            ' CallByName, about its own target kind. Several can run in one pass, always in this
            ' order, and only CleanSpecialTargets is called without exclusions.
            If CallByName(ce.Item(Resources.StringTable.CachedText874), Resources.StringTable.CachedText989, CallType.Get, Resources.StringTable.CachedText861) Then Me.CleanPathTargets(deletePass, ch, ce.Item(Resources.StringTable.CachedText874), exclusions)
            If CallByName(ce.Item(Resources.StringTable.CachedText874), Resources.StringTable.CachedText989, CallType.Get, Resources.StringTable.CachedText863) Then Me.CleanFilePatterns(deletePass, ch, ce.Item(Resources.StringTable.CachedText874), exclusions)
            If CallByName(ce.Item(Resources.StringTable.CachedText874), Resources.StringTable.CachedText989, CallType.Get, Resources.StringTable.CachedText862) Then Me.CleanSqliteDatabases(deletePass, ch, ce.Item(Resources.StringTable.CachedText874), exclusions)
            If CallByName(ce.Item(Resources.StringTable.CachedText874), Resources.StringTable.CachedText989, CallType.Get, Resources.StringTable.CachedText866) Then Me.CleanSpecialTargets(deletePass, ch, ce.Item(Resources.StringTable.CachedText874))
            If CallByName(ce.Item(Resources.StringTable.CachedText874), Resources.StringTable.CachedText989, CallType.Get, Resources.StringTable.CachedText864) Then Me.LoadRegistryItems(deletePass, ch, ce.Item(Resources.StringTable.CachedText874), exclusions)
            If CallByName(ce.Item(Resources.StringTable.CachedText874), Resources.StringTable.CachedText989, CallType.Get, Resources.StringTable.CachedText865) Then Me.CleanDirectoryTargets(deletePass, ch, ce.Item(Resources.StringTable.CachedText874), exclusions)

            ' Only the True pass stores the measured size and keeps its tags and notes. With
            ' performDelete False that pass never runs, so SaveEntrySize is not called.
            If deletePass = True Then
                Me.SaveEntrySize(groupName, itemIndex, Me.ItemKeys.Item(ch))
                savedTags = Me.EntryTags.Item(ch)
                savedNotes = Me.EntryNotes.Item(ch)
            End If
        Next

        ' After the loop, ItemKeys keeps the count from the last pass, the False one, while tags
        ' and notes go back to those saved from the True pass.
        If performDelete = True Then
            Me.EntryTags.Item(ch) = savedTags
            Me.EntryNotes.Item(ch) = savedNotes
        End If

        ' Any tag text marks the whole item Failed, and this check comes before the second IsBusy
        ' check.
        If Me.EntryTags.Item(ch).ToString.Length > 0 Then
            Me.EntryStatus.Item(ch) = EntryState.Failed
            Me.RecordSizeAndRefresh(ch, True, 0, Resources.StringTable.Literal0, Resources.StringTable.Literal0)
            Me.PendingJob = Resources.StringTable.Literal0
            Exit Sub
        End If

        ' IsBusy is checked again after the passes, so a change seen here, even one made during a
        ' DoEvents call inside a refresh, marks the item Cancelled instead of Done.
        If Me.IsBusy = True Then
            Me.EntryStatus.Item(ch) = EntryState.Cancelled
            Me.RecordSizeAndRefresh(ch, True, 0, Resources.StringTable.Literal0, Resources.StringTable.Literal0)
            Me.PendingJob = Resources.StringTable.Literal0
            Exit Sub
        End If

        ' Reached only when all gates passed, no tags were collected and the form is not busy.
        Me.EntryStatus.Item(ch) = EntryState.Done
        Me.RecordSizeAndRefresh(ch, True, 0, Resources.StringTable.Literal0, Resources.StringTable.Literal0)
        Me.PendingJob = Resources.StringTable.Literal0
    End Sub
    ''' <summary>
    ''' Adds size bytes to the item and to the run total, the run total only while _isRunning. It also
    ''' appends noteText and tagText to the notes and tags. Callers pass 0 and Literal0 just to trigger a
    ''' refresh.
    ''' </summary>
    Private Sub RecordSizeAndRefresh(ByVal itemKey As String, ByVal forceRefresh As Boolean, ByVal size As Long, ByVal noteText As String, ByVal tagText As String)
        Me.ItemKeys.Item(itemKey) += size
        Me.EntryNotes.Item(itemKey) += noteText
        Me.EntryTags.Item(itemKey) += tagText

        ' _totalBytes counts only bytes added during a run, while ItemKeys always grows.
        If Me._isRunning = True Then
            Me._totalBytes += size
        End If

        ' Unforced calls are throttled. A call at 300 ms since the last refresh only records the
        ' data, while one at 450 ms redraws and restarts the timer.
        If forceRefresh = False Then
            If Me._refreshTimer2.ElapsedMilliseconds > 400 Then forceRefresh = True
        End If

        If forceRefresh = True Then
            Me._refreshTimer2.Restart()

            ' The group name is the part of itemKey before its first "-", so a group name containing
            ' "-" would point at the wrong group.
            Dim groupName As String = itemKey.Split("-"c)(0)

            ' The item count is element 3 of the array that the group's checkbox entry returns for
            ' CachedString589. Items are numbered from 1 up to that count.
            Dim itemCount As Integer = CallByName(Me._checkBoxesByName.Item(groupName), Resources.StringTable.CachedString626, CallType.Get, Resources.StringTable.CachedString589)(3)
            Dim hasProblem As Boolean = False
            Dim groupTotal As Long = 0

            ' Items that are NotSelected add neither bytes nor problems. For example, Done 100,
            ' NotSelected 50 and Working 20 give a groupTotal of 120.
            For index As Integer = 1 To itemCount
                If Me.EntryStatus.Item(groupName & Resources.StringTable.CachedString630 & index) <> EntryState.NotSelected Then
                    groupTotal += Me.ItemKeys.Item(groupName & Resources.StringTable.CachedString630 & index)
                    If Me.EntryTags.Item(groupName & Resources.StringTable.CachedString630 & index).ToString.Length > 0 Then hasProblem = True
                    If Me.EntryStatus.Item(groupName & Resources.StringTable.CachedString630 & index) = EntryState.ProcessCloseFailed Then hasProblem = True
                End If
            Next

            ' The overall total sums every group's stored value, so groups not redrawn in this
            ' call count with their last stored total.
            Me.SelectedNames.Item(groupName) = groupTotal

            Dim overallTotal As Long = 0
            For Each entry As DictionaryEntry In Me.SelectedNames
                overallTotal += entry.Value
            Next

            If hasProblem = True And Me._showProgress = True Then
                Me.SetPictureVisible(True, Resources.StringTable.CachedText990, groupName)
            Else
                Me.SetPictureVisible(False, Resources.StringTable.CachedText990, groupName)
            End If

            If groupTotal > 0 And Me._showSizeIcons = True Then
                Me.SetPictureVisible(True, Resources.StringTable.CachedText941, groupName)
            Else
                Me.SetPictureVisible(False, Resources.StringTable.CachedText941, groupName)
            End If

            ' A missing link control ends this block without changing anything; the catch is
            ' empty.
            Try
                Dim groupLink As LinkLabel = NavigationPanel.Controls.Item(groupName & Resources.StringTable.CachedString621)

                ' A total of 0 shows Literal0 rather than a formatted zero. Text is written only
                ' when it differs, so an unchanged label is not reassigned.
                Dim sizeText As String = If(groupTotal > 0, Me.FormatSize(False, groupTotal), Resources.StringTable.Literal0)
                If groupLink.Text <> sizeText Then
                    groupLink.Text = sizeText
                End If

                If Me._highlightLinks = True Then
                    If groupTotal > 0 Then
                        groupLink.LinkColor = Color.Red
                        groupLink.BackColor = Color.MistyRose
                    Else
                        groupLink.LinkColor = Color.Black
                        groupLink.BackColor = Color.Transparent
                    End If
                End If
            Catch ex As Exception

            End Try

            If overallTotal >= 0 Then
                Me.StatusLabel.Text = Me.FormatSize(False, overallTotal)
                Me.ProgressLabel.Text = Me.FormatSize(False, overallTotal)
            End If

            ' The run total and logo are updated only while a run is in progress. A negative
            ' _totalBytes shows CachedString393 instead of a size.
            If Me._isRunning = True Then
                If Me._totalBytes >= 0 Then
                    SizeLabel2.Text = Me.FormatSize(False, Me._totalBytes)
                Else
                    SizeLabel2.Text = Resources.StringTable.CachedString393
                End If

                If Me._hideImages = False Then
                    GetLogoPicture.Image = Me.LoadThumbnail(Me.BackupFolder, Me.EntryFileNames.Item(groupName) & Resources.StringTable.CachedString619, 100, 100)
                End If
            End If

            ' Item rows exist in LogPanel only for the open group, so other groups skip the
            ' per-row updates. Each control lookup has its own catch, so one missing control does
            ' not stop the rest.
            If Me.FilterName = groupName Then
                Try
                    Dim itemLink As LinkLabel = Me.LogPanel.Controls(itemKey & Resources.StringTable.CachedString648)
                    Dim statusText As String = Me.GetStatusText(itemKey)
                    If itemLink.Text <> statusText Then
                        itemLink.Text = statusText
                    End If

                    ' A Working item's link is red and all other states are black. The color is
                    ' written only when it changes.
                    Dim linkColor As Color = If(Me.EntryStatus.Item(itemKey) = EntryState.Working, Color.Red, Color.Black)

                    If itemLink.LinkColor <> linkColor Then
                        itemLink.LinkColor = linkColor
                    End If
                Catch ex As Exception
                    AppHelpers.LogError(Resources.StringTable.CachedText991, ex.Message)
                End Try

                Try
                    Dim itemCheck As CheckBox = Me.LogPanel.Controls(itemKey & Resources.StringTable.CachedString638)
                    ' The item's checkbox is disabled only while its item is Working.
                    If Me.EntryStatus.Item(itemKey) = EntryState.Working Then
                        itemCheck.Enabled = False
                    Else
                        itemCheck.Enabled = True
                    End If
                Catch ex As Exception
                    AppHelpers.LogError(Resources.StringTable.CachedText992, ex.Message)
                End Try

                Try
                    Dim frameImage As PictureBox = Me.LogPanel.Controls(itemKey & Resources.StringTable.CachedString650)
                    ' The frame image is shown only for states outside this list, such as Done,
                    ' Failed and Cancelled.
                    If Me.EntryStatus.Item(itemKey) = EntryState.Working Or Me.EntryStatus.Item(itemKey) = EntryState.NotSelected Or Me.EntryStatus.Item(itemKey) = EntryState.Waiting Or Me.EntryStatus.Item(itemKey) = EntryState.ProcessCloseFailed Or
                                    Me.EntryStatus.Item(itemKey) = EntryState.ProcessRunning Or Me.EntryStatus.Item(itemKey) = EntryState.FeatureUnavailable Or Me.EntryStatus.Item(itemKey) = EntryState.RequiresAdmin Then
                        frameImage.Visible = False
                    Else
                        frameImage.Visible = True
                    End If
                Catch ex As Exception
                    AppHelpers.LogError(Resources.StringTable.CachedText993, ex.Message)
                End Try

                Try
                    Dim groupSizeLabel As Label = Me.LogPanel.Controls(groupName & Resources.StringTable.CachedString629)
                    groupSizeLabel.Text = Me.FormatSize(True, groupTotal)
                Catch ex As Exception
                    AppHelpers.LogError(Resources.StringTable.CachedText994, ex.Message)
                End Try
            End If
        End If

        ' Runs on every call, including unforced ones that drew nothing. It processes pending
        ' window messages, so event handlers can run before this method returns.
        If Me._cleanWatch.ElapsedMilliseconds > 150 Then
            Application.DoEvents()
            Me._cleanWatch.Restart()
        End If
    End Sub
    ''' <summary>
    ''' Gives the row text for an item. NotSelected gives Literal0, Working and Done give the
    ''' formatted size, and the other states give a translated label.
    ''' </summary>
    Private Function GetStatusText(ByVal ca As String) As String
        If Me.EntryStatus.Item(ca) = EntryState.NotSelected Then Return Resources.StringTable.Literal0

        If Me.EntryStatus.Item(ca) = EntryState.Working Or Me.EntryStatus.Item(ca) = EntryState.Done Then Return Me.FormatSize(False, Me.ItemKeys.Item(ca))

        ' A state matched by none of the checks below keeps this untranslated default. The states
        ' are exclusive, so at most one override applies.
        Dim cb As String = Resources.StringTable.CachedText995
        If Me.EntryStatus.Item(ca) = EntryState.Waiting Then cb = AppHelpers.Translate(Resources.StringTable.CachedText996)
        If Me.EntryStatus.Item(ca) = EntryState.ProcessCloseFailed Then cb = AppHelpers.Translate(Resources.StringTable.CachedText997)
        If Me.EntryStatus.Item(ca) = EntryState.Cancelled Then cb = AppHelpers.Translate(Resources.StringTable.CachedText998)
        If Me.EntryStatus.Item(ca) = EntryState.ProcessRunning Then cb = AppHelpers.Translate(Resources.StringTable.CachedText999)
        If Me.EntryStatus.Item(ca) = EntryState.Failed Then cb = AppHelpers.Translate(Resources.StringTable.CachedText1000)
        If Me.EntryStatus.Item(ca) = EntryState.FeatureUnavailable Then cb = AppHelpers.Translate(Resources.StringTable.CachedText1001)
        If Me.EntryStatus.Item(ca) = EntryState.RequiresAdmin Then cb = AppHelpers.Translate(Resources.StringTable.CachedText1002)

        Return cb
    End Function
    ''' <summary>
    ''' Reads a registry rule. Part 1 is the key path, part 2 is a ";" list of names and
    ''' part 3 is a flag text.
    ''' </summary>
    Private Sub LoadRegistryItems(ByVal performDelete As Boolean, ByVal itemKey As String, ByVal rule As String, ByVal exclusions As String())
        ' The rule is split on CachedString589 and padded to 4 parts, so parts 1 to 3 always
        ' exist. Part 0 is not used here.
        Dim parts As String() = Me.SplitAndPad(rule, Resources.StringTable.CachedString589, 4)

        Dim keyPath As String = parts(1)

        ' The CachedText923 marker is treated the same as Literal0, so it yields no name list and
        ' sets matchAll below.
        If parts(2) = Resources.StringTable.CachedText923 Then parts(2) = Resources.StringTable.Literal0

        Dim valueFilters(-1) As String
        If parts(2).Length > 0 Then valueFilters = parts(2).Split(";"c)

        Dim options As String = parts(3)

        ' CurrentUser is the default root, and a path starting with CachedText836 switches to
        ' LocalMachine.
        Dim rootKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
        If keyPath.StartsWith(Resources.StringTable.CachedText836) = True Then rootKey = Microsoft.Win32.Registry.LocalMachine

        Dim pathParts() As String = keyPath.Split("\"c)
        ' The first path segment and its backslash are dropped. For A\B\C, pathParts(0) is A, so
        ' Substring(2) gives B\C. A path with no backslash makes Substring throw.
        Dim subPath As String = keyPath.Substring(Len(pathParts(0)) + 1)

        ' Both flags are found with Contains, so their order and position inside the options text
        ' do not matter.
        Dim recurse As Boolean = False
        If options.Contains(Resources.StringTable.CachedText755) Then recurse = True
        Dim includeRoot As Boolean = False
        If options.Contains(Resources.StringTable.CachedText757) Then includeRoot = True

        ' Array.Resize gives exclusions a new array, so the caller's array never grows. The two passes
        ' therefore do not add the extra folders twice.
        If Me._extraFolders.Count > 0 Then
            For Each extra As String In Me._extraFolders
                Array.Resize(exclusions, exclusions.Length + 1)
                exclusions(exclusions.Length - 1) = extra
            Next
        End If

        Dim location As New RegistryLocation
        location.RootKey = rootKey
        location.SubKeyPath = subPath

        Dim matchAll As Boolean = False
        ' matchAll is true exactly when parts(2) equals Literal0 after the marker replacement above.
        If parts(2) = Resources.StringTable.Literal0 Then matchAll = True

        ' The fixed True argument is passed in every call from here. Recurse, includeRoot and
        ' matchAll come from the parsing above.
        Me.CleanRegistryKey(performDelete, itemKey, location, valueFilters, options, exclusions, recurse, True, includeRoot, matchAll)
    End Sub

End Class
End Namespace
