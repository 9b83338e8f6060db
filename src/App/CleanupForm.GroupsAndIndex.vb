' Handlers for group-level and item-level selection on the cleanup form, plus the startup routine
' that builds the index of group definition files. The group handlers walk EntryLines, where field
' 1 of each "|"-separated line is a group name and field 3 is its item count. For every item they
' reset the processed flags, refresh the item where IsDeletable allows, and recompute totals
' through AccumulateTotals. RebuildIndex calls DetectEnvironmentChange to decide between reading a
' cached file list and rescanning ScanDirectory. It then fills IndexedFiles and IndexedFileNames,
' which are keyed by group name.
Imports System.IO
Imports Microsoft.Win32
Imports App.Text

Namespace App
Partial Public Class CleanupForm
    Inherits System.Windows.Forms.Form

#Region " Deklaration Variablen "
#End Region

    ''' <summary>
    ''' Resets every item of SelectedGroup and refreshes the deletable ones with False, the opposite
    ''' of ProcessGroupOn. Any exception stops the remaining loop and is only logged.
    ''' </summary>
    Private Sub ProcessGroupOff(ByVal ca As Object, ByVal cb As System.EventArgs)
        'Anzahl Array Instances enthält aktuelle Auswahl
        ReDim IgnoredNames(-1)

        Dim cc, cd As String
        Dim ce, cf As Integer

        Try
            ' Item keys are built as group & IndexSeparator & number, numbered from 1 to the
            ' count. For example, the line "x|Temp|y|3" yields Temp plus separator and 1, then 2,
            ' then 3. A count of 0 runs no iterations.
            For Each cd In EntryLines
                cc = cd.Split("|")(1)
                ' Field 3 is converted implicitly to Integer here, so a non-numeric count throws
                ' and lands in the outer Catch.
                ce = cd.Split("|")(3)
                If cc = SelectedGroup Then
                    ProcessedGroups(cc) = 0
                    For cf = 1 To ce
                        ProcessedItems(cc & StringTable.IndexSeparator() & cf) = 0

                        'Register aktualisieren
                        If IsDeletable(cc & StringTable.IndexSeparator() & cf) Then
                            ' Only deletable items are refreshed, but every item still has its
                            ' processed flag cleared and its totals recomputed below.
                            RefreshItem(False, cc, cf, True)
                        End If

                        'Journal Entry löschen
                        AccumulateTotals(cc & StringTable.IndexSeparator() & cf, True, 0, StringTable.EmptyText(), StringTable.EmptyText())
                    Next
                End If
            Next

        Catch ex As Exception
            Helpers.LogError(StringTable.GetString790(), ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Inverts the state of the group's own checkbox and pushes that state to each enabled item
    ''' checkbox of SelectedGroup. If the group box is checked, all items are unchecked, and the
    ''' reverse.
    ''' </summary>
    Private Sub ToggleGroupChecks(ByVal ca As Object, ByVal cb As System.EventArgs)

        'Anzahl Array Instances enthält aktuelle Auswahl
        ReDim IgnoredNames(-1)
        ' Hiding the panel before the bulk change, and pumping messages so the hide takes effect,
        ' avoids a repaint for every checkbox.
        ContentPanel.Visible = False
        Application.DoEvents()

        Dim cc, cd As String
        Dim ce As Integer
        Dim chk As CheckBox
        Dim cg As Boolean
        Dim ch As Integer
        Dim ci As String
        Dim save_chk As CheckBox

        Try
            For Each cd In EntryLines
                cc = cd.Split("|")(1)
                ce = cd.Split("|")(3)

                If cc = SelectedGroup Then
                    ProcessedGroups(cc) = 0
                    Try
                        ' The group checkbox is looked up by group name plus a fixed suffix. If it
                        ' or any item control is missing, the inner empty Catch abandons only this
                        ' group, and the outer loop continues.
                        chk = DirectCast(Me.ItemContainer.Controls(cc & StringTable.GetString791()), CheckBox)
                        If chk.Checked Then
                            cg = False
                        Else
                            cg = True
                        End If

                        For ch = 1 To ce
                            ci = cc & StringTable.IndexSeparator() & ch
                            ' Items whose flag equals DisabledFlag keep their current check state.
                            If ItemFlags(ci)(StringTable.GetString792()) = StringTable.DisabledFlag() Then Continue For
                            save_chk = DirectCast(Me.ItemContainer.Controls(ci & StringTable.CheckBoxSuffix()), CheckBox)
                            ' Setting Checked raises the checkbox's change events, so any handler
                            ' attached to the item boxes runs once per item here.
                            save_chk.Checked = cg
                        Next
                    Catch

                    End Try
                End If
            Next

        Catch ex As Exception
            Helpers.LogError(StringTable.GetString793(), ex.Message)

        End Try
        ' Reached even after an error, because the outer Catch does not rethrow, so the panel is
        ' never left hidden.
        ContentPanel.Visible = True
    End Sub

    ''' <summary>
    ''' Reacts to one item checkbox. Checking it may ask for up to two confirmations before the item
    ''' is enabled and refreshed. Unchecking it clears the item's state, notes and label. Both paths
    ''' then clear any journal entry and recompute totals.
    ''' </summary>
    Private Sub OnItemChecked(ByVal ca As Object, ByVal cb As System.EventArgs)

        Dim chk As CheckBox
        Dim ce As Integer
        Dim cg As String
        Dim ht As Hashtable
        Dim ch, ci As MsgBoxResult

        Try
            chk = ca

            ' The key is the part of the control name before the first ",". The item number is the
            ' part of the key after the first "-". For example, a name of "Temp-2,cb" gives the
            ' key "Temp-2" and the number 2.
            cg = chk.Name.Split(",")(0)
            ce = cg.Split("-")(1)

            If chk.Checked Then
                'Zusatzprüfungen nach Aktivierung des Kontrollkästchens
                ht = ItemFlags(cg)

                ' If the item carries its own warning text, that text is the prompt. Answering No
                ' unchecks the box and returns before the journal and totals steps.
                If ht(StringTable.GetString794()).ToString.Length > 0 Then
                    ch = MsgBox(ht(StringTable.GetString794()), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, AppInfo.Title)
                    If ch = MsgBoxResult.No Then
                        chk.Checked = False
                        Return
                    End If
                End If

                ' A non-empty value under this flag triggers a second, shared prompt built from a
                ' message resource rather than from the item's text.
                If ht(StringTable.GetString795()).ToString.Length > 0 Then
                    ci = MsgBox(Helpers.GetMessage(StringTable.GetString796()), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, AppInfo.Title)
                    If ci = MsgBoxResult.No Then
                        chk.Checked = False
                        Return
                    End If
                End If

                Helpers.WriteSetting(StringTable.ItemSection(), cg, StringTable.EnabledValue())
                ' chk.Tag supplies the group name that RefreshItem expects, while ce supplies the
                ' item number.
                RefreshItem(False, chk.Tag, ce, True)
            Else
                'Deaktivieren
                ItemStates(cg) = CheckState.Skipped
                ' The item is marked Skipped and its processed count is reset before the stored
                ' setting is reverted to the default value.
                ProcessedItems(cg) = 0
                ItemNotes(cg) = StringTable.EmptyText()
                ItemLabels(cg) = StringTable.EmptyText()
                Helpers.WriteSetting(StringTable.ItemSection(), cg, StringTable.DefaultValue())

                ClearItemState(cg)
            End If

            'Journal Entry löschen
            If Helpers.ReadSetting(StringTable.JournalSection(), cg, StringTable.EmptyText()).Length > 0 Then
                Helpers.WriteSetting(StringTable.JournalSection(), cg, StringTable.EmptyText())
            End If

            ' Runs for both checking and unchecking, so the totals reflect the new state at once.
            AccumulateTotals(cg, True, 0, StringTable.EmptyText(), StringTable.EmptyText())


        Catch ex As Exception
            Helpers.LogError(StringTable.GetString797(), ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Same walk as ProcessGroupOff, but it refreshes deletable items with True. The group is taken
    ''' from SelectedGroup, not from the sender.
    ''' </summary>
    Private Sub ProcessGroupOn(ByVal ca As Object, ByVal cb As System.EventArgs)
        'Anzahl Array Instances enthält aktuelle Auswahl
        ReDim IgnoredNames(-1)

        Dim cc, cd As String
        Dim ce, cf As Integer

        Try
            For Each cd In EntryLines
                cc = cd.Split("|")(1)
                ce = cd.Split("|")(3)

                If cc = SelectedGroup Then
                    ProcessedGroups(cc) = 0
                    For cf = 1 To ce
                        ProcessedItems(cc & StringTable.IndexSeparator() & cf) = 0

                        'Register aktualisieren

                        If IsDeletable(cc & StringTable.IndexSeparator() & cf) Then
                            RefreshItem(True, cc, cf, True)
                        End If

                        'Journal Entry löschen
                        AccumulateTotals(cc & StringTable.IndexSeparator() & cf, True, 0, StringTable.EmptyText(), StringTable.EmptyText())
                    Next
                End If
            Next

        Catch ex As Exception
            Helpers.LogError(StringTable.GetString801(), ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Picture-box counterpart of ProcessGroupOff. The group name comes from the clicked
    ''' PictureBox's Tag, and deletable items are refreshed with False.
    ''' </summary>
    Private Sub ClearPictureGroup(ByVal ca As Object, ByVal cb As System.EventArgs)
        Dim cc As PictureBox
        Dim cd, ce, cf As String
        Dim cg, ch As Integer

        Try
            cc = ca
            cd = cc.Tag.ToString

            ' Cleared only after the sender cast succeeds. A sender that is not a PictureBox
            ' leaves IgnoredNames untouched, and the error is only logged.
            ReDim IgnoredNames(-1)

            For Each cf In EntryLines
                ce = cf.Split("|")(1)
                cg = cf.Split("|")(3)

                If ce = cd Then
                    ProcessedGroups(ce) = 0
                    For ch = 1 To cg
                        ProcessedItems(ce & StringTable.IndexSeparator() & ch) = 0

                        'Register aktualisieren
                        If IsDeletable(ce & StringTable.IndexSeparator() & ch) Then
                            RefreshItem(False, ce, ch, True)
                        End If
                        AccumulateTotals(ce & StringTable.IndexSeparator() & ch, True, 0, StringTable.EmptyText(), StringTable.EmptyText())
                    Next
                End If
            Next

        Catch ex As Exception
            Helpers.LogError(StringTable.GetString798(), ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Picture-box counterpart of ProcessGroupOn. The group is the sender's Tag, and deletable
    ''' items are refreshed with True.
    ''' </summary>
    Private Sub SelectPictureGroup(ByVal ca As Object, ByVal cb As System.EventArgs)
        Dim cc As PictureBox
        Dim cd, ce, cf As String
        Dim cg, ch As Integer

        Try
            cc = ca
            cd = cc.Tag.ToString

            ReDim IgnoredNames(-1)

            For Each cf In EntryLines
                ce = cf.Split("|")(1)
                cg = cf.Split("|")(3)

                If ce = cd Then
                    ProcessedGroups(ce) = 0
                    For ch = 1 To cg
                        ProcessedItems(ce & StringTable.IndexSeparator() & ch) = 0

                        'Register aktualisieren
                        If IsDeletable(ce & StringTable.IndexSeparator() & ch) Then
                            RefreshItem(True, ce, ch, True)
                        End If
                        AccumulateTotals(ce & StringTable.IndexSeparator() & ch, True, 0, StringTable.EmptyText(), StringTable.EmptyText())
                    Next
                End If
            Next

        Catch ex As Exception
            Helpers.LogError(StringTable.GetString799(), ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Refreshes a single item with True. The item comes from a PictureBox Tag of the form
    ''' group-number, so a Tag of "Temp-4" refreshes item 4 of Temp.
    ''' </summary>
    Private Sub SelectItemFromTag(ByVal ca As Object, ByVal cb As System.EventArgs)
        Dim cc, cd As String
        Dim cf As PictureBox
        Dim ce As String

        Try
            cf = ca
            ce = cf.Tag.ToString

            cc = ce.Split("-")(0)
            cd = ce.Split("-")(1)

            RefreshItem(True, cc, cd, True)

        Catch ex As Exception
            Helpers.LogError(StringTable.GetString800(), ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Stops running work and rebuilds the view. The button stays disabled throughout, so a second
    ''' click cannot start another run while this one waits.
    ''' </summary>
    Private Sub RunCleanup(ByVal ca As Object, ByVal cb As System.EventArgs)
        CleanupButton.Enabled = False
        System.Windows.Forms.Application.DoEvents()

        IsBusy = True 'Status Unterbrechen ein
        StopRunningTasks()

        ' This busy loop pumps messages until PendingWork is empty, which keeps the form
        ' responsive. If PendingWork never empties, the method never returns.
        While PendingWork.Length > 0
            System.Windows.Forms.Application.DoEvents()
        End While

        IsBusy = False 'Status Unterbrechen aus
        ' IsBusy is cleared before the view is rebuilt, so InitializeView sees a normal state.
        InitializeView(True)
        CleanupButton.Enabled = True
    End Sub

    ''' <summary>
    ''' Each of the twelve preset handlers routes to ToggleWithWarning with its own OptionCheckBox.
    ''' The Boolean result is ignored.
    ''' </summary>
    Private Sub OnPresetOneClick(ByVal ca As Object, ByVal cb As System.EventArgs)
        ToggleWithWarning(OptionCheckBox1)
    End Sub

    Private Sub OnPresetTwoClick(ByVal ca As Object, ByVal cb As System.EventArgs)
        ToggleWithWarning(OptionCheckBox2)
    End Sub

    Private Sub OnPresetThreeClick(ByVal ca As Object, ByVal cb As System.EventArgs)
        ToggleWithWarning(OptionCheckBox3)
    End Sub
    Private Sub OnPresetFourClick(ByVal ca As Object, ByVal cb As System.EventArgs)
        ToggleWithWarning(OptionCheckBox4)
    End Sub
    Private Sub OnPresetFiveClick(ByVal ca As Object, ByVal cb As System.EventArgs)
        ToggleWithWarning(OptionCheckBox5)
    End Sub
    Private Sub OnPresetSixClick(ByVal ca As Object, ByVal cb As System.EventArgs)
        ToggleWithWarning(OptionCheckBox6)
    End Sub
    Private Sub OnPresetSevenClick(ByVal ca As Object, ByVal cb As System.EventArgs)
        ToggleWithWarning(OptionCheckBox7)
    End Sub
    Private Sub OnPresetEightClick(ByVal ca As Object, ByVal cb As System.EventArgs)
        ToggleWithWarning(OptionCheckBox8)
    End Sub
    Private Sub OnPresetNineClick(ByVal ca As Object, ByVal cb As System.EventArgs)
        ToggleWithWarning(OptionCheckBox9)
    End Sub
    Private Sub OnPresetTenClick(ByVal ca As Object, ByVal cb As System.EventArgs)
        ToggleWithWarning(OptionCheckBox10)
    End Sub
    Private Sub OnPresetElevenClick(ByVal ca As Object, ByVal cb As System.EventArgs)
        ToggleWithWarning(OptionCheckBox11)
    End Sub
    Private Sub OnPresetTwelveClick(ByVal ca As Object, ByVal cb As System.EventArgs)
        ToggleWithWarning(OptionCheckBox12)
    End Sub

    ''' <summary>
    ''' Returns True at once when the program runs with admin rights, or when a toggle is already in
    ''' progress. Otherwise it undoes the user's click by inverting the box, shows an Information
    ''' message (style 64), tries to start this executable again with AdminArguments, and returns
    ''' False.
    ''' </summary>
    Private Function ToggleWithWarning(ByVal ca As CheckBox) As Boolean
        ' === Prüfung ob Adminrechte vorhanden ===
        If Helpers.IsAdmin Then Return True
        'Events ohne Ausführung blocken solange MSG-Fenster angezeigt
        If IsToggling Then Return True
        ' The flag makes any event raised by the Checked change below return immediately, instead
        ' of showing the message a second time.
        IsToggling = True
        If Not ca Is Nothing Then ca.Checked = Not ca.Checked
        IsToggling = False
        MsgBox(Helpers.GetMessage(StringTable.AdminRequiredMessage()), 64, AppInfo.Title)

        Try
            ' A failed or cancelled start is ignored, and the method still returns False.
            Process.Start(Application.ExecutablePath, StringTable.AdminArguments())
        Catch ex As Exception
        End Try

        Return False


    End Function

    ''' <summary>
    ''' Returns True when a hash over the current environment differs from the hash stored by the
    ''' previous call. The hash input is the current month, an executable fingerprint, file names
    ''' and sizes in ScanDirectory, subfolder names of three folders, and subkey names under one
    ''' user and one machine registry key. Each part that fails is logged and contributes whatever
    ''' it had collected before the failure.
    ''' </summary>
    Private Function DetectEnvironmentChange() As Boolean
        'Prüfung ob die Windows-Umgebung gegenüber dem in der Registry gespeicherten Stand verändert wurde
        'Falls geändert wurde, muss erneut geprüft werden

        'inv bildet markante Werte der Programmdatei
        Dim inv As String

        Dim oldm As String 'alter Hash aus Registrybasis
        Dim newm As String

        ' Including the month number makes the hash change whenever the month changes, so a rescan
        ' is forced at least once per calendar month.
        newm = Now.Month.ToString
        inv = Helpers.GetFileFingerprint(Application.ExecutablePath, True)

        '--- Dateien
        Dim Dir_Watermark As String
        Dim File As String

        Dir_Watermark = StringTable.EmptyText()
        Try
            ' A file that is resized or renamed changes this watermark, because each entry
            ' contributes both its path and its length.
            For Each File In Directory.GetFiles(ScanDirectory)
                Dir_Watermark &= File
                Dir_Watermark &= (New FileInfo(File)).Length.ToString
            Next

        Catch ex As Exception
            Helpers.LogError(StringTable.GetString802(), ex.Message)
        End Try

        'Ordnerinhalte
        Dim sdir, dir1, dir2, dir3 As String
        dir1 = StringTable.EmptyText() : dir2 = StringTable.EmptyText() : dir3 = StringTable.EmptyText()
        Try
            ' Only directory names are collected here, not files, so adding or removing a
            ' subfolder changes the hash while file changes inside the subfolders do not.
            sdir = ExpandEnvironmentVariables(StringTable.GetString803())
            If Helpers.DirectoryExists(sdir) Then
                For Each ent In Directory.GetDirectories(sdir)
                    dir1 &= ent
                Next
            End If
        Catch ex As Exception
            Helpers.LogError(StringTable.GetString804(), ex.Message)
        End Try

        Try
            sdir = ExpandEnvironmentVariables(StringTable.GetString805())
            If Helpers.DirectoryExists(sdir) Then
                For Each ent In Directory.GetDirectories(sdir)
                    dir2 &= ent
                Next
            End If

        Catch ex As Exception
            Helpers.LogError(StringTable.GetString806(), ex.Message)
        End Try

        Try
            sdir = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & StringTable.GetString807()
            If Helpers.DirectoryExists(sdir) Then
                For Each ent In Directory.GetDirectories(sdir)
                    dir3 &= ent
                Next
            End If

        Catch ex As Exception
            Helpers.LogError(StringTable.GetString808(), ex.Message)
        End Try
        '---Registry -Userspace
        Dim topkey As RegistryKey
        Dim subkey As RegistryKey
        Dim skeyname As String
        Dim C_userregistry As String = StringTable.EmptyText()
        Try
            topkey = Registry.CurrentUser
            ' The key is opened without write access, and only the names of its direct subkeys
            ' count.
            subkey = topkey.OpenSubKey(StringTable.GetString809())
            For Each skeyname In subkey.GetSubKeyNames
                C_userregistry &= skeyname
            Next
            subkey.Close()

        Catch subkexcep1 As Exception
            Helpers.LogError(StringTable.GetString810(), subkexcep1.Message)
        End Try

        '---Registry -Maschinespace
        Dim C_machineregistry As String = StringTable.EmptyText()
        Dim topkey2 As RegistryKey
        Dim subkey2 As RegistryKey
        Dim skeyname2 As String
        Try
            topkey2 = Registry.LocalMachine
            subkey2 = topkey2.OpenSubKey(StringTable.GetString811())
            For Each skeyname2 In subkey2.GetSubKeyNames
                C_machineregistry &= skeyname2
            Next
            subkey2.Close()

        Catch subkexcep2 As Exception
            Helpers.LogError(StringTable.GetString812(), subkexcep2.Message)
        End Try

        Dim fHash, hash_Inv1 As String
        oldm = Helpers.ReadSetting(StringTable.AppSection(), StringTable.EnvironmentHashKey(), StringTable.EmptyText())

        ' The parts are joined without separators before hashing, in the fixed order shown.
        ' Changing the order or adding a part makes the first run afterwards report a change.
        hash_Inv1 = newm & inv & Dir_Watermark & dir1 & dir2 & dir3 & C_userregistry & C_machineregistry

        fHash = Helpers.ComputeHash(hash_Inv1)
        ' The new hash is stored before the comparison. A second call in the same run therefore
        ' returns False unless something changed in between.
        Helpers.WriteSetting(StringTable.AppSection(), StringTable.EnvironmentHashKey(), fHash)
        '------Prüfung ob der Hash verändert wurde
        If fHash = oldm Then
            Return False
        Else
            Return True 'Win-Umgebung geändert
        End If


    End Function

    ''' <summary>
    ''' Builds IndexedFiles and IndexedFileNames from group definition files, read either from the
    ''' cached list or from a fresh folder scan. It reports newly appeared groups and rewrites the
    ''' cache. If no valid group is found, it ends the program.
    ''' </summary>
    Private Sub RebuildIndex(ByVal messageLabel As Label)

        'Achtung keine Prüfung implemtiert - Aufruf nur beim Start ohne Manip.
        Dim rescan As Boolean

        IndexedFiles.Clear()
        IndexedFileNames.Clear()

        Dim fileList() As String
        Dim previousGroups, excludedGroups, foundGroups, newGroupNames As String
        Dim newGroupCount As Integer

        ' DetectEnvironmentChange always runs, even when ForceRescan is set, so the stored hash
        ' stays current.
        rescan = DetectEnvironmentChange()

        If ForceRescan Then rescan = True

        ' rescan = False: Die Liste der Dateien wird aus der gespeicherten Liste der letzten Ausführung geladen
        ' rescan = True: Windows wurde geändert oder ein erneuter Scan wurde angefordert, also Ordner neu einlesen

        fileList = New String() {}

        ' The cached list holds only paths that passed validation and were not excluded. A group
        ' removed from the exclusions therefore reappears only after a rescan.
        If Not rescan And Helpers.FileExists(AppInfo.DataFolder & StringTable.GetString813()) Then

            Try
                fileList = File.ReadAllLines(AppInfo.DataFolder & StringTable.GetString813())


            Catch ex As Exception
                Helpers.LogError(StringTable.GetString814(), ex.Message)
            End Try

            If Not messageLabel Is Nothing Then messageLabel.Text = Helpers.GetMessage(StringTable.GetString815())
            System.Windows.Forms.Application.DoEvents()

        Else

            '----- Prüfung der Menge im Ordner
            Try
                Dim foundFiles() As String = Directory.GetFiles(ScanDirectory, StringTable.GetString816())
                ' Fewer than 50 matches throws before any path is added, which leaves fileList
                ' empty. That leads to the no-groups exit at the end.
                If foundFiles.Count < 50 Then Throw New System.Exception(StringTable.GetString817())

                For Each foundFile In foundFiles
                    Array.Resize(fileList, fileList.Length + 1)
                    fileList(fileList.Length - 1) = foundFile
                Next


            Catch ex As Exception
                Helpers.LogError(StringTable.GetString818(), ex.Message)
            End Try

        End If

        foundGroups = StringTable.EmptyText()


        previousGroups = Helpers.ReadSetting(StringTable.AppSection(), StringTable.GetString819(), StringTable.EmptyText())

        newGroupNames = StringTable.EmptyText()
        newGroupCount = 0
        excludedGroups = Helpers.ReadSetting(StringTable.AppSection(), StringTable.ExcludedGroupsKey(), StringTable.EmptyText())
        Dim indexedPaths() As String = New String() {}
        For Each ent In fileList
            'ent ist die inidividuelle group path
            Dim definitionLines() As String = New String() {}
            If ent.EndsWith(StringTable.GetString820()) Then
                ' Packed definitions are extracted to one fixed temp file, read, and then deleted.
                ' Any unpack error ends the program immediately.
                Dim unpackError As String = Helpers.UnpackFile(AppInfo.Title, ent, Helpers.TempFolder & StringTable.GetString821(), False, Nothing)

                If unpackError.Length > 0 Then
                    MsgBox(unpackError, MsgBoxStyle.Critical, AppInfo.Title)
                    CleanupBeforeExit()
                    Helpers.Shutdown()
                    End
                End If
                Try
                    definitionLines = File.ReadAllLines(Helpers.TempFolder & StringTable.GetString821())
                Catch ex As Exception
                    Helpers.LogError(StringTable.GetString822(), ex.Message)
                End Try

                Helpers.DeleteFile(Helpers.TempFolder & StringTable.GetString821())
            Else
                Try
                    definitionLines = File.ReadAllLines(ent)
                Catch ex As Exception
                    Helpers.LogError(StringTable.GetString823(), ex.Message)
                End Try

            End If


            If definitionLines.Length = 0 Then Continue For
            ' The first line of a definition is its group name. The exclusion list wraps each name
            ' in GroupDelimiter on both sides, so one name never matches part of another.
            Dim groupName As String = definitionLines(0)
            'group name
            If excludedGroups.Contains(StringTable.GroupDelimiter() & groupName & StringTable.GroupDelimiter()) Then Continue For

            If Not messageLabel Is Nothing Then messageLabel.Text = Helpers.GetMessage(StringTable.GetString824()) & StringTable.Spacer() & groupName
            System.Windows.Forms.Application.DoEvents()

            ' Only files that pass IsValidEntry are indexed, cached and counted. A later file with
            ' the same group name replaces the earlier one in both dictionaries.
            If IsValidEntry(definitionLines) Then

                Array.Resize(indexedPaths, indexedPaths.Length + 1)
                indexedPaths(indexedPaths.Length - 1) = ent
                IndexedFiles(groupName) = definitionLines
                IndexedFileNames(groupName) = System.IO.Path.GetFileName(ent)


                foundGroups = foundGroups & StringTable.EntryPrefix() & groupName & StringTable.GetString825()
                ' A group counts as new when its prefixed and suffixed entry is absent from the
                ' list saved by the previous run.
                If Not previousGroups.Contains(StringTable.EntryPrefix() & groupName & StringTable.GetString825()) Then
                    newGroupNames = newGroupNames & groupName & StringTable.ListSeparator()
                    newGroupCount += 1
                End If
                ' A per-group setting is written only once. It receives a timestamp when a
                ' previous list exists, and the default value on a first run, when every group
                ' would otherwise look new.
                If Helpers.ReadSetting(StringTable.GroupSection(), groupName, StringTable.EmptyText()).Length = 0 Then
                    If previousGroups.Length > 0 Then
                        Helpers.WriteSetting(StringTable.GroupSection(), groupName, CStr(Helpers.GetTimestamp()))
                    Else
                        Helpers.WriteSetting(StringTable.GroupSection(), groupName, StringTable.DefaultValue())
                    End If
                End If

            End If

        Next

        If Not messageLabel Is Nothing Then messageLabel.Text = StringTable.EmptyText()
        System.Windows.Forms.Application.DoEvents()

        ' No message is shown on a first run. With 1 to 14 new groups the names are listed, while
        ' with 15 or more only the count is shown.
        If previousGroups.Length > 0 AndAlso newGroupCount > 0 Then
            If newGroupCount < 15 Then
                MsgBox(newGroupCount & StringTable.Spacer() & Helpers.GetMessage(StringTable.GetString826()) & StringTable.LineBreak() & newGroupNames, MsgBoxStyle.Information, AppInfo.Title)
            Else
                MsgBox(newGroupCount & StringTable.Spacer() & Helpers.GetMessage(StringTable.GetString826()), MsgBoxStyle.Information, AppInfo.Title)
            End If

        End If
        Helpers.WriteSetting(StringTable.AppSection(), StringTable.GetString819(), foundGroups)

        Try
            ' Only the accepted paths are written, replacing the cached list used when no rescan
            ' is needed.
            File.WriteAllLines(AppInfo.DataFolder & StringTable.GetString813(), indexedPaths)
        Catch ex As Exception
            Helpers.LogError(StringTable.GetString827(), ex.Message)
        End Try


        ' With nothing indexed, the exclusions and the cache are cleared so the next start scans
        ' everything before this one exits.
        If IndexedFiles.Count = 0 Then
            MsgBox(Helpers.GetMessage(StringTable.GetString828()), MsgBoxStyle.Critical, AppInfo.Title)
            Helpers.WriteSetting(StringTable.AppSection(), StringTable.ExcludedGroupsKey(), StringTable.EmptyText())
            Helpers.DeleteFile(AppInfo.DataFolder & StringTable.GetString813())
            CleanupBeforeExit()
            Helpers.Shutdown()
            End
        End If



    End Sub


End Class
End Namespace
