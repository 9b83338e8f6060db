Imports System.IO

Namespace Wipe
Partial Module WIPE

    'INIT DATABASES:

    'SORT EXTRA PARAMS

    '_____________________SORT OUT APPS______________________
    Public Sub WIPE_loadALLdata(progressLabel As Label)

        'RESET DBs
        ReDim dbFilesA(-1)
        dbFilesH.Clear()
        dbFilesBYTES.Clear()
        dbFilesIMG_STATUS_ALERT.Clear()
        dbFilesIMG_STATUS_TRASH.Clear()
        dbFilesSEPARATORS.Clear()
        dbCheckboxBYTES.Clear()
        dbCheckboxLOGFAIL.Clear()
        dbCheckboxLOGOK.Clear()
        dbCheckboxPREFS.Clear()
        dbCheckboxSTATUS.Clear()

        ENV_DOMAIN_PATH_USER = UCase(System.Security.Principal.WindowsIdentity.GetCurrent().Name)

        Dim actionDESCRIPTION As String = ""
        Dim actionHASASK As String = ""
        Dim actionEXCLUSIONS As String = ""
        Dim actionONLYDEFAULTS As String = "Y"
        Dim actionASADMIN As Boolean = False
        Dim actionPRO As String = ""
        Dim actionWARN As String = ""

        For Each kvp As DictionaryEntry In dbFiles_CONTENT
            Dim appTitle As String = kvp.Key
            Dim lines() As String = CType(kvp.Value, String())
            progressLabel.Text = getTranslationApp("197") & " " & appTitle
            Application.DoEvents()
            Dim closeApps As String = ""
            Dim passVAR1 As String = ""
            Dim passVAR2 As String = ""
            Dim passVAR3 As String = ""
            Dim passVAR4 As String = ""

            'PRESCAN - get extra close/vars and files FIRST
            Dim filesAdded() As String = {}
            For Each line In lines

                If line.StartsWith("CLOSE=") And line.Length > 7 Then
                    closeApps = closeApps & line.Substring(6) & ","
                End If

                If line.StartsWith("VAR1=") And line.Length > 6 Then
                    passVAR1 = line.Substring(5)
                End If
                If line.StartsWith("VAR2=") And line.Length > 6 Then
                    passVAR2 = line.Substring(5)
                End If
                If line.StartsWith("VAR3=") And line.Length > 6 Then
                    passVAR3 = line.Substring(5)
                End If
                If line.StartsWith("VAR4=") And line.Length > 6 Then
                    passVAR4 = line.Substring(5)
                End If

                If line.StartsWith("ADDFILE=") And line.Length > 9 Then
                    If CheckFile(Path_AppData & "\" & line.Substring(8)) = True Then
                        ReDim Preserve filesAdded(filesAdded.Length)
                        filesAdded(filesAdded.Length - 1) = Path_AppData & "\" & line.Substring(8)
                    End If
                    If CheckFile(Path_ProgramFiles_AppOnly & "\" & line.Substring(8)) = True Then
                        ReDim Preserve filesAdded(filesAdded.Length)
                        filesAdded(filesAdded.Length - 1) = Path_ProgramFiles_AppOnly & "\" & line.Substring(8)
                    End If
                End If

            Next

            If closeApps.EndsWith(",") = True Then closeApps = closeApps.Substring(0, closeApps.Length - 1)

            For Each addedFile As String In filesAdded
                If CheckFile(addedFile) = True Then
                    Dim filecontent() As String = {}
                    If addedFile.EndsWith(".crypto") = True Then
                        WIPE_Cryptoz(SoftwareTitle, addedFile, Path_AppDataTemp & "\tempE.tmp", -1)
                        filecontent = File.ReadAllLines(Path_AppDataTemp & "\tempE.tmp")
                        KillFileIfExists(Path_AppDataTemp & "\tempE.tmp")
                    End If
                    If addedFile.EndsWith(".txt") = True Then
                        filecontent = File.ReadAllLines(addedFile)
                    End If
                    For Each addedLine In filecontent
                        ReDim Preserve lines(lines.Length)
                        lines(lines.Length - 1) = addedLine
                    Next
                End If
            Next

            Dim tmpHashSEPARATORS As New Hashtable
            Dim counter As Integer = 0

            For Each line In lines

                If line.StartsWith("SEPARATOR=") Then
                    Dim textSeparator As String = line.Substring(10)
                    If textSeparator.Length > 0 Then
                        tmpHashSEPARATORS.Add(counter, textSeparator)
                    End If
                End If

                If line.StartsWith("DESCRIPTION=") Then
                    actionDESCRIPTION = line.Substring(12)
                End If

                If line.StartsWith("ASK=") Then
                    actionHASASK = line.Substring(4)
                End If

                If line.StartsWith("EXCLUDE=") Then
                    actionEXCLUSIONS = line.Substring(8)
                End If

                If line.StartsWith("Not selected by default") Then
                    actionONLYDEFAULTS = "N"
                End If

                If line.StartsWith("Must be admin") Then
                    actionASADMIN = True
                End If

                If line.StartsWith("Professional only") Then
                    actionPRO = "Y"
                End If

                If line.StartsWith("Warn that most users dont need it") Then
                    actionWARN = "Y"
                End If

                'COMMANDS
                If line.StartsWith("CUTTEXT|") Or line.StartsWith("SQL|") Or line.StartsWith("JSON|") Or line.StartsWith("REG|") Or line.StartsWith("FS|") Or line.StartsWith("SPECIAL|") Then

                    counter = counter + 1
                    Dim UIDedLine As String = appTitle & "-" & counter

                    'ONLY REPLACE VAR1-4 in command itself
                    If line.Contains("%VAR1%") Then line = line.Replace("%VAR1%", passVAR1)
                    If line.Contains("%VAR2%") Then line = line.Replace("%VAR2%", passVAR2)
                    If line.Contains("%VAR3%") Then line = line.Replace("%VAR3%", passVAR3)
                    If line.Contains("%VAR4%") Then line = line.Replace("%VAR4%", passVAR4)


                    Dim actionASADMIN2 As String = "N"
                    If actionASADMIN = True Then
                        actionASADMIN2 = "Y"
                    End If
                    If line.Contains("HKLM") Or line.Contains("HKEY_LOCAL_MACHINE") Then actionASADMIN2 = "Y"
                    If line.ToLower.Contains("%windir%") Then actionASADMIN2 = "Y"
                    If line.ToLower.Contains("%program") Then actionASADMIN2 = "Y"
                    If line.ToLower.Contains("%pf2") Then actionASADMIN2 = "Y"
                    If line.ToLower.Contains("%systemroot%") Then actionASADMIN2 = "Y"

                    Dim autoDESCR As Tuple(Of String, String, String) = autoDescription(actionDESCRIPTION, line, actionONLYDEFAULTS, actionASADMIN2, actionEXCLUSIONS, actionPRO)

                    line = line.Replace("HKCU", "HKEY_CURRENT_USER")
                    line = line.Replace("HKLM", "HKEY_LOCAL_MACHINE")

                    Dim commandHASH As New Hashtable
                    commandHASH.Add("ACTION", line)
                    commandHASH.Add("DESCRIPTION-WHERE", autoDESCR.Item1)
                    commandHASH.Add("DESCRIPTION-SHORT", autoDESCR.Item2)
                    commandHASH.Add("DESCRIPTION-LONG", autoDESCR.Item3)
                    commandHASH.Add("ADMIN", actionASADMIN2)                                                'Y/N and it will be sorted out for lines with HKLM
                    commandHASH.Add("PRO", actionPRO)
                    commandHASH.Add("ASK", actionHASASK)
                    commandHASH.Add("WARN", actionWARN)
                    commandHASH.Add("EXCLUDE", actionEXCLUSIONS)
                    commandHASH.Add("BY-DEFAULT", actionONLYDEFAULTS)       'Y/N

                    dbCheckboxPREFS.Add(UIDedLine, commandHASH)
                    dbCheckboxSTATUS.Add(UIDedLine, CHKStatuses.A_NotSelected)
                    dbCheckboxBYTES.Add(UIDedLine, 0)
                    dbCheckboxLOGFAIL.Add(UIDedLine, "")
                    dbCheckboxLOGOK.Add(UIDedLine, "")

                    actionDESCRIPTION = ""
                    actionHASASK = ""
                    actionEXCLUSIONS = ""
                    actionONLYDEFAULTS = "Y"
                    actionWARN = ""
                    actionASADMIN = False
                    actionPRO = ""

                End If

            Next

            'SAVE IT INTO ALL FILES 
            Dim pluginFileName As String = CType(dbFiles_SHORTPATHS(appTitle), String)
            ReDim Preserve dbFilesA(dbFilesA.Length)
            dbFilesA(dbFilesA.Length - 1) = pluginFileName & "|" & appTitle & "|" & closeApps & "|" & counter & "|"
            dbFilesH.Add(appTitle, pluginFileName & "|" & appTitle & "|" & closeApps & "|" & counter & "|")

            'PRE-DEFINE some variables to all files
            dbFilesIMG_STATUS_ALERT.Add(appTitle, False)
            dbFilesIMG_STATUS_TRASH.Add(appTitle, False) 'appTitle = > BOOLEAN
            dbFilesBYTES.Add(appTitle, 0)
            dbFilesSEPARATORS.Add(appTitle, tmpHashSEPARATORS) 'appTitle = > HASH

        Next

        progressLabel.Text = ""
        Application.DoEvents()

        If PS_SORTMYWAY = True Then

            'Sort apps way I want it
            ' SEE FILE: apps_sorting.titles
            Dim dbFilesB() As String = {}
            Dim sortingTitles() As String = {}
            If CheckFile(Path_AppData & "\apps_sorting.titles") = True Then
                sortingTitles = File.ReadAllLines(Path_AppData & "\apps_sorting.titles")
            End If

            For Each line In sortingTitles
                For Each line2 In dbFilesA
                    If line2.Contains("|" & line & "|") = True Then
                        ReDim Preserve dbFilesB(dbFilesB.Length)
                        dbFilesB(dbFilesB.Length - 1) = line2
                    End If
                Next
            Next

            'Add all others now
            For Each app In dbFilesA
                Dim exists As Boolean = False
                For Each app2 In dbFilesB
                    If app = app2 Then exists = True      'remember if it was already added from titles from sorting apps..
                Next
                If exists = False Then
                    ReDim Preserve dbFilesB(dbFilesB.Length)
                    dbFilesB(dbFilesB.Length - 1) = app
                End If
            Next

            'final list put to dbFilesA
            ReDim dbFilesA(-1)
            dbFilesA = dbFilesB

        Else
            'Sort apps in default way
            Array.Sort(dbFilesA)
        End If


        If PS_AUTODESELECTCHECKBOXES = True Then

            'CHECK .INI' file (one that appears once each day)
            Dim lastCheck As Long = prefsGet_Long("Settings", "AutoDeselectRecentCheck", 0)
            If lastCheck < GetUnixTimeNOW() - 86400 Then
                prefsSave("Settings", "AutoDeselectRecentCheck", GetUnixTimeNOW())

                Dim checkboxes2disable As New Hashtable
                checkboxes2disable.Clear()

                'CHECK IN checkbox_stats - WHEN LAST TIME SELECTED

                For Each kvp As DictionaryEntry In dbFilesH
                    Dim appTitle As String = kvp.Key
                    Dim counter As Integer = kvp.Value.ToString.Split("|")(3)
                    For i As Integer = 1 To counter
                        Dim dateALL As Long = GI_statsDATE_forOneUID(appTitle, i)
                        Dim age As Long = Int((GetUnixTimeNOW - dateALL) / 86400)

                        If dateALL > 0 Then
                            If age >= PS_AUTODESELECTCHECKBOXES_DAYS Then

                                'last time used - too old; remove ONLY if checked
                                Dim uidline As String = appTitle & "-" & i

                                If isCheckboxChecked(uidline) = True Then

                                    checkboxes2disable.Add(uidline, age)

                                End If

                            End If
                        End If
                    Next
                Next

                If checkboxes2disable.Count > 0 Then
                    autoDisableChk_DIALOG(checkboxes2disable)
                End If

            End If

        End If

        'AUTO SELECT BACK
        If PS_AUTOSELECTBACK = True Then
            WIPE_autoSelectCheckboxesBack(PS_AUTOSELECTBACK_DAYS)
        End If


    End Sub

    Public Sub WIPE_autoSelectCheckboxesBack(daysShouldPass As Integer)

        If CheckFile(Path_AppData & "\Settings\AutoDeselectedOn.ini") = True Then

            Dim totalMoved As Integer = 0

            Dim linesA() As String = File.ReadAllLines(Path_AppData & "\Settings\AutoDeselectedOn.ini")

            For Each line In linesA
                If line.Contains("=") = True Then
                    Dim keyValue() As String = line.Split("=")

                    If keyValue(1).Length > 0 Then

                        Dim ageDays As Integer = Int((GetUnixTimeNOW - Int(keyValue(1))) / 86400)

                        If ageDays >= daysShouldPass Then
                            prefsSave("AutoDeselectedOn", keyValue(0))
                            prefsSave("Checkboxes", keyValue(0), "1")
                            totalMoved = totalMoved + 1
                        End If

                    End If
                End If
            Next

            If totalMoved > 0 Then
                MsgBox(totalMoved & " " & getTranslationApp("145"), MsgBoxStyle.Exclamation, SoftwareTitle)
            End If

        End If
    End Sub

    Private Sub autoDisableChk_DIALOG(checkboxes2disable As Hashtable)

        Dim textSpace As Integer = 30
        Dim dialogForm As New Form
        dialogForm.Name = "app-title"
        dialogForm.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        dialogForm.Text = SoftwareTitle
        dialogForm.Width = 700
        dialogForm.Height = 550
        dialogForm.MaximizeBox = False
        dialogForm.BackColor = Color.White
        dialogForm.StartPosition = FormStartPosition.CenterParent
        dialogForm.Icon = System.Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath)

        'LABEL info
        Dim lbl1 As New Label
        lbl1.Name = "area-info1"
        lbl1.Height = 40
        lbl1.AutoSize = True
        lbl1.Font = New Font("Tahoma", 16)
        lbl1.Text = getTranslationApp("146")
        lbl1.Top = 25
        lbl1.Left = textSpace
        dialogForm.Controls.Add(lbl1)

        Dim lbl2 As New Label
        lbl2.Name = "area-info2"
        lbl2.Width = dialogForm.Width - textSpace - 60
        lbl2.Height = 55
        lbl2.AutoSize = False
        lbl2.Text = getTranslationApp("147")
        lbl2.Font = New Font("Tahoma", 9, FontStyle.Regular)
        lbl2.Top = lbl1.Top + lbl1.Height + 10
        lbl2.Left = textSpace
        dialogForm.Controls.Add(lbl2)

        Dim finalSELECT As New ListView
        finalSELECT.Name = "area-listview"
        finalSELECT.Width = dialogForm.Width - textSpace - SystemInformation.VerticalScrollBarWidth - 30
        finalSELECT.Height = 300
        finalSELECT.Top = lbl2.Top + lbl2.Height + 10
        finalSELECT.Left = textSpace
        finalSELECT.BorderStyle = BorderStyle.None
        finalSELECT.HeaderStyle = ColumnHeaderStyle.Nonclickable
        finalSELECT.FullRowSelect = True
        finalSELECT.GridLines = True
        finalSELECT.MultiSelect = False
        finalSELECT.ShowGroups = False
        finalSELECT.View = View.Details
        finalSELECT.CheckBoxes = True
        finalSELECT.Font = New Font("Tahoma", 10)
        dialogForm.Controls.Add(finalSELECT)

        finalSELECT.Columns.Add("Application")
        finalSELECT.Columns.Add("Checkbox")
        finalSELECT.Columns.Add("Days unused")
        finalSELECT.Columns(0).Width = 150
        finalSELECT.Columns(1).Width = 350
        finalSELECT.Columns(2).Width = 100

        For Each kvp As DictionaryEntry In checkboxes2disable

            'hash PREFS = > 'ACTION', ['DESCRIPTION-WHERE'], ['DESCRIPTION-SHORT'], ['DESCRIPTION-LONG'], ['ADMIN'], ['ASK'], ['EXCLUDE', ''], ['BY-DEFAULT'], ['PRO']

            Dim checkboxPrefs As Hashtable = CType(dbCheckboxPREFS(kvp.Key.ToString), Hashtable)

            Dim appUID As String() = kvp.Key.ToString.Split("-")
            Dim item As New ListViewItem(appUID(0))
            item.SubItems.Add(checkboxPrefs("DESCRIPTION-SHORT"))
            item.SubItems.Add(kvp.Value)
            item.Checked = True
            item.Tag = kvp.Key.ToString
            finalSELECT.Items.Add(item)

        Next

        Dim buttonSELECTYES As New Button
        buttonSELECTYES.Name = "area-button1"
        buttonSELECTYES.Left = textSpace
        buttonSELECTYES.Top = finalSELECT.Top + finalSELECT.Height + 20
        buttonSELECTYES.Width = 150
        buttonSELECTYES.Height = 35
        buttonSELECTYES.FlatStyle = FlatStyle.Standard
        buttonSELECTYES.UseVisualStyleBackColor = True
        buttonSELECTYES.Text = getTranslationApp("148")
        buttonSELECTYES.Font = New Font("Tahoma", 9)
        AddHandler buttonSELECTYES.Click, AddressOf autoDisableChk_button1_click
        dialogForm.Controls.Add(buttonSELECTYES)

        Dim buttonSELECTMORE As New Button
        buttonSELECTMORE.Name = "area-button3"
        buttonSELECTMORE.Left = buttonSELECTYES.Left + buttonSELECTYES.Width + 10
        buttonSELECTMORE.Top = finalSELECT.Top + finalSELECT.Height + 20
        buttonSELECTMORE.Width = 150
        buttonSELECTMORE.Height = 35
        buttonSELECTMORE.FlatStyle = FlatStyle.Standard
        buttonSELECTMORE.UseVisualStyleBackColor = True
        buttonSELECTMORE.Text = "+ 14 days"
        buttonSELECTMORE.Font = New Font("Tahoma", 9)
        AddHandler buttonSELECTMORE.Click, AddressOf autoDisableChk_button3_click
        dialogForm.Controls.Add(buttonSELECTMORE)

        Dim buttonSELECTNO As New Button
        buttonSELECTNO.Name = "area-button2"
        buttonSELECTNO.Left = finalSELECT.Left + finalSELECT.Width - 150
        buttonSELECTNO.Top = finalSELECT.Top + finalSELECT.Height + 20
        buttonSELECTNO.Width = 150
        buttonSELECTNO.Height = 35
        buttonSELECTNO.FlatStyle = FlatStyle.Standard
        buttonSELECTNO.UseVisualStyleBackColor = True
        buttonSELECTNO.Text = getTranslationApp("149")
        buttonSELECTNO.Font = New Font("Tahoma", 9)
        AddHandler buttonSELECTNO.Click, AddressOf autoDisableChk_button2_click
        dialogForm.Controls.Add(buttonSELECTNO)

        dialogForm.KeyPreview = True
        AddHandler dialogForm.KeyDown, AddressOf autoDisableChk_Dialog_CloseIT

        dialogForm.ShowDialog()

    End Sub

    Private Sub autoDisableChk_button1_click(sender As Object, e As EventArgs)
        Dim uform As Form = sender.parent
        uform.Close()
    End Sub

    Private Sub autoDisableChk_button2_click(sender As Object, e As EventArgs)
        Dim uform As Form = sender.parent
        Dim listV As ListView = uform.Controls("area-listview")

        For Each item As ListViewItem In listV.Items

            If item.Checked = True Then

                'mark them for next time when they
                'are selected automatically

                Dim uid As String = item.Tag.ToString
                prefsSave("Checkboxes", uid, "0")
                prefsSave("AutoDeselectedOn", uid, GetUnixTimeNOW())

            End If
        Next
        uform.Close()
    End Sub

    Private Sub autoDisableChk_button3_click(sender As Object, e As EventArgs)

        Dim newDays As Integer = PS_AUTODESELECTCHECKBOXES_DAYS + 14

        Dim answer As MsgBoxResult = MsgBox("This will extend check period from " & PS_AUTODESELECTCHECKBOXES_DAYS & " to " & newDays & " days. Are you sure?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, SoftwareTitle)
        If answer = MsgBoxResult.No Then Exit Sub

        PS_AUTODESELECTCHECKBOXES_DAYS = newDays
        prefsSave("Settings", "AutoDeselectCheckboxes-DAYS", newDays.ToString)

        Dim uform As Form = sender.parent
        uform.Close()

    End Sub

    Private Sub autoDisableChk_Dialog_CloseIT(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            sender.close()
        End If
    End Sub

    Private Function isUserHaveAccess2_gainPermissionsIfAdmin(isFolder As Boolean, uid As String, path2 As String) As Boolean

        If isUserHaveAccess2_HELPER(isFolder, path2) = True Then Return True
        If IsRunningAsAdministrator = True And PS_SETSUPERPERMISSIONS = True Then
            'set SUPER PERMISSIONS
            setSuperPermissions4Object(isFolder, uid, path2)
            If isUserHaveAccess2_HELPER(isFolder, path2) = True Then Return True

            Return False
        Else
            Return False
        End If

    End Function

End Module
End Namespace
