Namespace App
Partial Public Class CleanupForm
    Inherits Form

    Private ItemKeys As Hashtable
    Private EntryNotes As Hashtable
    Private _showProgress As Boolean
    Private _showSizeIcons As Boolean
    Private _highlightLinks As Boolean
    Private _hideImages As Boolean
    Private _extraFolders() As String
    Private _currentDrive As String
    Private FilterName As String
    Private _refreshTimer2 As Stopwatch
    Private _cleanWatch As Stopwatch

    ''' <summary>
    ''' Fills the summary labels from the total size and the stored day count. When
    ''' _includeSubfolders is off, every label shows a fixed message instead.
    ''' </summary>
    Private Sub UpdateLabels()
        If Me._includeSubfolders = True Then
            Dim hp = AppHelpers.GetSettingValue(Resources.StringTable.Literal73, Resources.StringTable.CachedString549, 0)
            ' The result is whole days since the stored Unix time, rounded down. For example,
            ' 200000 s / 86400 = 2.31, which gives 2. With the default 0 it is days since the Unix
            ' epoch.
            hp = Int((AppHelpers.GetUnixTime - hp) / 86400)

            Dim hw As Long = CalculateTotalSize()
            Dim im As String = Me.FormatSize(True, hw)

            Dim gx As String = im & Resources.StringTable.CachedText981 & AppHelpers.Translate(Resources.StringTable.CachedText982) & Resources.StringTable.CachedString460 & hp & Resources.StringTable.CachedString460 & AppHelpers.Translate(Resources.StringTable.CachedString458) & Resources.StringTable.CachedText983

            If hw > 0 Then
                GetNameLabel.Text = AppHelpers.Translate(Resources.StringTable.CachedText984) & Resources.StringTable.CachedString604 & im
                RequirementsLabel.Text = AppHelpers.Translate(Resources.StringTable.CachedText985) & Resources.StringTable.CachedString633 & gx
                SpaceLabel.Text = AppHelpers.Translate(Resources.StringTable.CachedText985) & Resources.StringTable.CachedString633 & gx
            Else
                GetNameLabel.Text = GetNotAvailableText()
                RequirementsLabel.Text = GetNotAvailableText()
                SpaceLabel.Text = GetNotAvailableText()
            End If

            ResultLabel.Text = AppHelpers.Translate(Resources.StringTable.CachedText985) & Resources.StringTable.CachedString633 & gx
            TimeLabel.Text = gx
        Else
            GetNameLabel.Text = GetNotAvailableText()
            RequirementsLabel.Text = GetNotAvailableText()
            SpaceLabel.Text = AppHelpers.Translate(Resources.StringTable.CachedText986)
            ResultLabel.Text = AppHelpers.Translate(Resources.StringTable.CachedText986)
            TimeLabel.Text = AppHelpers.Translate(Resources.StringTable.CachedText986)
        End If

        ' The detail label totals only the entries whose key starts with the filtered group name
        ' plus the separator.
        If Me.FilterName.Length > 0 AndAlso Me._includeSubfolders = True Then
            Dim hw As Long = 0
            For Each ht As DictionaryEntry In Me._entries
                If ht.Key.ToString.StartsWith(Me.FilterName & Resources.StringTable.CachedString630) Then
                    hw += ht.Value
                End If
            Next

            ' Storing the current time on first view makes the day count start at 0.
            If Me._firstSeen.ContainsKey(Me.FilterName & Resources.StringTable.CachedString631) = False Then
                Me._firstSeen.Add(Me.FilterName & Resources.StringTable.CachedString631, AppHelpers.GetUnixTime)
            End If

            Dim gt As Long = Int((AppHelpers.GetUnixTime - Me._firstSeen.Item(Me.FilterName & Resources.StringTable.CachedString631)) / 86400)

            Try
                Dim lb As Label = Me.LogPanel.Controls(Me.FilterName & Resources.StringTable.CachedString651)
                lb.Text = AppHelpers.Translate(Resources.StringTable.CachedText987) & Resources.StringTable.CachedString633 & Me.FormatSize(True, hw) & Resources.StringTable.CachedText981 & AppHelpers.Translate(Resources.StringTable.CachedText982) & Resources.StringTable.CachedString460 & gt & Resources.StringTable.CachedString460 & AppHelpers.Translate(Resources.StringTable.CachedString458) & Resources.StringTable.CachedText983
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Processes one numbered item of a group, keyed as cb, separator, cc. Every exit path sets a
    ''' final EntryStatus, forces a refresh and clears PendingJob. A new exit must do the same, or
    ''' PendingJob keeps naming a finished item.
    ''' </summary>
    Private Sub UpdateDriveEntry(ByVal ca As Boolean, ByVal cb As String, ByVal cc As Integer)
        Dim ch As String = cb & Resources.StringTable.CachedString630 & cc

        Me.PendingJob = ch
        Me._currentDrive = cb

        Dim ce As New Hashtable
        ce = Me.EntryFields.Item(ch)

        ' The first-seen time is stored once per group and is never overwritten. UpdateLabels
        ' counts days from it.
        If Me._firstSeen.ContainsKey(cb & Resources.StringTable.CachedString631) = False Then
            Me._firstSeen.Add(cb & Resources.StringTable.CachedString631, AppHelpers.GetUnixTime)
        End If

        ' The guards run in a fixed order: selection, running processes, admin rights, feature
        ' access, then busy. The first one that fails decides the status shown.
        If Me.IsItemSelected(ch) = False Then
            Me.EntryStatus.Item(ch) = EntryState.NotSelected
            Me.RecordSizeAndRefresh(ch, True, 0, Resources.StringTable.Literal0, Resources.StringTable.Literal0)
            Me.PendingJob = Resources.StringTable.Literal0
            Exit Sub
        End If

        If Me.CountRunningProcesses(cb) > 0 Then
            Me.EntryStatus.Item(ch) = EntryState.ProcessRunning
            Me.RecordSizeAndRefresh(ch, True, 0, Resources.StringTable.Literal0, Resources.StringTable.Literal0)

            ' ProcessRunning is shown while closing is attempted. It is replaced by
            ' ProcessCloseFailed only if closing fails; otherwise work continues.
            If Me.TryCloseProcesses(cb) = False Then
                Me.EntryStatus.Item(ch) = EntryState.ProcessCloseFailed
                Me.RecordSizeAndRefresh(ch, True, 0, Resources.StringTable.Literal0, Resources.StringTable.Literal0)
                Me.PendingJob = Resources.StringTable.Literal0
                Exit Sub
            End If
        End If

        If ce.Item(Resources.StringTable.CachedString649) = Resources.StringTable.Literal75 AndAlso AppHelpers.IsAdministrator = False Then
            Me.EntryStatus.Item(ch) = EntryState.RequiresAdmin
            Me.RecordSizeAndRefresh(ch, True, 0, Resources.StringTable.Literal0, Resources.StringTable.Literal0)
            Me.PendingJob = Resources.StringTable.Literal0
            Exit Sub
        End If

        If ce.Item(Resources.StringTable.CachedText875) = Resources.StringTable.Literal75 AndAlso AppHelpers.HasFeatureAccess = False Then
            Me.EntryStatus.Item(ch) = EntryState.FeatureUnavailable
            Me.RecordSizeAndRefresh(ch, True, 0, Resources.StringTable.Literal0, Resources.StringTable.Literal0)
            Me.PendingJob = Resources.StringTable.Literal0
            Exit Sub
        End If

        If Me.IsBusy = True Then
            Me.EntryStatus.Item(ch) = EntryState.Cancelled
            Me.RecordSizeAndRefresh(ch, True, 0, Resources.StringTable.Literal0, Resources.StringTable.Literal0)
            Me.PendingJob = Resources.StringTable.Literal0
            Exit Sub
        End If

        Dim iq(-1) As String
        ' iq stays a zero-length array when the count is not positive, so the cleaners always
        ' receive an array.
        If CallByName(ce.Item(Resources.StringTable.CachedText876), Resources.StringTable.CachedText988, CallType.Get) > 0 Then
            iq = CallByName(ce.Item(Resources.StringTable.CachedText876), Resources.StringTable.CachedString626, CallType.Get, Resources.StringTable.CachedText771)
        End If

        Dim ir As String = Resources.StringTable.Literal0
        Dim is2 As String = Resources.StringTable.Literal0

        ' With ca set, the item runs twice: first with True, then with False. Each pass resets
        ' ItemKeys, EntryTags and EntryNotes for the item, so the second pass starts from zero
        ' rather than adding to the first.
        For Each it As Boolean In If(ca = True, {True, False}, {False})
            Me.ItemKeys.Item(ch) = 0
            Me.EntryTags.Item(ch) = Resources.StringTable.Literal0
            Me.EntryNotes.Item(ch) = Resources.StringTable.Literal0

            Me.EntryStatus.Item(ch) = EntryState.Working
            Me.RecordSizeAndRefresh(ch, True, 0, Resources.StringTable.Literal0, Resources.StringTable.Literal0)

            If CallByName(ce.Item(Resources.StringTable.CachedText874), Resources.StringTable.CachedText989, CallType.Get, Resources.StringTable.CachedText861) Then Me.CleanPathTargets(it, ch, ce.Item(Resources.StringTable.CachedText874), iq)
            If CallByName(ce.Item(Resources.StringTable.CachedText874), Resources.StringTable.CachedText989, CallType.Get, Resources.StringTable.CachedText863) Then Me.CleanFilePatterns(it, ch, ce.Item(Resources.StringTable.CachedText874), iq)
            If CallByName(ce.Item(Resources.StringTable.CachedText874), Resources.StringTable.CachedText989, CallType.Get, Resources.StringTable.CachedText862) Then Me.CleanSqliteDatabases(it, ch, ce.Item(Resources.StringTable.CachedText874), iq)
            If CallByName(ce.Item(Resources.StringTable.CachedText874), Resources.StringTable.CachedText989, CallType.Get, Resources.StringTable.CachedText866) Then Me.CleanSpecialTargets(it, ch, ce.Item(Resources.StringTable.CachedText874))
            If CallByName(ce.Item(Resources.StringTable.CachedText874), Resources.StringTable.CachedText989, CallType.Get, Resources.StringTable.CachedText864) Then Me.LoadRegistryItems(it, ch, ce.Item(Resources.StringTable.CachedText874), iq)
            If CallByName(ce.Item(Resources.StringTable.CachedText874), Resources.StringTable.CachedText989, CallType.Get, Resources.StringTable.CachedText865) Then Me.CleanDirectoryTargets(it, ch, ce.Item(Resources.StringTable.CachedText874), iq)

            ' Only the True pass stores the measured size and keeps its tags and notes. With ca
            ' False that pass never runs, so SaveEntrySize is not called.
            If it = True Then
                Me.SaveEntrySize(cb, cc, Me.ItemKeys.Item(ch))
                ir = Me.EntryTags.Item(ch)
                is2 = Me.EntryNotes.Item(ch)
            End If
        Next

        ' The False pass overwrote EntryTags and EntryNotes, so the values saved from the True
        ' pass are put back. The failure check below then judges the True pass.
        If ca = True Then
            Me.EntryTags.Item(ch) = ir
            Me.EntryNotes.Item(ch) = is2
        End If

        ' Any text in EntryTags counts as a failure, even when a size was recorded.
        If Me.EntryTags.Item(ch).ToString.Length > 0 Then
            Me.EntryStatus.Item(ch) = EntryState.Failed
            Me.RecordSizeAndRefresh(ch, True, 0, Resources.StringTable.Literal0, Resources.StringTable.Literal0)
            Me.PendingJob = Resources.StringTable.Literal0
            Exit Sub
        End If

        ' IsBusy is checked again after the work because Application.DoEvents in
        ' RecordSizeAndRefresh lets UI handlers run in the middle of a pass.
        If Me.IsBusy = True Then
            Me.EntryStatus.Item(ch) = EntryState.Cancelled
            Me.RecordSizeAndRefresh(ch, True, 0, Resources.StringTable.Literal0, Resources.StringTable.Literal0)
            Me.PendingJob = Resources.StringTable.Literal0
            Exit Sub
        End If

        Me.EntryStatus.Item(ch) = EntryState.Done
        Me.RecordSizeAndRefresh(ch, True, 0, Resources.StringTable.Literal0, Resources.StringTable.Literal0)
        Me.PendingJob = Resources.StringTable.Literal0
    End Sub
    ''' <summary>
    ''' Adds cc bytes to the item and to the run total, the run total only while _isRunning. It also
    ''' appends cd and ce to the notes and tags. Callers pass 0 and Literal0 just to trigger a
    ''' refresh.
    ''' </summary>
    Private Sub RecordSizeAndRefresh(ByVal ca As String, ByVal cb As Boolean, ByVal cc As Long, ByVal cd As String, ByVal ce As String)
        Me.ItemKeys.Item(ca) += cc
        Me.EntryNotes.Item(ca) += cd
        Me.EntryTags.Item(ca) += ce

        If Me._isRunning = True Then
            Me._totalBytes += cc
        End If

        ' An unforced refresh happens at most once every 400 ms, and a forced one restarts that
        ' interval.
        If cb = False Then
            If Me._refreshTimer2.ElapsedMilliseconds > 400 Then cb = True
        End If

        If cb = True Then
            Me._refreshTimer2.Restart()

            ' The group name is the part of ca before its first "-", so a group name containing
            ' "-" would point at the wrong group.
            Dim cf As String = ca.Split("-"c)(0)

            ' Element 3 of the split checkbox value gives the item count. Items are numbered 1
            ' through that count.
            Dim cg As Integer = CallByName(Me._checkBoxesByName.Item(cf), Resources.StringTable.CachedString626, CallType.Get, Resources.StringTable.CachedString589)(3)
            Dim ch As Boolean = False
            Dim ci As Long = 0

            For cj As Integer = 1 To cg
                ' NotSelected items add neither size nor error state to the group.
                If Me.EntryStatus.Item(cf & Resources.StringTable.CachedString630 & cj) <> EntryState.NotSelected Then
                    ci += Me.ItemKeys.Item(cf & Resources.StringTable.CachedString630 & cj)
                    If Me.EntryTags.Item(cf & Resources.StringTable.CachedString630 & cj).ToString.Length > 0 Then ch = True
                    If Me.EntryStatus.Item(cf & Resources.StringTable.CachedString630 & cj) = EntryState.ProcessCloseFailed Then ch = True
                End If
            Next

            ' SelectedNames holds one total per group, and the overall figure is the sum of all
            ' groups.
            Me.SelectedNames.Item(cf) = ci

            Dim ch2 As Long = 0
            For Each ht As DictionaryEntry In Me.SelectedNames
                ch2 += ht.Value
            Next

            If ch = True And Me._showProgress = True Then
                Me.SetPictureVisible(True, Resources.StringTable.CachedText990, cf)
            Else
                Me.SetPictureVisible(False, Resources.StringTable.CachedText990, cf)
            End If

            If ci > 0 And Me._showSizeIcons = True Then
                Me.SetPictureVisible(True, Resources.StringTable.CachedText941, cf)
            Else
                Me.SetPictureVisible(False, Resources.StringTable.CachedText941, cf)
            End If

            ' If a link control is missing, the exception is swallowed so the totals below still
            ' update.
            Try
                Dim ll As LinkLabel = NavigationPanel.Controls.Item(cf & Resources.StringTable.CachedString621)

                Dim lm As String = If(ci > 0, Me.FormatSize(False, ci), Resources.StringTable.Literal0)
                If ll.Text <> lm Then
                    ll.Text = lm
                End If

                If Me._highlightLinks = True Then
                    If ci > 0 Then
                        ll.LinkColor = Color.Red
                        ll.BackColor = Color.MistyRose
                    Else
                        ll.LinkColor = Color.Black
                        ll.BackColor = Color.Transparent
                    End If
                End If
            Catch ex As Exception

            End Try

            If ch2 >= 0 Then
                Me.StatusLabel.Text = Me.FormatSize(False, ch2)
                Me.ProgressLabel.Text = Me.FormatSize(False, ch2)
            End If

            If Me._isRunning = True Then
                ' A negative running total shows a fixed text instead of a size.
                If Me._totalBytes >= 0 Then
                    SizeLabel2.Text = Me.FormatSize(False, Me._totalBytes)
                Else
                    SizeLabel2.Text = Resources.StringTable.CachedString393
                End If

                If Me._hideImages = False Then
                    GetLogoPicture.Image = Me.LoadThumbnail(Me.BackupFolder, Me.EntryFileNames.Item(cf) & Resources.StringTable.CachedString619, 100, 100)
                End If
            End If

            If Me.FilterName = cf Then
                Try
                    Dim lz As LinkLabel = Me.LogPanel.Controls(ca & Resources.StringTable.CachedString648)
                    Dim ma As String = Me.GetStatusText(ca)
                    If lz.Text <> ma Then
                        lz.Text = ma
                    End If

                    Dim ff As Color = If(Me.EntryStatus.Item(ca) = EntryState.Working, Color.Red, Color.Black)

                    If lz.LinkColor <> ff Then
                        lz.LinkColor = ff
                    End If
                Catch ex As Exception
                    AppHelpers.LogError(Resources.StringTable.CachedText991, ex.Message)
                End Try

                Try
                    Dim sj As CheckBox = Me.LogPanel.Controls(ca & Resources.StringTable.CachedString638)
                    If Me.EntryStatus.Item(ca) = EntryState.Working Then
                        sj.Enabled = False
                    Else
                        sj.Enabled = True
                    End If
                Catch ex As Exception
                    AppHelpers.LogError(Resources.StringTable.CachedText992, ex.Message)
                End Try

                Try
                    Dim ab As PictureBox = Me.LogPanel.Controls(ca & Resources.StringTable.CachedString650)
                    ' The icon shows only for the states not listed, such as Done, Failed and
                    ' Cancelled.
                    If Me.EntryStatus.Item(ca) = EntryState.Working Or Me.EntryStatus.Item(ca) = EntryState.NotSelected Or Me.EntryStatus.Item(ca) = EntryState.Waiting Or Me.EntryStatus.Item(ca) = EntryState.ProcessCloseFailed Or
                                    Me.EntryStatus.Item(ca) = EntryState.ProcessRunning Or Me.EntryStatus.Item(ca) = EntryState.FeatureUnavailable Or Me.EntryStatus.Item(ca) = EntryState.RequiresAdmin Then
                        ab.Visible = False
                    Else
                        ab.Visible = True
                    End If
                Catch ex As Exception
                    AppHelpers.LogError(Resources.StringTable.CachedText993, ex.Message)
                End Try

                Try
                    Dim aa As Label = Me.LogPanel.Controls(cf & Resources.StringTable.CachedString629)
                    aa.Text = Me.FormatSize(True, ci)
                Catch ex As Exception
                    AppHelpers.LogError(Resources.StringTable.CachedText994, ex.Message)
                End Try
            End If
        End If

        ' Application.DoEvents runs at most once every 150 ms. It keeps the form responsive, but
        ' queued UI events then execute inside this call.
        If Me._cleanWatch.ElapsedMilliseconds > 150 Then
            Application.DoEvents()
            Me._cleanWatch.Restart()
        End If
    End Sub
    ''' <summary>
    ''' Working and Done show the item size. Any state not matched below keeps the untranslated
    ''' default text.
    ''' </summary>
    Private Function GetStatusText(ByVal ca As String) As String
        If Me.EntryStatus.Item(ca) = EntryState.NotSelected Then Return Resources.StringTable.Literal0

        If Me.EntryStatus.Item(ca) = EntryState.Working Or Me.EntryStatus.Item(ca) = EntryState.Done Then Return Me.FormatSize(False, Me.ItemKeys.Item(ca))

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
    ''' Reads a registry rule from cc. Part 1 is the key path, part 2 is a ";" list of names and
    ''' part 3 is a flag text.
    ''' </summary>
    Private Sub LoadRegistryItems(ByVal ca As Boolean, ByVal cb As String, ByVal cc As String, ByVal cd As String())
        Dim ce As String() = Me.SplitAndPad(cc, Resources.StringTable.CachedString589, 4)

        Dim cj As String = ce(1)

        ' The CachedText923 marker is treated the same as Literal0, so it yields no name list and
        ' sets cq below.
        If ce(2) = Resources.StringTable.CachedText923 Then ce(2) = Resources.StringTable.Literal0

        Dim ch(-1) As String
        If ce(2).Length > 0 Then ch = ce(2).Split(";"c)

        Dim cg As String = ce(3)

        Dim cl As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
        ' The root is CurrentUser unless the path starts with the CachedText836 prefix, in which
        ' case it is LocalMachine.
        If cj.StartsWith(Resources.StringTable.CachedText836) = True Then cl = Microsoft.Win32.Registry.LocalMachine

        Dim cm() As String = cj.Split("\"c)
        ' Everything after the first "\" segment becomes the subkey. For example, "ROOT\A\B" gives
        ' "A\B". A path with no "\" makes Substring throw.
        Dim ci As String = cj.Substring(Len(cm(0)) + 1)

        Dim cf As Boolean = False
        If cg.Contains(Resources.StringTable.CachedText755) Then cf = True
        Dim ce2 As Boolean = False
        If cg.Contains(Resources.StringTable.CachedText757) Then ce2 = True

        ' Array.Resize gives cd a new array, so the caller's iq never grows. The two passes
        ' therefore do not add the extra folders twice.
        If Me._extraFolders.Count > 0 Then
            For Each vx As String In Me._extraFolders
                Array.Resize(cd, cd.Length + 1)
                cd(cd.Length - 1) = vx
            Next
        End If

        Dim cp As New RegistryLocation
        cp.RootKey = cl
        cp.SubKeyPath = ci

        Dim cq As Boolean = False
        ' cq is true exactly when ce(2) equals Literal0 after the marker replacement above.
        If ce(2) = Resources.StringTable.Literal0 Then cq = True

        Me.CleanRegistryKey(ca, cb, cp, ch, cg, cd, cf, True, ce2, cq)
    End Sub

End Class
End Namespace
