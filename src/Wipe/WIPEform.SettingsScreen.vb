' Handles the settings screen of the main form. It turns every option control into values in the
' "Settings" preference section through prefsSave, keeps the hidden-app, sorting and exclusion
' lists, and edits the custom deletion items kept in custom_items.txt. save_app_settings is the
' one place that converts control state into stored values. Button1 reloads stored values with
' load_app_settings before showing the panel, and Button6 saves, reloads and then restarts.
' Several reset links ask for Yes/No, change or delete stored data, then start a fresh copy of the
' executable and close this form. The custom-items editor fills ListBox3 (raw lines) and ListView1
' (display rows) in the same order, and Button16 relies on that when it deletes.
Imports System.IO

Namespace Wipe
Partial Public Class WIPEform
    Inherits Form


    ''' <summary>
    ''' Writes each control's current state to the Settings section, then rewrites the sorting and
    ''' exclusion files. List edits made by Button12 and Button18 to Button21 live only in the
    ''' controls until this runs. The checkboxes fall into two groups with opposite encodings, so
    ''' check which group a key is in before moving or adding one.
    ''' </summary>
    Private Sub save_app_settings()

        '//'//'//'//'CHECKBOX

        If CheckBox14.Checked = True Then
            ' In this first group a checked box stores an empty string and an unchecked box stores
            ' "N". For example, unticking CheckBox14 writes ShowAlertIconOverApp = "N".
            prefsSave("Settings", "ShowAlertIconOverApp", "")
        Else
            prefsSave("Settings", "ShowAlertIconOverApp", "N")
        End If

        If CheckBox4.Checked = True Then
            prefsSave("Settings", "ShowTrashIconOverApp", "")
        Else
            prefsSave("Settings", "ShowTrashIconOverApp", "N")
        End If
        If CheckBox1.Checked = True Then
            prefsSave("Settings", "ShowToolTipOverCheckboxes", "")
        Else
            prefsSave("Settings", "ShowToolTipOverCheckboxes", "N")
        End If

        If CheckBox12.Checked = True Then
            prefsSave("Settings", "UseImageCaching", "")
        Else
            prefsSave("Settings", "UseImageCaching", "N")
        End If

        If CheckBox13.Checked = True Then
            prefsSave("Settings", "AddSomeFun", "")
        Else
            prefsSave("Settings", "AddSomeFun", "N")
        End If

        If CheckBox15.Checked = True Then
            prefsSave("Settings", "SaveStatistics", "")
        Else
            prefsSave("Settings", "SaveStatistics", "N")
        End If
        If CheckBox16.Checked = True Then
            prefsSave("Settings", "ShowTotalInShortFormat", "")
        Else
            prefsSave("Settings", "ShowTotalInShortFormat", "N")
        End If
        If CheckBox29.Checked = True Then
            prefsSave("Settings", "ShowStatsForEveryCheckboxSeparately", "")
        Else
            prefsSave("Settings", "ShowStatsForEveryCheckboxSeparately", "N")
        End If
        If CheckBox31.Checked = True Then
            prefsSave("Settings", "AutoExcludeFiles", "")
        Else
            prefsSave("Settings", "AutoExcludeFiles", "N")
        End If
        If CheckBox32.Checked = True Then
            prefsSave("Settings", "AutoExcludeFiles_AutoReset", "")
        Else
            prefsSave("Settings", "AutoExcludeFiles_AutoReset", "N")
        End If
        If CheckBox33.Checked = True Then
            prefsSave("Settings", "GrayCheckboxesIfNothingDeletedDuring", "")
        Else
            prefsSave("Settings", "GrayCheckboxesIfNothingDeletedDuring", "N")
        End If
        If CheckBox35.Checked = True Then
            prefsSave("Settings", "AutoDeselectCheckboxes", "")
        Else
            prefsSave("Settings", "AutoDeselectCheckboxes", "N")
        End If
        If CheckBox37.Checked = True Then
            prefsSave("Settings", "ShowAdvancedCheckboxesOnSimpleScreen", "")
        Else
            prefsSave("Settings", "ShowAdvancedCheckboxesOnSimpleScreen", "N")
        End If
        If CheckBox20.Checked = True Then
            prefsSave("Settings", "RedOverZero", "")
        Else
            prefsSave("Settings", "RedOverZero", "N")
        End If
        If CheckBox38.Checked = True Then
            prefsSave("Settings", "IndicateProcessing", "")
        Else
            prefsSave("Settings", "IndicateProcessing", "N")
        End If
        If CheckBox39.Checked = True Then
            prefsSave("Settings", "CountEmptyAs1Byte", "")
        Else
            prefsSave("Settings", "CountEmptyAs1Byte", "N")
        End If
        If CheckBox40.Checked = True Then
            prefsSave("Settings", "CountNames", "")
        Else
            prefsSave("Settings", "CountNames", "N")
        End If
        If CheckBox41.Checked = True Then
            prefsSave("Settings", "AutoSelectBack", "")
        Else
            prefsSave("Settings", "AutoSelectBack", "N")
        End If
        If CheckBox42.Checked = True Then
            prefsSave("Settings", "ShowSeparators", "")
        Else
            prefsSave("Settings", "ShowSeparators", "N")
        End If
        If CheckBox43.Checked = True Then
            prefsSave("Settings", "RemindDefragment", "")
        Else
            prefsSave("Settings", "RemindDefragment", "N")
        End If


        If CheckBox18.Checked = True Then
            ' From here on the encoding flips: checked stores "Y" and unchecked stores an empty
            ' string. An empty value here therefore means the opposite of what it means in the
            ' group above.
            prefsSave("Settings", "ShowRefreshIconOverApp", "Y")
        Else
            prefsSave("Settings", "ShowRefreshIconOverApp", "")
        End If
        '//'//'//'//'CHECKBOX

        If CheckBox2.Checked = True Then
            prefsSave("Settings", "AlwaysStartInAdvancedMode", "Y")
            ' Saving also sets CheckBox10 to match CheckBox2, in both branches, so CheckBox10
            ' changes on screen as a side effect of saving.
            CheckBox10.Checked = True
        Else
            prefsSave("Settings", "AlwaysStartInAdvancedMode", "")
            CheckBox10.Checked = False
        End If

        If CheckBox3.Checked = True Then
            prefsSave("Settings", "AlwaysStartWithAdminPriveleges", "Y")
        Else
            prefsSave("Settings", "AlwaysStartWithAdminPriveleges", "")
        End If

        If CheckBox5.Checked = True Then
            prefsSave("Settings", "AlwaysSearchForNewSupportedApps", "Y")
        Else
            prefsSave("Settings", "AlwaysSearchForNewSupportedApps", "")
        End If

        If CheckBox6.Checked = True Then
            prefsSave("Settings", "DontShowQuoteOfTheDay", "Y")
        Else
            prefsSave("Settings", "DontShowQuoteOfTheDay", "")
        End If

        If CheckBox7.Checked = True Then
            prefsSave("Settings", "SmallerFont", "Y")
        Else
            prefsSave("Settings", "SmallerFont", "")
        End If

        If CheckBox8.Checked = True Then
            prefsSave("Settings", "AlwaysOneColumn", "Y")
        Else
            prefsSave("Settings", "AlwaysOneColumn", "")
        End If

        If CheckBox9.Checked = True Then
            prefsSave("Settings", "LargerFontAndIcons", "Y")
        Else
            prefsSave("Settings", "LargerFontAndIcons", "")
        End If


        If CheckBox11.Checked = True Then
            prefsSave("Settings", "LessInfoOnAppStartup", "Y")
        Else
            prefsSave("Settings", "LessInfoOnAppStartup", "")
        End If

        If CheckBox17.Checked = True Then
            prefsSave("Settings", "ShowOtherCountersInShortFormat", "Y")
        Else
            prefsSave("Settings", "ShowOtherCountersInShortFormat", "")
        End If

        If CheckBox19.Checked = True Then
            prefsSave("Settings", "AutoCloseRunningApps", "Y")
        Else
            prefsSave("Settings", "AutoCloseRunningApps", "")
        End If

        If CheckBox23.Checked = True Then
            prefsSave("Settings", "SecurelyEraseFiles", "Y")
        Else
            prefsSave("Settings", "SecurelyEraseFiles", "")
        End If

        If CheckBox24.Checked = True Then
            prefsSave("Settings", "SystemRestore", "Y")
        Else
            prefsSave("Settings", "SystemRestore", "")
        End If
        If CheckBox28.Checked = True Then
            prefsSave("Settings", "SortMyWay", "Y")
        Else
            prefsSave("Settings", "SortMyWay", "")
        End If
        If CheckBox30.Checked = True Then
            prefsSave("Settings", "NoIconsDuringCleanup", "Y")
        Else
            prefsSave("Settings", "NoIconsDuringCleanup", "")
        End If
        If CheckBox36.Checked = True Then
            prefsSave("Settings", "GrayscaleIcons", "Y")
        Else
            prefsSave("Settings", "GrayscaleIcons", "")
        End If
        If CheckBox44.Checked = True Then
            prefsSave("Settings", "ShowNothSelImg", "Y")
        Else
            prefsSave("Settings", "ShowNothSelImg", "")
        End If
        If CheckBox34.Checked = True Then
            prefsSave("Settings", "RenameBeforeDelete", "Y")
        Else
            prefsSave("Settings", "RenameBeforeDelete", "")
        End If
        If CheckBox45.Checked = True Then
            prefsSave("Settings", "ResetDates", "Y")
        Else
            prefsSave("Settings", "ResetDates", "")
        End If
        If CheckBox46.Checked = True Then
            prefsSave("Settings", "WriteRandomToRandom", "Y")
        Else
            prefsSave("Settings", "WriteRandomToRandom", "")
        End If


        'SAVE DROPDOWN settings
        prefsSave("Settings", "SelectedTab", TabControl1.SelectedIndex.ToString)


        ' The text box and the numeric spinners are stored as their string forms without further
        ' checks here. The spinners' own Minimum and Maximum are the only limit on their values.
        prefsSave("Settings", "RestorePointName", (TextBox2.Text))
        prefsSave("Settings", "Passes", (NumericUpDown1.Value.ToString))

        prefsSave("Settings", "AutoDeselectCheckboxes-DAYS", (NumericUpDown2.Value.ToString))
        prefsSave("Settings", "DaysTillGray", (NumericUpDown3.Value.ToString))
        prefsSave("Settings", "AutoSelectBack_DAYS", (NumericUpDown4.Value.ToString))

        prefsSave("Settings", "2ColumnsSplitterLimit", (NumericUpDown5.Value.ToString))
        prefsSave("Settings", "WriteRandomToRandomPercents", (NumericUpDown6.Value.ToString))


        ' SAVE HIDDEN APPS
        Dim appsHiddenByUser_toSave As String = ""
        ' Each hidden app name is wrapped in its own pair of bars, so items "A" and "B" produce
        ' "|A||B|". An empty list stores an empty string.
        For Each itm As String In ListBox1.Items
            appsHiddenByUser_toSave = appsHiddenByUser_toSave & "|" & itm & "|"
        Next
        prefsSave("Settings", "HiddenAppsByUser", appsHiddenByUser_toSave)


        ' Each checked button writes its own number, passed as an integer unlike the string values
        ' above. If more than one were checked, the later line's value is written last. If none of
        ' RadioButton2 to RadioButton11 is checked, no SMode write happens at all.
        If RadioButton2.Checked Then prefsSave("Settings", "SMode", 2)
        If RadioButton3.Checked Then prefsSave("Settings", "SMode", 3)
        If RadioButton4.Checked Then prefsSave("Settings", "SMode", 4)
        If RadioButton5.Checked Then prefsSave("Settings", "SMode", 5)
        If RadioButton6.Checked Then prefsSave("Settings", "SMode", 6)
        If RadioButton7.Checked Then prefsSave("Settings", "SMode", 7)
        If RadioButton8.Checked Then prefsSave("Settings", "SMode", 8)
        If RadioButton9.Checked Then prefsSave("Settings", "SMode", 9)
        If RadioButton10.Checked Then prefsSave("Settings", "SMode", 10)
        If RadioButton11.Checked Then prefsSave("Settings", "SMode", 11)




        ' The sorting file is rewritten only when dbFilesA holds entries; otherwise any existing
        ' apps_sorting.titles is left untouched. Each title is followed by CRLF, so the file ends
        ' with a line break.
        If dbFilesA.Count > 0 Then
            Dim textssort As String = ""


            For Each item In ListBox4.Items
                textssort += item & vbCrLf
            Next
            System.IO.File.WriteAllText(path_AppData & "\apps_sorting.titles", textssort)
        End If


        'custom personalized exclusion list save
        'save the exclude-list
        Dim text As String = ""


        ' Unlike the sorting file, the exclusion file is always overwritten. An empty ListBox2
        ' therefore produces an empty exclude-list.txt, and WriteAllText replaces the file rather
        ' than appending.
        For Each item In ListBox2.Items

            text += item & vbCrLf
        Next

        System.IO.File.WriteAllText(path_AppData & "\exclude-list.txt", text)

    End Sub

    ''' <summary>
    ''' Removes only the selected hidden-app entry, and the list itself reaches HiddenAppsByUser
    ''' only when save_app_settings runs. With no selection the handler returns before the
    ''' fingerprint is blanked.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click 'rem app from hidden app list

        If ListBox1.SelectedIndex = -1 Then Exit Sub

        ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
        'control fingerprint
        prefsSave("Settings", "APPS-FINGERPRINT", "")

    End Sub


    ''' <summary>
    ''' Reloads stored values into the controls before the panel appears, so unsaved edits from an
    ''' earlier visit are replaced by what is stored. panelSHideAll runs before Panel5_SETTINGS is
    ''' shown.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        load_app_settings()
        panelSHideAll()
        panelSShow(Panel5_SETTINGS, Me, True, False)

    End Sub




    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' Saving comes first so the settings are written before the new process starts.
        ' load_app_settings in between refreshes this form's controls from what was just written,
        ' and then this instance closes.
        save_app_settings()
        load_app_settings()
        Process.Start(Application.ExecutablePath)
        Me.Close()
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked

        ' After a Yes, the per-checkbox byte totals in memory are cleared and GI_statsSAVE is
        ' called while the collection is empty. The confirmation message and the restart follow.
        If MsgBox(getTranslationApp("108"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.Critical, SoftwareTitle) = MsgBoxResult.No Then Exit Sub

        dbCheckboxSTATSbytes.Clear()
        GI_statsSAVE()

        MsgBox(getTranslationApp("131"), MsgBoxStyle.Information, SoftwareTitle)
        Process.Start(Application.ExecutablePath)
        Me.Close()

    End Sub

    Private Sub LinkLabel9_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel9.LinkClicked
        ' If UActivated is false, a second copy of the program is started with the
        ' uf_form_offerpro argument and this form stays open. The control-panel tool is launched
        ' only when UActivated is true.
        If UActivated = False Then
            Process.Start(Application.ExecutablePath, "uf_form_offerpro")
            Exit Sub
        End If

        Try
            ' Process.Start throws when the program cannot be found or started. The exception is
            ' caught here and reported in a message box instead of escaping the handler.
            Call Process.Start("control.exe", "sysdm.cpl,,4")
        Catch ex As Exception
            MsgBox("Windows component CONTROL.EXE not found." & vbCrLf & "Use Control Panel to manage system restore points.", MsgBoxStyle.Exclamation, SoftwareTitle)
        End Try
    End Sub

    Private Sub LinkLabel8_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel8.LinkClicked
        ' Uses the same UActivated gate as LinkLabel9; once past it, rstrui.exe is started with no
        ' arguments.
        If UActivated = False Then
            Process.Start(Application.ExecutablePath, "uf_form_offerpro")
            Exit Sub
        End If

        Try
            Call Process.Start("rstrui.exe", "")
        Catch ex As Exception
            MsgBox("Windows component RSTRUI.EXE not found." & vbCrLf & "Use Control Panel to manage system restore points.", MsgBoxStyle.Exclamation, SoftwareTitle)
        End Try
    End Sub

    Private Sub LinkLabel3_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked

        If MsgBox(getTranslationApp("108"), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, SoftwareTitle) = vbNo Then Exit Sub

        ' After a Yes, the two checkbox-related ini files are removed, and the program restarts
        ' without them.
        KillFileIfExists(path_AppData & "\Settings\Checkboxes.ini")
        KillFileIfExists(path_AppData & "\Settings\AutoDeselectedOn.ini")

        Process.Start(Application.ExecutablePath)
        Me.Close()
    End Sub


    'clearing checkboxes !
    Private Sub LinkLabel14_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel14.LinkClicked

        If MsgBox(getTranslationApp("108"), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, SoftwareTitle) = vbNo Then Exit Sub

        ' The wait cursor plus DoEvents lets the cursor change be painted before the loop. The
        ' loop then holds the UI thread while every key is written.
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        For Each entry As DictionaryEntry In dbCheckboxPREFS

            ' Each key in dbCheckboxPREFS gets "0" in the Checkboxes section, one prefsSave call
            ' per key. Keys not present in the dictionary are not touched.
            prefsSave("Checkboxes", entry.Key, "0")
        Next

        Me.Cursor = Cursors.Default
        Process.Start(Application.ExecutablePath)
        Me.Close()

    End Sub

    Private Sub LinkLabel4_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked

        If MsgBox(getTranslationApp("108"), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, SoftwareTitle) = vbNo Then Exit Sub

        ' Only Settings.ini is removed here. The Checkboxes and AutoDeselectedOn files that
        ' LinkLabel3 deletes are left in place.
        KillFileIfExists(path_AppData & "\Settings\Settings.ini")
        Process.Start(Application.ExecutablePath)

        Me.Close()
    End Sub

    Private Sub LinkLabel5_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel5.LinkClicked
        ' Clears the image cache without asking for confirmation. Every file directly inside
        ' path2cachedImages is deleted, while subfolders and their contents are kept.
        Dim dir As New DirectoryInfo(path2cachedImages)
        Dim file As FileInfo

        For Each file In dir.GetFiles("*.*", SearchOption.TopDirectoryOnly)
            Kill(file.FullName)
        Next

        MsgBox("Ok!", MsgBoxStyle.Information, SoftwareTitle)
        Process.Start(Application.ExecutablePath)
        Me.Close()
    End Sub

    Private Sub LinkLabel6_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel6.LinkClicked

        ' If path2autoExcludeDB fails CheckFolder, the handler does nothing: no message and no
        ' restart. Otherwise only top-level .txt files are removed, and AutoExcludeStarted is
        ' blanked before the restart.
        If CheckFolder(path2autoExcludeDB) Then

            Dim dir As New DirectoryInfo(path2autoExcludeDB)
            Dim file As FileInfo

            For Each file In dir.GetFiles("*.txt", SearchOption.TopDirectoryOnly)
                Kill(file.FullName)
            Next

            prefsSave("Settings", "AutoExcludeStarted", "")

            MsgBox("Ok!", MsgBoxStyle.Information, SoftwareTitle)

            Process.Start(Application.ExecutablePath)
            Me.Close()
        End If

    End Sub

    Private Sub LinkLabel7_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel7.LinkClicked

        If CheckFolder(path2autoExcludeDB) = False Then Exit Sub

        Dim dir As New DirectoryInfo(path2autoExcludeDB)

        ' If the folder holds no .txt files, message 132 is shown and nothing is opened. Otherwise
        ' openURL is given the folder path rather than a web address.
        If dir.GetFiles("*.txt", SearchOption.TopDirectoryOnly).Count = 0 Then
            MsgBox(getTranslationApp("132"), MsgBoxStyle.Information, SoftwareTitle)
            Exit Sub
        End If

        openURL(path2autoExcludeDB)

    End Sub

    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        ' Both the path and the value must be non-empty. Or evaluates both lengths, which is
        ' harmless here because neither check can throw.
        If TextBox3.Text.Length = 0 Or TextBox4.Text.Length = 0 Then
            Beep() : Exit Sub
        End If

        Dim reg_type As String = "FS"
        ' The type starts as FS and becomes REG when the path begins with HKEY_, HKCU or HKLM.
        ' StartsWith is case-sensitive here, so "hkcu\..." stays FS. Example: path
        ' "HKCU\Software\X" with value "*" gives "REG|HKCU\Software\X|*|".
        If TextBox3.Text.StartsWith("HKEY_") Then reg_type = "REG"
        If TextBox3.Text.StartsWith("HKCU") Then reg_type = "REG"
        If TextBox3.Text.StartsWith("HKLM") Then reg_type = "REG"

        Dim whole_item As String = reg_type & "|" & TextBox3.Text & "|" & TextBox4.Text & "|"
        ' Options are appended after the trailing bar as comma-prefixed flags. With both boxes
        ' ticked the example becomes "REG|HKCU\Software\X|*|,DIVE,DELTOP", and this fourth field
        ' is what loadCustomItems2editor reads back.
        If CheckBox25.Checked = True Then whole_item = whole_item & ",DIVE"
        If CheckBox26.Checked = True Then whole_item = whole_item & ",DELTOP"

        ' The inputs and option boxes are reset only after the line has been built from them.
        ListBox3.Items.Add(whole_item)
        TextBox3.Text = ""
        TextBox4.Text = ""
        CheckBox25.Checked = False
        CheckBox26.Checked = False

        'SAVE CUSTOM ITEMS FILE - add line
        KillFileIfExists(path_AppData & "\custom_items.txt")

        ' The file was deleted just above, and every ListBox3 line is appended again with CRLF.
        ' The file order therefore matches ListBox3's order.
        For Each itemmy As String In ListBox3.Items

            System.IO.File.AppendAllText(path_AppData & "\custom_items.txt", itemmy & vbCrLf)
        Next

        'UPDATE Listview 1 : 3 subitems system
        loadCustomItems2editor()

        'control fingerprint
        prefsSave("Settings", "APPS-FINGERPRINT", "")

    End Sub

    Private Sub loadCustomItems2editor()

        ' Both lists are cleared before reading and are filled in the same loop. That keeps
        ' ListBox3 index n and ListView1 row n describing the same line, and if the file is
        ' missing both stay empty.
        ListBox3.Items.Clear()
        ListView1.Items.Clear()

        ' LOAD CUSTOM CHECKBOXES
        If Not CheckFile(path_AppData & "\custom_items.txt") Then Exit Sub

        Dim lines As String() = System.IO.File.ReadAllLines(path_AppData & "\custom_items.txt")

        For Each FILELINE As String In lines
            ' Only lines longer than five characters that contain a bar are kept. Blank lines are
            ' dropped by this test.
            If FILELINE.Length > 5 And FILELINE.Contains("|") Then
                ListBox3.Items.Add(FILELINE)

                ' For lines written by Button17, fields(1) is the path, fields(2) the value and fields(3)
                ' the flag text.
                Dim fields() As String = FILELINE.Split("|")

                Dim XOPT As String = ""
                ' Example: a flag field ",DIVE,DELTOP" builds "With subdirs, With top item, ", and
                ' the trailing comma and space are removed to give "With subdirs, With top item".
                ' With no flags the column stays empty.
                If fields(3).Contains("DIVE") Then XOPT &= "With subdirs, "
                If fields(3).Contains("DELTOP") Then XOPT &= "With top item, "
                If XOPT.EndsWith(", ") Then XOPT = XOPT.Remove(XOPT.Length - 2, 2)

                ' The row shows the path as its main text, then the value and the readable options
                ' as subitems.
                Dim lvi As New ListViewItem(fields(1))
                lvi.SubItems.Add(fields(2))
                lvi.SubItems.Add(XOPT)
                ListView1.Items.Add(lvi)

            End If

        Next

    End Sub

    ''' <summary>
    ''' Deletes the ListBox3 line at the first selected ListView1 index, relying on
    ''' loadCustomItems2editor having filled both lists in the same order. Only one row is removed
    ''' even when several are selected.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click 'can delete only one file/folder from the deletion list

        If ListView1.SelectedIndices.Count = 0 Then Beep() : Exit Sub

        'confirm?
        If MsgBox(getTranslationApp("108"), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, SoftwareTitle) = vbNo Then Exit Sub

        ListBox3.Items.RemoveAt(ListView1.SelectedIndices(0))

        ' The file is deleted and rebuilt from ListBox3. When the last item was removed nothing is
        ' written, so the file stays absent and the reload below leaves both lists empty.
        KillFileIfExists(path_AppData & "\custom_items.txt")

        If ListBox3.Items.Count > 0 Then 'will have atleast one item in array
            For Each itemmy As String In ListBox3.Items
                System.IO.File.AppendAllText(path_AppData & "\custom_items.txt", itemmy & vbCrLf)
            Next
        Else
            ' nothing to save !
        End If

        'control fingerprint
        prefsSave("Settings", "APPS-FINGERPRINT", "")

        'UPDATE Listview 1 : 3 subitems system
        loadCustomItems2editor()

    End Sub

    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click

        If ListBox4.SelectedIndex = -1 Then Beep() : Exit Sub
        If ListBox4.Items.Count = 0 Then Exit Sub

        ' Moves the selected sort entry up by swapping it with its upper neighbour and moving the
        ' selection with it. For example, with index 3 selected, items 2 and 3 trade places and
        ' index 2 becomes selected; the top item cannot move further.
        Dim curr = ListBox4.SelectedIndex
        If curr = 0 Then Exit Sub


        Dim swapItem As String = ListBox4.Items(curr - 1)
        ListBox4.Items(curr - 1) = ListBox4.Items(curr)
        ListBox4.Items(curr) = swapItem
        ListBox4.SelectedIndex = curr - 1

    End Sub

    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click

        If ListBox4.SelectedIndex = -1 Then Beep() : Exit Sub
        If ListBox4.Items.Count = 0 Then Exit Sub

        ' Mirror of Button18: the item swaps with its lower neighbour, and the last item stays
        ' put. The new order reaches apps_sorting.titles only through save_app_settings.
        Dim curr = ListBox4.SelectedIndex
        If curr = ListBox4.Items.Count - 1 Then Exit Sub

        Dim swapItem As String = ListBox4.Items(curr + 1)
        ListBox4.Items(curr + 1) = ListBox4.Items(curr)
        ListBox4.Items(curr) = swapItem
        ListBox4.SelectedIndex = curr + 1

    End Sub

    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        ' Removing an entry changes only the list; exclude-list.txt is rewritten from ListBox2 in
        ' save_app_settings.
        If ListBox2.SelectedIndex > -1 Then ListBox2.Items.RemoveAt(ListBox2.SelectedIndex)
    End Sub

    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click 'add new word 

        Dim newWORD As String = InputBox(getTranslationApp("133"), SoftwareTitle) ' "Enter new word:"

        ' A cancelled InputBox returns an empty string and is ignored. Entries of one to four
        ' characters are rejected with message 134, so every added word has at least five
        ' characters, and duplicates are not checked.
        If newWORD.Length = 0 Then Exit Sub
        If newWORD.Length < 5 Then MsgBox(getTranslationApp("134"), MsgBoxStyle.Information, SoftwareTitle) : Exit Sub

        ListBox2.Items.Add(newWORD)

    End Sub

    Private Sub LinkLabel10_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel10.LinkClicked

        ' Calls WIPE_autoSelectCheckboxesBack with -1 and then restarts, without asking for
        ' confirmation.
        WIPE_autoSelectCheckboxesBack(-1)
        Process.Start(Application.ExecutablePath)
        Me.Close()

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' The list of apps the user chose not to close is emptied and the source panel is
        ' recorded. Both are set before StartDeletionProcess_AndTimer is called.
        appsThatUserDontWant2Close = {}

        fromWhichPanel_went2cleanup = 2 ' advanced screen

        StartDeletionProcess_AndTimer()
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ' Same start sequence as Button2, recording 6 as the source panel instead.
        appsThatUserDontWant2Close = {}
        fromWhichPanel_went2cleanup = 6
        StartDeletionProcess_AndTimer()
    End Sub

End Class
End Namespace
