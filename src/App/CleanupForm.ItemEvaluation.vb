' Evaluates cleanup items and keeps the form's size displays up to date. EvaluateItem runs one
' item through a fixed series of gates (deletability, running processes, protection, exclusion,
' IsBusy); a gate that triggers sets the item's CheckState and stops. An item that passes is
' dispatched to one or more cleaners, either once to count or twice (delete, then recount) when
' deleting. The cleaners, including the registry walk in ScanRegistryPath and ScanRegistryKey,
' report each finding through AccumulateTotals. AccumulateTotals adds to the per-item tables
' ProcessedItems, ItemLabels and ItemNotes and, at a throttled rate, recomputes group and overall
' totals and refreshes controls.
Imports App.Text
Imports Microsoft.Win32

Namespace App
    Partial Public Class CleanupForm
        Inherits Form

        ''' <summary>
        ''' Fills the summary and detail labels from the overall total and from the stored timestamp
        ''' when _optionFlag7 is set, and shows fixed translated text otherwise. It then refreshes
        ''' the selected group's own label.
        ''' </summary>
        Private Sub UpdateSummary()

            Dim days As Long
            Dim totalSize As Long
            Dim details As String
            Dim sizeText As String
            Dim groupDays As Long
            Dim groupSize As Long

            If _optionFlag7 Then

                ' The last argument is the default, so a missing stored value gives 0. The day
                ' count on the next line then becomes the whole Unix-style timestamp divided by
                ' 86400.
                days = Helpers.ReadStoredValue(StringTable.GetString73(), StringTable.GetString548(), 0)

                ' Timestamps are in seconds, so this gives whole days elapsed. For example, a
                ' difference of 200000 s gives 2.31, which Int floors to 2.
                days = Int((Helpers.CurrentTimestamp() - days) / 86400)

                totalSize = GetTotalSize()
                sizeText = FormatSize(True, totalSize)

                details = sizeText + StringTable.GetString980() + Helpers.Translate(StringTable.GetString981()) + StringTable.GetString458() + days.ToString + StringTable.GetString458() + Helpers.Translate(StringTable.GetString456()) + StringTable.GetString982()

                ' With nothing found, all three labels fall back to the default text. DetailLabel3
                ' and DetailLabel4 still get the size-and-days details below.
                If totalSize > 0 Then
                    SummaryLabel.Text = Helpers.Translate(StringTable.GetString983()) + StringTable.GetString603() + sizeText
                    DetailLabel1.Text = Helpers.Translate(StringTable.GetString984()) + StringTable.GetString632() + details
                    DetailLabel2.Text = Helpers.Translate(StringTable.GetString984()) + StringTable.GetString632() + details
                Else
                    SummaryLabel.Text = GetDefaultSummaryText()
                    DetailLabel1.Text = GetDefaultSummaryText()
                    DetailLabel2.Text = GetDefaultSummaryText()
                End If

                DetailLabel3.Text = Helpers.Translate(StringTable.GetString984()) + StringTable.GetString632() + details

                DetailLabel4.Text = details

            Else

                SummaryLabel.Text = GetDefaultSummaryText()
                DetailLabel1.Text = GetDefaultSummaryText()
                DetailLabel2.Text = Helpers.Translate(StringTable.GetString985())

                DetailLabel3.Text = Helpers.Translate(StringTable.GetString985())
                DetailLabel4.Text = Helpers.Translate(StringTable.GetString985())

            End If

            ' The per-group label is refreshed only when a group is selected and the option is on.
            ' Otherwise the group label keeps whatever text it had.
            If SelectedGroup.Length > 0 Then

                If _optionFlag7 Then

                    groupSize = 0

                    ' Sums every _colorMap entry whose key is the selected group name followed by
                    ' the item separator. These are the per-item sizes for that group, and values
                    ' are added late-bound as numbers.
                    For Each entry As DictionaryEntry In _colorMap
                        If entry.Key.ToString.StartsWith(SelectedGroup + StringTable.GetString629()) Then
                            groupSize = groupSize + entry.Value
                        End If
                    Next

                    ' Records "now" as the group's start time if none exists yet, so the lookup on
                    ' the day-count line cannot miss. A group seen for the first time therefore
                    ' shows 0 days.
                    If Not _sortKeys.ContainsKey(SelectedGroup + StringTable.GetString630()) Then
                        _sortKeys.Add(SelectedGroup + StringTable.GetString630(), Helpers.CurrentTimestamp())
                    End If

                    groupDays = Int((Helpers.CurrentTimestamp() - _sortKeys.Item(SelectedGroup + StringTable.GetString630())) / 86400)

                    ' ControlCollection returns Nothing for an unknown key, so a missing label
                    ' raises an exception here. That exception is swallowed, leaving the text
                    ' unset.
                    Try
                        Dim groupLabel As Label = ItemContainer.Controls(SelectedGroup + StringTable.GetString650())
                        groupLabel.Text = Helpers.Translate(StringTable.GetString986()) + StringTable.GetString632() + FormatSize(True, groupSize) + StringTable.GetString980() + Helpers.Translate(StringTable.GetString981()) + StringTable.GetString458() + groupDays.ToString + StringTable.GetString458() + Helpers.Translate(StringTable.GetString456()) + StringTable.GetString982()
                    Catch ex As Exception
                    End Try

                End If
            End If

        End Sub


        ''' <summary>
        ''' Evaluates one item of groupName, counting its size or, when performDelete is true,
        ''' deleting and then recounting it. The final CheckState and the accumulated size, labels
        ''' and notes for "group + separator + index" are left in the shared tables. PendingWork
        ''' holds the item key while it runs and is reset on every exit path.
        ''' </summary>
        Private Sub EvaluateItem(ByVal performDelete As Boolean, ByVal groupName As String, ByVal itemIndex As Integer)

            Dim itemKey As String = groupName & StringTable.GetString629() & itemIndex

            PendingWork = itemKey
            _processingGroup = groupName

            Dim itemInfo As New Hashtable
            itemInfo = ItemFlags.Item(itemKey)

            ' Ensures the group has a start timestamp, which UpdateSummary later uses for its day
            ' count.
            If Not _sortKeys.ContainsKey(groupName + StringTable.GetString630()) Then
                _sortKeys.Add(groupName + StringTable.GetString630(), Helpers.CurrentTimestamp())
            End If

            ' Each gate below follows one pattern: set a CheckState, call AccumulateTotals with
            ' forceRefresh True and size 0 purely to redraw, clear PendingWork, and return. The
            ' order matters because the first matching gate decides the state shown.
            If Not IsDeletable(itemKey) Then

                ItemStates.Item(itemKey) = CheckState.Skipped
                AccumulateTotals(itemKey, True, 0, StringTable.GetFirstString(), StringTable.GetFirstString())

                PendingWork = StringTable.GetFirstString()
                Exit Sub

            End If

            ' The item is shown as Stale while TryCloseProcesses runs. If closing fails, the state
            ' becomes Missing, which AccumulateTotals counts as a group problem.
            If CountRunningProcesses(groupName) > 0 Then

                ItemStates.Item(itemKey) = CheckState.Stale
                AccumulateTotals(itemKey, True, 0, StringTable.GetFirstString(), StringTable.GetFirstString())

                If Not TryCloseProcesses(groupName) Then

                    ItemStates.Item(itemKey) = CheckState.Missing
                    AccumulateTotals(itemKey, True, 0, StringTable.GetFirstString(), StringTable.GetFirstString())

                    PendingWork = StringTable.GetFirstString()
                    Exit Sub

                End If

            End If

            ' A rule flagged with this marker value is skipped as Protected unless
            ' Helpers.IgnoreProtection overrides it. The exclusion flag below works the same way
            ' with Helpers.IgnoreExclusion.
            If itemInfo.Item(StringTable.GetString648()) = StringTable.GetString75() AndAlso Not Helpers.IgnoreProtection Then

                ItemStates.Item(itemKey) = CheckState.[Protected]
                AccumulateTotals(itemKey, True, 0, StringTable.GetFirstString(), StringTable.GetFirstString())

                PendingWork = StringTable.GetFirstString()
                Exit Sub

            End If

            If itemInfo.Item(StringTable.GetString874()) = StringTable.GetString75() AndAlso Not Helpers.IgnoreExclusion Then

                ItemStates.Item(itemKey) = CheckState.Excluded
                AccumulateTotals(itemKey, True, 0, StringTable.GetFirstString(), StringTable.GetFirstString())
                PendingWork = StringTable.GetFirstString()

                Exit Sub

            End If

            If IsBusy Then

                ItemStates.Item(itemKey) = CheckState.Aborted
                AccumulateTotals(itemKey, True, 0, StringTable.GetFirstString(), StringTable.GetFirstString())

                PendingWork = StringTable.GetFirstString()
                Exit Sub

            End If

            ' Starts as an empty array, which the cleaners treat as having no name exclusions. It
            ' is replaced only when the item's exclusion entry reports a value above zero.
            Dim exclusions(-1) As String

            If CallByName(itemInfo.Item(StringTable.GetString875()), StringTable.GetString987(), CallType.Get) > 0 Then
                exclusions = CallByName(itemInfo.Item(StringTable.GetString875()), StringTable.GetString625(), CallType.Get, StringTable.GetString770())
            End If

            Dim deletePass As Boolean

            Dim savedLabels As String = StringTable.GetFirstString()
            Dim savedNotes As String = StringTable.GetFirstString()

            ' Without deletion, a single counting pass runs. With deletion, the delete pass (True)
            ' runs first and a counting pass (False) follows, so the final size reflects what
            ' actually remains.
            Dim passes As Boolean() = New Boolean() {}

            If Not performDelete Then
                passes = New Boolean() {False}
            Else
                passes = New Boolean() {True, False}
            End If

            For Each deletePass In passes

                ' Each pass starts from zero size and empty labels and notes. The state is set to
                ' Counted, which AccumulateTotals shows as an in-progress item with a red link, a
                ' disabled checkbox and a hidden frame.
                ProcessedItems.Item(itemKey) = 0
                ItemNotes.Item(itemKey) = StringTable.GetFirstString()
                ItemLabels.Item(itemKey) = StringTable.GetFirstString()

                ItemStates.Item(itemKey) = CheckState.Counted
                AccumulateTotals(itemKey, True, 0, StringTable.GetFirstString(), StringTable.GetFirstString())

                ' The rule checks are independent Ifs, so one rule can match several types and be
                ' handled by several cleaners in this order.
                If CallByName(itemInfo.Item(StringTable.GetString873()), StringTable.GetString988(), CallType.Get, StringTable.GetString860()) Then

                    CleanSqliteSets(deletePass, itemKey, CStr(itemInfo.Item(StringTable.GetString873())), exclusions)

                End If

                If CallByName(itemInfo.Item(StringTable.GetString873()), StringTable.GetString988(), CallType.Get, StringTable.GetString862()) Then

                    CleanJsonFiles(deletePass, itemKey, CStr(itemInfo.Item(StringTable.GetString873())), exclusions)

                End If

                If CallByName(itemInfo.Item(StringTable.GetString873()), StringTable.GetString988(), CallType.Get, StringTable.GetString861()) Then

                    CleanSqliteFiles(deletePass, itemKey, CStr(itemInfo.Item(StringTable.GetString873())), exclusions)

                End If

                If CallByName(itemInfo.Item(StringTable.GetString873()), StringTable.GetString988(), CallType.Get, StringTable.GetString865()) Then

                    CleanSingleItem(deletePass, itemKey, CStr(itemInfo.Item(StringTable.GetString873())))

                End If

                If CallByName(itemInfo.Item(StringTable.GetString873()), StringTable.GetString988(), CallType.Get, StringTable.GetString863()) Then

                    ScanRegistryPath(deletePass, itemKey, CStr(itemInfo.Item(StringTable.GetString873())), exclusions)

                End If

                If CallByName(itemInfo.Item(StringTable.GetString873()), StringTable.GetString988(), CallType.Get, StringTable.GetString864()) Then

                    CleanLocation(deletePass, itemKey, CStr(itemInfo.Item(StringTable.GetString873())), exclusions)

                End If

                ' Only the delete pass stores the size it removed. It also saves its labels and
                ' notes, because the counting pass that follows clears them.
                If deletePass Then
                    StoreItemSize(groupName, itemIndex, CLng(ProcessedItems.Item(itemKey)))
                    savedNotes = CStr(ItemNotes.Item(itemKey))
                    savedLabels = CStr(ItemLabels.Item(itemKey))

                End If

            Next

            ' Restores the delete pass's notes and labels, so the failure check below sees errors
            ' raised while deleting rather than only those of the recount. ProcessedItems keeps
            ' the recount's size.
            If performDelete Then
                ItemNotes.Item(itemKey) = savedNotes
                ItemLabels.Item(itemKey) = savedLabels
            End If

            ' Any note text means some step reported an error, which marks the whole item Failed
            ' even if its size was counted.
            If ItemNotes.Item(itemKey).ToString.Length > 0 Then

                ItemStates.Item(itemKey) = CheckState.Failed
                AccumulateTotals(itemKey, True, 0, StringTable.GetFirstString(), StringTable.GetFirstString())

                PendingWork = StringTable.GetFirstString()
                Exit Sub

            End If

            ' IsBusy is checked again after the cleaners, so an item already processed can still
            ' end as Aborted instead of Finished.
            If IsBusy Then

                ItemStates.Item(itemKey) = CheckState.Aborted
                AccumulateTotals(itemKey, True, 0, StringTable.GetFirstString(), StringTable.GetFirstString())

                PendingWork = StringTable.GetFirstString()
                Exit Sub

            End If


            ItemStates.Item(itemKey) = CheckState.Finished
            AccumulateTotals(itemKey, True, 0, StringTable.GetFirstString(), StringTable.GetFirstString())
            PendingWork = StringTable.GetFirstString()

        End Sub


        ''' <summary>
        ''' Adds size to the item and appends labelText and noteText; every cleaner reports through
        ''' this method. A forced call, or one more than 400 ms after the last refresh, then
        ''' recomputes the group and overall totals and updates the navigation and item controls.
        ''' DoEvents runs at most every 150 ms either way.
        ''' </summary>
        Private Sub AccumulateTotals( _
        ByVal itemKey As String, _
        ByVal forceRefresh As Boolean, _
        ByVal size As Long, _
        ByVal labelText As String, _
        ByVal noteText As String)

            ProcessedItems.Item(itemKey) = ProcessedItems.Item(itemKey) + size
            ItemLabels.Item(itemKey) = ItemLabels.Item(itemKey) + labelText
            ItemNotes.Item(itemKey) = ItemNotes.Item(itemKey) + noteText

            ' _elapsedTicks collects only sizes reported while _isBusy is set and is shown in
            ' OS_FilesSize. Negative sizes, such as the registry rollback, also reduce it.
            If _isBusy Then
                _elapsedTicks = _elapsedTicks + size
            End If

            ' Throttles redraws. For example, an unforced call 300 ms after the last refresh only
            ' updates the tables, while one at 450 ms refreshes and restarts the timer.
            If Not forceRefresh Then

                If _totalTimer.ElapsedMilliseconds > 400 Then
                    forceRefresh = True
                End If

            End If

            If forceRefresh Then

                _totalTimer.Restart()

                ' The group is the text before the first hyphen of the key, so group names must
                ' not contain a hyphen.
                Dim groupName As String = itemKey.Split("-"c)(0)
                ' Index 3 of the array returned for the group's ProcessSources entry gives the
                ' number of items. Keys are then walked from 1 to that count.
                Dim itemCount As Integer = CallByName(ProcessSources.Item(groupName), StringTable.GetString625(), CallType.Get, StringTable.GetString588())(3)
                Dim hasProblem As Boolean = False

                Dim groupTotal As Long = 0

                ' Skipped items are left out entirely. For example, items holding 500 (Finished),
                ' 200 (Skipped) and 0 (Missing) give a groupTotal of 500 with hasProblem True.
                For index As Integer = 1 To itemCount

                    If ItemStates.Item(groupName & StringTable.GetString629() & index) <> CheckState.Skipped Then

                        groupTotal = groupTotal + ProcessedItems.Item(groupName & StringTable.GetString629() & index)

                        If ItemNotes.Item(groupName & StringTable.GetString629() & index).ToString.Length > 0 Then
                            hasProblem = True
                        End If

                        If ItemStates.Item(groupName & StringTable.GetString629() & index) = CheckState.Missing Then
                            hasProblem = True
                        End If
                    End If
                Next

                ProcessedGroups.Item(groupName) = groupTotal

                Dim overallTotal As Long = 0

                ' The overall total is rebuilt from every group's latest stored total. As a
                ' result, each group contributes only its most recent figure and is never counted
                ' twice.
                For Each entry As DictionaryEntry In ProcessedGroups
                    overallTotal = overallTotal + entry.Value
                Next

                ' The problem image appears only when _optionFlag1 is set. The second image needs
                ' both a positive total and _hasSecondaryButton.
                If hasProblem And _optionFlag1 Then
                    SetImageVisible(True, StringTable.GetString989(), groupName)
                Else
                    SetImageVisible(False, StringTable.GetString989(), groupName)
                End If

                If (groupTotal > 0) And _hasSecondaryButton Then
                    SetImageVisible(True, StringTable.GetString940(), groupName)
                Else
                    SetImageVisible(False, StringTable.GetString940(), groupName)
                End If

                Try

                    Dim groupLink As LinkLabel = NavigationPanel.Controls(groupName & StringTable.GetString620())

                    If groupTotal > 0 Then
                        groupLink.Text = FormatSize(False, groupTotal)
                    Else
                        groupLink.Text = StringTable.GetFirstString()
                    End If

                    ' When _isHighlighted is off, the link colours are left as they were. Only the
                    ' text changes.
                    If _isHighlighted Then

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
                    Rozmiar.Text = FormatSize(False, overallTotal)
                    SizeLabel.Text = FormatSize(False, overallTotal)
                End If

                If _isBusy Then

                    If _elapsedTicks >= 0 Then
                        OS_FilesSize.Text = FormatSize(False, _elapsedTicks)
                    Else
                        OS_FilesSize.Text = StringTable.GetString391()
                    End If

                    If Not _optionFlag24 Then
                        ' The thumbnail is rebuilt on every refresh while busy unless
                        ' _optionFlag24 is set. Its file name comes from IndexedFileNames for the
                        ' group.
                        AppIcon_DFX.Image = LoadThumbnail(ScanDirectory, IndexedFileNames.Item(groupName) & StringTable.GetString618(), 100, 100)
                    End If

                End If

                ' load controls if selected folder

                If SelectedGroup = groupName Then

                    Try

                        ' The per-control blocks below are separate Try blocks, so a missing
                        ' control only logs an error and does not stop the other updates.
                        Dim itemLink As LinkLabel = ItemContainer.Controls(itemKey & StringTable.GetString647())
                        itemLink.Text = StatusTextFor(itemKey)

                        If ItemStates.Item(itemKey) = CheckState.Counted Then
                            itemLink.LinkColor = Color.Red
                        Else
                            itemLink.LinkColor = Color.Black
                        End If
                    Catch ex As Exception
                        Helpers.LogError(StringTable.GetString990(), ex.Message)
                    End Try

                    ' enable checkbox

                    Try

                        Dim itemCheck As CheckBox = CType(Me.ItemContainer.Controls(itemKey & StringTable.GetString637()), CheckBox)

                        If ItemStates.Item(itemKey) = CheckState.Counted Then
                            itemCheck.Enabled = False
                        Else
                            itemCheck.Enabled = True
                        End If

                    Catch ex As Exception
                        Helpers.LogError(StringTable.GetString991(), ex.Message)
                    End Try

                    ' show/hide frame image

                    Try

                        Dim frameImage As PictureBox = CType(Me.ItemContainer.Controls(itemKey & StringTable.GetString649()), PictureBox)

                        ' The frame is shown only for Finished, Failed and Aborted, plus any state
                        ' not listed here.
                        If ItemStates.Item(itemKey) = CheckState.Counted _
                        Or ItemStates.Item(itemKey) = CheckState.Skipped _
                        Or ItemStates.Item(itemKey) = CheckState.Pending _
                        Or ItemStates.Item(itemKey) = CheckState.Missing _
                        Or ItemStates.Item(itemKey) = CheckState.Stale _
                        Or ItemStates.Item(itemKey) = CheckState.Excluded _
                        Or ItemStates.Item(itemKey) = CheckState.[Protected] Then

                            frameImage.Visible = False
                        Else
                            frameImage.Visible = True
                        End If

                    Catch ex As Exception
                        Helpers.LogError(StringTable.GetString992(), ex.Message)
                    End Try

                    Try

                        Dim groupSizeLabel As Label
                        groupSizeLabel = CType(Me.ItemContainer.Controls(groupName & StringTable.GetString628()), Label)

                        groupSizeLabel.Text = FormatSize(True, groupTotal)

                    Catch ex As Exception
                        Helpers.LogError(StringTable.GetString993(), ex.Message)

                    End Try

                End If

            End If

            ' Runs on every call, not only on refreshes, so long scans keep pumping window
            ' messages. DoEvents can run other event handlers in the middle of a scan.
            If _idleTimer.ElapsedMilliseconds > 150 Then

                Application.DoEvents()
                _idleTimer.Restart()

            End If

        End Sub


        ''' <summary>
        ''' Maps an item's CheckState to its link text. Skipped gives the first string-table value
        ''' and sizes show for Counted and Finished; every other state starts from a default text. A
        ''' state is exclusive, so at most one override below applies.
        ''' </summary>
        Private Function StatusTextFor(ByVal itemKey As String) As String

            If ItemStates.Item(itemKey) = CheckState.Skipped Then
                Return StringTable.GetFirstString()
            End If

            If ItemStates.Item(itemKey) = CheckState.Counted _
            Or ItemStates.Item(itemKey) = CheckState.Finished Then
                Return FormatSize(False, CLng(ProcessedItems.Item(itemKey)))
            End If

            Dim statusText As String = StringTable.GetString994()

            If ItemStates.Item(itemKey) = CheckState.Pending Then
                statusText = Helpers.Translate(StringTable.GetString995())
            End If

            If ItemStates.Item(itemKey) = CheckState.Missing Then
                statusText = Helpers.Translate(StringTable.GetString996())
            End If

            If ItemStates.Item(itemKey) = CheckState.Aborted Then
                statusText = Helpers.Translate(StringTable.GetString997())
            End If

            If ItemStates.Item(itemKey) = CheckState.Stale Then
                statusText = Helpers.Translate(StringTable.GetString998())
            End If

            If ItemStates.Item(itemKey) = CheckState.Failed Then
                statusText = Helpers.Translate(StringTable.GetString999())
            End If

            If ItemStates.Item(itemKey) = CheckState.Excluded Then
                statusText = Helpers.Translate(StringTable.GetString1000())
            End If

            If ItemStates.Item(itemKey) = CheckState.[Protected] Then
                statusText = Helpers.Translate(StringTable.GetString1001())
            End If


            Return statusText

        End Function


        ''' <summary>
        ''' Turns a registry rule into a starting key and options, then hands it to ScanRegistryKey.
        ''' Indexes 1 to 3 of the split rule are read: 1 is the key path, 2 is the ";"-separated
        ''' value filters, and 3 is the option letters.
        ''' </summary>
        Private Sub ScanRegistryPath(ByVal performDelete As Boolean, ByVal itemKey As String, ByVal rule As String, ByVal exclusions() As String)

            Dim parts As String() = SplitAndPad(rule, StringTable.GetString588(), 4)
            Dim keyPath As String = parts(1)

            ' This marker is treated like an empty filter field. That makes matchAll true below
            ' and leaves valueFilters empty.
            If parts(2) = StringTable.GetString922() Then
                parts(2) = StringTable.GetFirstString()
            End If

            Dim valueFilters(-1) As String

            If parts(2).Length > 0 Then
                valueFilters = parts(2).Split(";"c)
            End If

            Dim options As String = parts(3)

            ' The default root is the current user, and paths starting with the checked prefix
            ' switch to the local machine.
            Dim rootKey As RegistryKey = Registry.CurrentUser

            If keyPath.StartsWith(StringTable.GetString835()) Then
                rootKey = Registry.LocalMachine
            End If

            Dim pathParts As String() = keyPath.Split("\"c)
            ' Drops the first path segment and its backslash. For example, "ROOT\Software\X" gives
            ' "Software\X". A path with no backslash makes Substring throw.
            Dim subPath As String = keyPath.Substring(Len(pathParts(0)) + 1)

            Dim recurse As Boolean = False
            Dim includeRoot As Boolean = False

            If options.Contains(StringTable.GetString754()) Then
                recurse = True
            End If

            If options.Contains(StringTable.GetString756()) Then
                includeRoot = True
            End If

            ' ReDim Preserve assigns a new array to this ByVal parameter, so the caller's
            ' exclusion list is unchanged. The extra exclusions are therefore not added again on
            ' the next pass or rule.
            If _extraExclusions.Count() > 0 Then

                Dim extra As String

                For Each extra In _extraExclusions
                    ReDim Preserve exclusions(exclusions.Length)
                    exclusions(exclusions.Length - 1) = extra
                Next
            End If

            Dim location As New KeyLocation
            location.Root = rootKey
            location.SubKeyPath = subPath

            Dim matchAll As Boolean = False

            If parts(2) = StringTable.GetFirstString() Then
                matchAll = True
            End If

            ' isRoot is True only for this first call. Recursive calls pass False, so includeRoot
            ' governs only the starting key.
            ScanRegistryKey(performDelete, itemKey, location, valueFilters, options, exclusions, recurse, True, includeRoot, matchAll)

        End Sub


        ''' <summary>
        ''' Walks one key depth-first. Values are cleaned first, then the whole key is counted when
        ''' it is fully matched, then the children are processed. When deleting, the key itself is
        ''' removed if it ended up with no values and no subkeys.
        ''' </summary>
        Private Sub ScanRegistryKey(ByVal performDelete As Boolean, ByVal itemKey As String, ByVal location As KeyLocation, ByVal valueFilters() As String, ByVal options As String, ByVal exclusions() As String, ByVal recurse As Boolean, ByVal isRoot As Boolean, ByVal includeRoot As Boolean, ByVal matchAll As Boolean)

            If IsBusy Then

                Exit Sub

            End If

            CleanRegistryValues(performDelete, itemKey, location, valueFilters, options, exclusions)

            If recurse Then

                ' The character count of the full key path serves as the key's size. For example,
                ' "HKEY_CURRENT_USER" (17 characters) plus 1 plus "Software\X" (10 characters)
                ' gives 28.
                Dim sizeEstimate As Long = location.Root.ToString.Length + 1 + location.SubKeyPath.ToString.Length

                Dim key As RegistryKey

                key = Nothing

                Try
                    ' The key is opened writable only on the delete pass. If opening fails or the
                    ' key is absent, the subtree is neither counted, walked nor deleted.
                    key = location.Root.OpenSubKey(location.SubKeyPath, performDelete)
                Catch ex As Exception
                    Exit Sub
                End Try

                If key Is Nothing Then
                    Exit Sub
                End If

                ' A whole key counts only when no value filter or exclusion narrows the match.
                ' Otherwise only the matched values reported by CleanRegistryValues count. The
                ' size estimate is added only when _animateTransitions is set.
                If (isRoot = False Or (isRoot And includeRoot)) And matchAll And exclusions.Count() = 0 And valueFilters.Count() = 0 Then

                    If _animateTransitions Then
                        AccumulateTotals(itemKey, False, sizeEstimate, location.Root.ToString & StringTable.GetString847() & location.SubKeyPath.ToString & StringTable.GetString603(), StringTable.GetFirstString())
                    Else
                        AccumulateTotals(itemKey, False, 0, location.Root.ToString & StringTable.GetString847() & location.SubKeyPath.ToString & StringTable.GetString603(), StringTable.GetFirstString())
                    End If

                End If

                Try

                    Dim keep As Boolean
                    Dim subKeyName As String
                    Dim exclusion As String

                    For Each subKeyName In key.GetSubKeyNames()

                        keep = True

                        ' A subkey is skipped if its name contains any exclusion as a substring,
                        ' using a case-sensitive comparison. Skipped subkeys are never deleted, so
                        ' their parent stays non-empty.
                        For Each exclusion In exclusions
                            If subKeyName.Contains(exclusion) Then
                                keep = False
                            End If
                        Next

                        If keep = False Then
                            Continue For
                        End If

                        Dim child As New KeyLocation
                        child.Root = location.Root
                        child.SubKeyPath = location.SubKeyPath & StringTable.GetString847() & subKeyName

                        ScanRegistryKey(performDelete, itemKey, child, valueFilters, options, exclusions, recurse, False, includeRoot, matchAll)

                    Next

                Catch ex As Exception
                End Try

                ' Children are handled first, so a parent whose subkeys were all deleted can
                ' itself be empty and removed. The recount pass never deletes, so such keys are
                ' counted again only if they survived.
                If performDelete And matchAll AndAlso (isRoot = False Or (isRoot And includeRoot)) Then

                    If key.GetValueNames.Count() = 0 And key.GetSubKeyNames.Count() = 0 Then

                        Try
                            location.Root.DeleteSubKey(location.SubKeyPath)

                            AccumulateTotals(itemKey, False, 0, StringTable.GetString1002() & location.Root.ToString + StringTable.GetString847() & location.SubKeyPath & StringTable.GetString603(), StringTable.GetFirstString())
                        Catch ex As Exception
                            ' On failure the estimate, if it was added above, is subtracted and the
                            ' message becomes a note, which makes EvaluateItem mark the item Failed.
                            If _animateTransitions And exclusions.Count() = 0 And valueFilters.Count() = 0 Then
                                AccumulateTotals(itemKey, False, sizeEstimate * -1, StringTable.GetFirstString(), StringTable.GetString1003() & location.Root.ToString + StringTable.GetString847() & location.SubKeyPath & StringTable.GetString1004() & ex.Message & StringTable.GetString603())
                            Else
                                AccumulateTotals(itemKey, False, 0, StringTable.GetFirstString(), StringTable.GetString1003() & location.Root.ToString + StringTable.GetString847() & location.SubKeyPath & StringTable.GetString1004() & ex.Message & StringTable.GetString603())
                            End If
                        End Try

                    End If

                End If
                ' Closed only when recursing, because the key handle is opened only in that
                ' branch.
                key.Close()
            End If
        End Sub


    End Class
End Namespace
