' Handles automatic deselection of cleaning checkboxes for apps that have gone unused, and adds
' helpers for file permissions, closing running apps and reading checkbox state.
' autoDisableChk_DIALOG lists candidate checkboxes, and its second button saves "0" under
' Checkboxes and the current Unix time under AutoDeselectedOn for each ticked row. On a later run,
' WIPE_autoSelectCheckboxesBack reads those timestamps and re-selects any checkbox whose wait has
' passed. isUserHaveAccess2 and setSuperPermissions4Object inspect or widen ACLs, and
' setSuperPermissions4Object sends a path to the auto-exclude list when the change fails. The
' process helpers take their executable names from the third "|" field of a dbFilesH entry.
Imports System.ComponentModel
Imports System.IO
Imports System.Security.AccessControl
Imports System.Threading

Imports System.Management
Imports System.Net.NetworkInformation
Imports Microsoft.Win32

Imports System.Diagnostics.FileVersionInfo
Imports System.Security.Permissions
Imports System.Data.SQLite

Namespace Wipe
Partial Public Class WIPEform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads AutoDeselectedOn.ini lines of the form UID=unixtime and turns each entry old enough
    ''' back on. For example, a stamp 1,209,600 seconds old gives 14 days, which is restored when
    ''' daysShouldPass is 14 or less.
    ''' </summary>
    Private Sub WIPE_autoSelectCheckboxesBack(daysShouldPass As Integer)
        Dim actionCount As Integer

        ' When the ini file is absent, nothing is restored and no message is shown.
        If UF.CheckFile(perAppOnly.Path_AppData & "\Settings\AutoDeselectedOn.ini") = True Then
            actionCount = 0

            For Each line As String In System.IO.File.ReadAllLines(perAppOnly.Path_AppData & "\Settings\AutoDeselectedOn.ini")
                ' Lines without "=", such as a section header, are skipped.
                If line.Contains("=") Then
                    Dim keyValue() As String = line.Split("=")
                    ' An empty value marks an entry that was already restored, because the next
                    ' lines blank it, so it is not restored again on every run.
                    If keyValue(1).Length > 0 Then
                        ' Int floors the division, so 200,000 seconds (2.31 days) counts as 2
                        ' days.
                        Dim ageDays As Integer = Int((UF.GetUnixTimeNOW - Int(keyValue(1))) / 86400)
                        If ageDays >= daysShouldPass Then
                            ' The timestamp is blanked before the checkbox is set back to "1", so
                            ' this entry is not counted again.
                            UF.prefsSave("AutoDeselectedOn", keyValue(0), "")
                            UF.prefsSave("Checkboxes", keyValue(0), "1")
                            actionCount += 1
                        End If
                    End If

                End If
            Next

            ' A message appears only when at least one checkbox was restored, and the count is
            ' placed before the translated text.
            If actionCount > 0 Then MsgBox(actionCount & " " & UF.getTranslationApp("145"), MsgBoxStyle.Exclamation, perAppOnly.SoftwareTitle)
        End If

    End Sub
    ''' <summary>
    ''' Builds and shows a modal dialog listing checkboxes to deselect. Keys are checkbox UIDs and
    ''' values are days unused. Controls are stacked top to bottom from AreaMargin. The button
    ''' handlers find the list by its Name "area-listview", so that name must stay in step with
    ''' them.
    ''' </summary>
    Private Sub autoDisableChk_DIALOG(checkboxes2disable As Hashtable)
        Dim dialog As Form
        Dim Control_List As ListView
        Dim checkboxPrefs As Hashtable
        Dim INFOS As Label
        Dim INFOS_2 As Label
        Dim Button1 As Button
        Dim Button2 As Button
        Dim Button3 As Button
        Dim AreaMargin As Integer = 30

        dialog = New Form()
        dialog.Name = "app-title"
        dialog.FormBorderStyle = FormBorderStyle.FixedSingle
        dialog.Text = perAppOnly.SoftwareTitle
        dialog.Width = 700
        dialog.Height = 550
        dialog.MaximizeBox = False
        dialog.BackColor = Color.White
        dialog.StartPosition = FormStartPosition.CenterParent
        dialog.Icon = System.Drawing.Icon.ExtractAssociatedIcon(System.Windows.Forms.Application.ExecutablePath)

        INFOS = New Label
        INFOS.Name = "area-info1"
        INFOS.Height = 40
        INFOS.AutoSize = True ' LabelOK4words
        INFOS.Font = New System.Drawing.Font("Tahoma", 16)
        INFOS.Text = UF.getTranslationApp("146")
        INFOS.Top = 25
        INFOS.Left = AreaMargin
        dialog.Controls.Add(INFOS)

        INFOS_2 = New Label
        INFOS_2.Name = "area-info2"
        INFOS_2.Width = dialog.Width - AreaMargin - 60
        INFOS_2.Height = 55
        INFOS_2.AutoSize = False
        INFOS_2.Text = UF.getTranslationApp("147")
        INFOS_2.Font = New System.Drawing.Font("Tahoma", 9, FontStyle.Regular)
        INFOS_2.Top = INFOS.Top + INFOS.Height + 10
        INFOS_2.Left = AreaMargin
        dialog.Controls.Add(INFOS_2)

        Control_List = New ListView
        Control_List.Name = "area-listview"
        ' With a 17-pixel scroll bar this gives 700 - 30 - 17 - 30 = 623 pixels.
        Control_List.Width = dialog.Width - AreaMargin - System.Windows.Forms.SystemInformation.VerticalScrollBarWidth - 30
        Control_List.Height = 300
        Control_List.Top = INFOS_2.Top + INFOS_2.Height + 10
        Control_List.Left = AreaMargin
        Control_List.BorderStyle = BorderStyle.None
        Control_List.HeaderStyle = ColumnHeaderStyle.Nonclickable
        Control_List.FullRowSelect = True
        Control_List.GridLines = True
        Control_List.MultiSelect = False
        Control_List.ShowGroups = False

        Control_List.View = View.Details
        Control_List.CheckBoxes = True
        Control_List.Font = New System.Drawing.Font("Tahoma", 10)
        dialog.Controls.Add(Control_List)

        Control_List.Columns.Add("Application")
        Control_List.Columns.Add("Checkbox")
        Control_List.Columns.Add("Days unused")

        Control_List.Columns.Item(0).Width = 150
        Control_List.Columns.Item(1).Width = 350
        Control_List.Columns.Item(2).Width = 100

        ' Hashtable enumeration order is not defined, so rows appear in no set order.
        For Each drawnPair As DictionaryEntry In checkboxes2disable
            checkboxPrefs = dbCheckboxPREFS(drawnPair.Key.ToString)
            ' The visible name is the UID text before the first "-", while the full UID goes into
            ' Tag for the deselect handler to save.
            Dim item As New ListViewItem(drawnPair.Key.ToString.Split("-")(0))
            item.SubItems.Add(checkboxPrefs("DESCRIPTION-SHORT"))
            item.SubItems.Add(drawnPair.Value)
            ' Every row starts ticked, so pressing the deselect button without changes deselects
            ' all listed checkboxes.
            item.Checked = True
            item.Tag = drawnPair.Key.ToString
            Control_List.Items.Add(item)
        Next

        Button1 = New System.Windows.Forms.Button
        Button1.Name = "area-button1"
        Button1.Left = AreaMargin
        Button1.Top = Control_List.Top + Control_List.Height + 20
        Button1.Width = 150
        Button1.Height = 35
        Button1.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Button1.UseVisualStyleBackColor = True
        Button1.Text = UF.getTranslationApp("148")
        Button1.Font = New System.Drawing.Font("Tahoma", 9)
        dialog.Controls.Add(Button1)

        Button3 = New System.Windows.Forms.Button
        Button3.Name = "area-button3"
        Button3.Left = Button1.Left + Button1.Width + 10
        Button3.Top = Control_List.Top + Control_List.Height + 20
        Button3.Width = 150
        Button3.Height = 35
        Button3.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Button3.UseVisualStyleBackColor = True
        Button3.Text = "+ 14 days"
        Button3.Font = New System.Drawing.Font("Tahoma", 9)
        dialog.Controls.Add(Button3)

        Button2 = New System.Windows.Forms.Button
        Button2.Name = "area-button2"
        ' Right-aligns this button with the list's right edge.
        Button2.Left = Control_List.Left + Control_List.Width - 150
        Button2.Top = Control_List.Top + Control_List.Height + 20
        Button2.Width = 150
        Button2.Height = 35
        Button2.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Button2.UseVisualStyleBackColor = True
        Button2.Text = UF.getTranslationApp("149")
        Button2.Font = New System.Drawing.Font("Tahoma", 9)
        dialog.Controls.Add(Button2)

        ' KeyPreview lets the Escape handler receive keys even while the list has focus.
        dialog.KeyPreview = True

        AddHandler Button1.Click, AddressOf autoDisableChk_button1_click
        AddHandler Button2.Click, AddressOf autoDisableChk_button2_click
        AddHandler Button3.Click, AddressOf autoDisableChk_button3_click
        AddHandler dialog.KeyDown, AddressOf autoDisableChk_Dialog_CloseIT

        ' ShowDialog blocks until one of the handlers closes the form.
        dialog.ShowDialog()
    End Sub
    Private Sub autoDisableChk_button1_click(sender As Object, e As EventArgs)
        ' sender.parent is late-bound and resolves to the dialog because the buttons were added
        ' straight to its Controls.
        Dim f As Form = DirectCast(sender.parent, Form)
        f.Close()
    End Sub
    ''' <summary>
    ''' Deselects every ticked row and records the current Unix time, which
    ''' WIPE_autoSelectCheckboxesBack later ages. Any exception is swallowed, and the dialog stays
    ''' open if it occurs before Close.
    ''' </summary>
    Private Sub autoDisableChk_button2_click(sender As Object, e As EventArgs)
        Try
            Dim f As Form = DirectCast(sender.parent, Form)
            Dim listV As ListView = DirectCast(f.Controls.Item("area-listview"), ListView)
            For Each item As ListViewItem In listV.Items
                If item.Checked = True Then
                    Dim UID As String = item.Tag.ToString
                    UF.prefsSave("Checkboxes", UID, "0")
                    ' Writing the stamp is what lets the checkbox be turned back on after the
                    ' configured number of days.
                    UF.prefsSave("AutoDeselectedOn", UID, UF.GetUnixTimeNOW)
                End If
            Next
            f.Close()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub autoDisableChk_button3_click(sender As Object, e As EventArgs)
        Dim f As Form
        ' Extends the period from the current value, so 30 becomes 44.
        Dim newDays As Integer = PS_AUTODESELECTCHECKBOXES_DAYS + 14
        Dim answer As MsgBoxResult

        answer = MsgBox("This will extend check period from " & PS_AUTODESELECTCHECKBOXES_DAYS & " to " & newDays & " days. Are you sure?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, perAppOnly.SoftwareTitle)
        ' Answering No leaves the dialog open and the settings unchanged.
        If answer = MsgBoxResult.No Then Exit Sub
        PS_AUTODESELECTCHECKBOXES_DAYS = newDays
        ' The new value is saved to Settings so it persists, and it is also updated in memory for
        ' this session.
        UF.prefsSave("Settings", "AutoDeselectCheckboxes-DAYS", newDays.ToString)
        f = DirectCast(sender.parent, Form)
        f.Close()
    End Sub
    Private Sub autoDisableChk_Dialog_CloseIT(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            ' sender is the dialog itself, since this handler is attached to dialog.KeyDown.
            sender.close()
        End If
    End Sub
    ''' <summary>
    ''' Returns True as soon as any Allow rule grants FullControl, Delete or
    ''' DeleteSubdirectoriesAndFiles to one of three identities: a group containing "Administrators"
    ''' (checked only when running as administrator), any identity containing "Users", or exactly
    ''' ENV_DOMAIN_PATH_USER. If the ACL cannot be read, it returns False.
    ''' </summary>
    Private Function isUserHaveAccess2(isFolder As Boolean, path2 As String) As Boolean
        'DOJEBAL SA Z TYM ZACNE TO FOLDER JE TAK PICA KTORA NIKDY NEVIEM CO NIEKTORE FOLDERY (a path k nim) v pohode dostaneme a inne nie. 
        'pravdepodobne tym, ze je vacsi adresar alebo ze ich je dost. 
        ' tym padom Stovky prav no nedotkne sa vsetkych. caka to. nemozes mat 100% istoty. ale 95% ano.
        'takze keby niekto crashol tu je vysvetlenie. ze je to v pohode v podstate.

        Dim accessControlList As Object
        If isFolder Then
            Dim dirSecurity As DirectorySecurity
            Try
                dirSecurity = Directory.GetAccessControl(path2)
                ' Explicit and inherited rules are both included, and identities are translated to
                ' account names such as DOMAIN\User, which the string comparisons below rely on.
                accessControlList = dirSecurity.GetAccessRules(True, True, GetType(System.Security.Principal.NTAccount))
            Catch ex As Exception
                Return False
            End Try

        Else
            Dim fileSecurity As FileSecurity
            Try
                fileSecurity = File.GetAccessControl(path2)
                accessControlList = fileSecurity.GetAccessRules(True, True, GetType(System.Security.Principal.NTAccount))
            Catch ex As Exception
                Return False
            End Try

        End If

        ' The first rule that qualifies ends the search.
        For Each accessRule As FileSystemAccessRule In accessControlList

            'Typical Access Rules: Well Known - BUILTIN\Users
            'Typical Access Rules: Domain User - DOMAIN\User

            If UF.IsRunningAsAdministrator Then
                If (accessRule.IdentityReference.ToString.Contains("Administrators") And accessRule.AccessControlType = AccessControlType.Allow) Then
                    ' HasFlag(FullControl) needs every FullControl bit set, but a Modify rule
                    ' still passes through its Delete bit.
                    If accessRule.FileSystemRights.HasFlag(FileSystemRights.FullControl) Or accessRule.FileSystemRights.HasFlag(FileSystemRights.DeleteSubdirectoriesAndFiles) Or accessRule.FileSystemRights.HasFlag(FileSystemRights.Delete) Then
                        Return True
                    End If
                End If
            End If
            ' This is a substring match, so "Authenticated Users" also counts as well as
            ' BUILTIN\Users.
            If (accessRule.IdentityReference.ToString.Contains("Users") And accessRule.AccessControlType = AccessControlType.Allow) Then
                If accessRule.FileSystemRights.HasFlag(FileSystemRights.FullControl) Or accessRule.FileSystemRights.HasFlag(FileSystemRights.DeleteSubdirectoriesAndFiles) Or accessRule.FileSystemRights.HasFlag(FileSystemRights.Delete) Then
                    Return True
                End If
            End If
            ' UCase on both sides makes the account comparison case-insensitive.
            If UCase(accessRule.IdentityReference.ToString) = UCase(ENV_DOMAIN_PATH_USER) And accessRule.AccessControlType = AccessControlType.Allow Then
                If accessRule.FileSystemRights.HasFlag(FileSystemRights.FullControl) Or accessRule.FileSystemRights.HasFlag(FileSystemRights.DeleteSubdirectoriesAndFiles) Or accessRule.FileSystemRights.HasFlag(FileSystemRights.Delete) Then
                    Return True
                End If
            End If

        Next
        Return False
    End Function
    ''' <summary>
    ''' Adds an Allow FullControl rule for ENV_DOMAIN_PATH_USER to the path. A missing path is left
    ''' untouched. If reading or writing the ACL throws, the path is recorded in the auto-exclude
    ''' list under uid.
    ''' </summary>
    Private Sub setSuperPermissions4Object(isFolder As Boolean, uid As String, path2 As String)
        Dim dInfos As DirectoryInfo
        Try
            If isFolder = True Then
                If Not UF.CheckFolder(path2) Then Exit Sub
                dInfos = New System.IO.DirectoryInfo(path2)
                Dim dSecur As DirectorySecurity = dInfos.GetAccessControl()
                ' ObjectInherit plus ContainerInherit with no propagation limits applies the rule
                ' to the folder, its subfolders and its files.
                dSecur.AddAccessRule(New FileSystemAccessRule(ENV_DOMAIN_PATH_USER, FileSystemRights.FullControl, InheritanceFlags.ObjectInherit Or InheritanceFlags.ContainerInherit, PropagationFlags.None, AccessControlType.Allow))
                dInfos.SetAccessControl(dSecur)


            Else
                If Not UF.CheckFile(path2) Then Exit Sub
                Dim finfo As System.IO.FileInfo
                finfo = New FileInfo(path2)
                Dim fs As FileSecurity = finfo.GetAccessControl()
                ' Files have no children, so no inheritance flags are set.
                fs.AddAccessRule(New FileSystemAccessRule(ENV_DOMAIN_PATH_USER, FileSystemRights.FullControl, AccessControlType.Allow))
                finfo.SetAccessControl(fs)

            End If

        Catch ex As Exception ' asi niektore strankane veci ktore sa neopravia

            autoExclude_ADD_FILE_OR_FOLDER(path2, uid)

        End Try
    End Sub
    ''' <summary>
    ''' The third "|" field of the dbFilesH entry holds comma-separated process names without path.
    ''' For example, "x|y|foo,bar" counts all foo and bar processes together.
    ''' </summary>
    Private Function countAllInstancesOfApp(appTitle As String) As Integer
        Dim processesList() As String = CStr(dbFilesH(appTitle).Split("|")(2)).Split(",")
        Dim counter As Integer = 0
        For Each appEXEnoPath As String In processesList
            For Each ap As Process In Process.GetProcessesByName(appEXEnoPath)
                counter += 1
            Next
        Next
        Return counter
    End Function
    ''' <summary>
    ''' Returns True only when no process with a listed name remains. When auto-close is off, the
    ''' user is asked first. A declined title is remembered in appsThatUserDontWant2Close, so it is
    ''' refused without asking again. That array must already exist, since its Length is read.
    ''' </summary>
    Private Function closeAllInstancesOfApp(appTitle As String) As Boolean
        Dim processesList() As String = CStr(dbFilesH(appTitle).Split("|")(2)).Split(",")
        Dim answer As MsgBoxResult
        If PS_AUTOCLOSERUNNINGAPPS = False Then
            For Each s As String In appsThatUserDontWant2Close
                If s = appTitle Then Return False
            Next
            answer = MsgBox(UF.getTranslationApp("150") & vbNewLine & vbNewLine & appTitle, MsgBoxStyle.YesNo Or MsgBoxStyle.Information, perAppOnly.SoftwareTitle)
            If answer = MsgBoxResult.No Then
                ' ReDim Preserve grows the array by one slot, and the title goes into the new last
                ' slot.
                ReDim Preserve appsThatUserDontWant2Close(appsThatUserDontWant2Close.Length)
                appsThatUserDontWant2Close(appsThatUserDontWant2Close.Length - 1) = appTitle
                Return False
            End If

        End If

        Dim closingAppDialog As Form
        Dim closingAppLabel As Label
        closingAppDialog = New Form
        closingAppDialog.Left = 100
        closingAppDialog.Top = 100
        closingAppDialog.Width = 400
        closingAppDialog.Height = 120
        closingAppDialog.ShowInTaskbar = False
        closingAppDialog.ControlBox = False
        closingAppDialog.FormBorderStyle = FormBorderStyle.FixedSingle
        closingAppDialog.StartPosition = FormStartPosition.CenterScreen
        closingAppDialog.BackColor = Color.Pink
        closingAppDialog.Visible = True
        closingAppDialog.TopMost = True
        ' Show is non-modal, so the closing loop continues, and the DoEvents call below paints the
        ' label before the blocking waits.
        closingAppDialog.Show()
        closingAppLabel = New Label
        closingAppLabel.ForeColor = Color.Black
        closingAppLabel.BackColor = closingAppDialog.BackColor
        closingAppLabel.Font = New Font("Trebuchet MS", 12, FontStyle.Regular)
        closingAppLabel.Text = "Closing " & appTitle & " ..."
        closingAppLabel.Top = 50
        closingAppLabel.Left = 50
        closingAppLabel.AutoSize = True
        closingAppLabel.Visible = True
        closingAppDialog.Controls.Add(closingAppLabel)
        System.Windows.Forms.Application.DoEvents()
        For Each appEXEnoPath As String In processesList
            ' j counts three passes: a polite close, a second close, then Kill. Each pass queries
            ' the processes again, so ones that have already exited are not touched.
            Dim j As Integer = 1
            Do
                For Each ap As Process In Process.GetProcessesByName(appEXEnoPath)
                    Try
                        ' Windowless processes skip the first pass. A later CloseMainWindow has no
                        ' window to act on, so they are left for Kill in the third pass.
                        If j = 1 And ap.MainWindowTitle.Length > 0 Then
                            ap.CloseMainWindow()
                            ' In the worst case one process waits 2.1 + 2.0 + 1.5 = 5.6 seconds
                            ' over the three passes.
                            ap.WaitForExit(2000)
                            Thread.Sleep(100)
                            System.Windows.Forms.Application.DoEvents()
                        End If
                        If j = 2 Then
                            ap.CloseMainWindow()
                            ap.WaitForExit(1500)
                            Thread.Sleep(500)

                        End If
                        If j = 3 Then
                            ap.Kill()
                            ap.WaitForExit(1000)
                            Thread.Sleep(500)
                        End If
                    Catch ex As Exception
                    End Try
                    System.Windows.Forms.Application.DoEvents()
                Next
                j += 1
            Loop Until j > 3
        Next

        Dim failedToClose As Boolean = False
        ' Any surviving process with a listed name marks the close as failed.
        For Each appEXEnoPath As String In processesList
            For Each ap As Process In Process.GetProcessesByName(appEXEnoPath)
                failedToClose = True
            Next
        Next
        closingAppDialog.Dispose()
        closingAppDialog.Close()
        If failedToClose = True Then
            MsgBox(UF.getTranslationApp("151") & vbNewLine & vbNewLine & appTitle, MsgBoxStyle.Exclamation, perAppOnly.SoftwareTitle)
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' A stored "0" means unchecked, and any other non-empty value means checked. An empty value
    ''' falls back to BY-DEFAULT, where "N" means unchecked. Any exception, such as an unknown UID,
    ''' reports the checkbox as checked.
    ''' </summary>
    Private Function isCheckboxChecked(UID As String) As Boolean
        Dim strVal As String
        Try
            strVal = UF.prefsGet_String("Checkboxes", UID, "")

            If strVal.Length = 0 Then ' if this checkbox does not exist it is not stored where prefsGet_String is looking for.
                If dbCheckboxPREFS(UID)("BY-DEFAULT") = "N" Then
                    Return False
                Else
                    Return True
                End If
            Else
                If strVal = "0" Then
                    Return False
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Pads the split result with empty strings up to shouldBeLength but never trims a longer
    ''' result. For example, "a|b" with a length of 4 gives {"a","b","",""}. Empty input splits to
    ''' one empty element and is then padded.
    ''' </summary>
    Private Function createArray_fixMissingItems(stri As String, splitter As String, shouldBeLength As Integer) As String()
        Dim parts() As String = stri.Split(splitter)
        Do Until parts.Length >= shouldBeLength
            ReDim Preserve parts(parts.Length)
            parts(parts.Length - 1) = String.Empty
        Loop
        Return parts
    End Function
End Class
End Namespace
