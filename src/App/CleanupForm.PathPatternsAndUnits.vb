' Holds the helpers a cleanup pass relies on. They record exclusions chosen in a checked list,
' test and grant delete rights on files and folders, count and shut down the processes tied to a
' cleanup item, expand path patterns into concrete paths, and format byte counts for display. Path
' expansion runs from ExpandPathPatterns into ResolveUserFolders, which may turn one pattern into
' several separator-joined variants that the expansion queue then works through entry by entry.
' These methods read and update shared form fields such as Attempts, IgnoredNames, AccountName,
' ItemFlags and the two image visibility tables, and they persist settings through
' Helpers.WriteSetting.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Security.Permissions
Imports System.Security.Principal
Imports System.Security.AccessControl
Imports System.Runtime.InteropServices
Imports App.Text


Namespace App
Partial Public Class CleanupForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ExactSpelling makes the runtime bind to this exact export name without probing for A or W
    ''' suffixed names, and both theme strings are marshalled as Unicode.
    ''' </summary>
    <DllImport("uxtheme.dll", EntryPoint:="SetWindowTheme", ExactSpelling:=True, CharSet:=CharSet.Unicode)>
    Private Shared Function SetWindowTheme(p0 As IntPtr, p1 As String, p2 As String) As Integer
    End Function

    ''' <summary>
    ''' The two overloads bind the same ANSI export and differ only in the structure passed by
    ''' reference, so the variable type a caller passes decides which layout is filled.
    ''' </summary>
    Public Declare Ansi Function SHQueryRecycleBinA Lib "shell32" (ByVal p0 As String, ByRef p1 As RecycleBinInfo) As Integer
    Public Declare Ansi Function SHQueryRecycleBinA Lib "shell32" (ByVal p0 As String, ByRef p1 As RecycleBinStatus) As Integer

    Public Declare Ansi Function SHEmptyRecycleBinA Lib "shell32" (ByVal p0 As IntPtr, ByVal p1 As String, ByVal p2 As Integer) As Integer

    ''' <summary>
    ''' Takes a raw handle and returns the Win32 result as an Integer, nonzero meaning success.
    ''' </summary>
    Private Declare Function FlushFileBuffers Lib "kernel32" (ByVal p0 As IntPtr) As Integer

    ''' <summary>
    ''' Event handler. The sender is expected to expose a property, read by name through late
    ''' binding, that returns the owning form, whose list view is found by key. Each checked item's
    ''' Tag becomes a settings key, and the excluded marker plus the current date are written under
    ''' it, which is the marker IsDeletable later reads to return False. The form is closed only
    ''' after the loop finishes, so any failure is logged and leaves it open.
    ''' </summary>
    Private Sub ProcessCheckedItems(ByVal ca As Object, ByVal cb As EventArgs)
        Try
            Dim cc As Form = CallByName(ca, StringTable.GetString898(), CallType.Get)
            Dim cd As ListView = cc.Controls(StringTable.GetString888())

            For Each ce As ListViewItem In cd.Items
                If ce.Checked Then
                    ' A Nothing Tag throws here, which skips the remaining items and the Close
                    ' call.
                    Dim cf As String = ce.Tag.ToString
                    Helpers.WriteSetting(StringTable.ExclusionSection(), cf, StringTable.ExcludedValue())
                    Helpers.WriteSetting(StringTable.ExclusionDateSection(), cf, CStr(Helpers.CurrentDate()))
                End If
            Next

            cc.Close()
        Catch eB As Exception
            Helpers.LogError(StringTable.GetString900(), eB.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Raises the stored attempt count by 14 once the user confirms. Example: with Attempts at 10,
    ''' the dialog shows 10 and 24, and Yes stores 24 in both the field and the setting before
    ''' closing the sender's form. No leaves the count unchanged and the form open.
    ''' </summary>
    Private Sub ConfirmAndClose(ByVal ca As Object, ByVal cb As EventArgs)

        Dim cc As Integer = Attempts + 14
        Dim cd As MsgBoxResult = MsgBox(StringTable.GetString901() & Attempts & StringTable.GetString902() & cc & StringTable.GetString903(), MsgBoxStyle.YesNo + MsgBoxStyle.Information, AppInfo.Title)

        If (cd = MsgBoxResult.No) Then
            Exit Sub
        Else
            ' The field and the persisted setting are updated before the close attempt, so a close
            ' that fails still keeps the new count.
            Attempts = cc
            Helpers.WriteSetting(StringTable.AttemptsSection(), StringTable.AttemptsKey(), cc.ToString)
            Try
                Dim ce As Form = CallByName(ca, StringTable.GetString898(), CallType.Get)
                ce.Close()
            Catch eB As Exception
                Helpers.LogError(StringTable.GetString904(), eB.Message)
            End Try

        End If

    End Sub


    ''' <summary>
    ''' Invokes a method by name on the sender through late binding, so the handler fits any sender
    ''' that exposes that method; keys other than Escape are ignored.
    ''' </summary>
    Private Sub OnEscapeKeyDown(ByVal ca As Object, ByVal cb As KeyEventArgs)
        Try
            If cb.KeyCode = Keys.Escape Then CallByName(ca, StringTable.CloseMethodName(), CallType.Method)
        Catch eB As Exception
            Helpers.LogError(StringTable.GetString905(), eB.Message)
        End Try
    End Sub

    ''' <summary>
    ''' ca selects the directory or the file access control list, and both explicit and inherited
    ''' rules are read as NTAccount names. The first Allow rule granting FullControl,
    ''' DeleteSubdirectoriesAndFiles or Delete returns True if its identity matches any one of three
    ''' tests. A failure to read the rules is logged and returns False, the same result as finding
    ''' no match.
    ''' </summary>
    Private Function HasFullAccess(ByVal ca As Boolean, ByVal cb As String) As Boolean
        Dim cc
        If (ca = True) Then
            Try
                Dim cd As DirectorySecurity = Directory.GetAccessControl(cb) ' Get a _
                'DirectorySecurity object that represents the
                'current security settings.
                cc = cd.GetAccessRules(True, True,
              GetType(NTAccount))
            Catch eB As Exception
                Helpers.LogError(StringTable.GetString906(), eB.Message)
                Return False

            End Try
        Else

            Try
                Dim ce As FileSecurity = File.GetAccessControl(cb) ' Get a _
                'FileSecurity object that represents the
                'current security settings.
                cc = ce.GetAccessRules(True, True,
              GetType(NTAccount))
            Catch eB As Exception
                Helpers.LogError(StringTable.GetString907(), eB.Message)
                Return False
            End Try
        End If

        For Each cf As FileSystemAccessRule In cc

            ' This first identity test applies only while Helpers.IncludeSystemAccounts is set.
            ' All three tests share the same rights check, and HasFlag(FullControl) needs every
            ' FullControl bit, while the Delete bit alone is enough for the last alternative.
            If Helpers.IncludeSystemAccounts AndAlso (cf.IdentityReference.ToString().Contains(StringTable.GetString908()) _
                            And cf.AccessControlType = AccessControlType.Allow) _
                AndAlso ((cf.FileSystemRights.HasFlag(FileSystemRights.FullControl)) _
                Or (cf.FileSystemRights.HasFlag(FileSystemRights.DeleteSubdirectoriesAndFiles)) _
               Or (cf.FileSystemRights.HasFlag(FileSystemRights.Delete))) Then 'go no further
                Return True
            End If

            If (cf.IdentityReference.ToString().Contains(StringTable.GetString909()) _
                    And cf.AccessControlType = AccessControlType.Allow) _
                AndAlso ((cf.FileSystemRights.HasFlag(FileSystemRights.FullControl)) _
                 Or (cf.FileSystemRights.HasFlag(FileSystemRights.DeleteSubdirectoriesAndFiles)) _
               Or (cf.FileSystemRights.HasFlag(FileSystemRights.Delete))) Then
                Return True
            End If

            ' UCase on both sides makes this an exact, case-insensitive name match, unlike the two
            ' Contains tests above, which accept a substring.
            If (UCase(cf.IdentityReference.ToString()) = UCase(AccountName) _
                    And cf.AccessControlType = AccessControlType.Allow) _
                AndAlso ((cf.FileSystemRights.HasFlag(FileSystemRights.FullControl)) _
                 Or (cf.FileSystemRights.HasFlag(FileSystemRights.DeleteSubdirectoriesAndFiles)) _
                Or (cf.FileSystemRights.HasFlag(FileSystemRights.Delete))) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Builds a new security object holding one Allow FullControl rule for AccountName and applies
    ''' it with SetAccessControl. For folders the rule inherits to subfolders and files. A path that
    ''' does not exist returns silently, and any exception is logged and handed to ResetAccess
    ''' together with cb.
    ''' </summary>
    Private Sub GrantFullAccess(ByVal ca As Boolean, ByVal cb As String, ByVal cc As String)
        Try
            If (ca = True) Then
                If Not Helpers.FolderExists(cc) Then
                    Return
                End If
                Dim cd As DirectoryInfo = New DirectoryInfo(cc)
                Dim ce As DirectorySecurity = New DirectorySecurity()
                ce.AddAccessRule(New FileSystemAccessRule(AccountName, FileSystemRights.FullControl, InheritanceFlags.ContainerInherit Or InheritanceFlags.ObjectInherit, PropagationFlags.None, AccessControlType.Allow))
                cd.SetAccessControl(ce)
            Else
                If Not Helpers.FileExists(cc) Then
                    Return
                End If
                Dim cf As FileInfo = New FileInfo(cc)
                Dim cg As FileSecurity = New FileSecurity()
                cg.AddAccessRule(New FileSystemAccessRule(AccountName, FileSystemRights.FullControl, AccessControlType.Allow))
                cf.SetAccessControl(cg)
            End If
        Catch eB As Exception
            Helpers.LogError(StringTable.GetString910(), eB.Message)
            ResetAccess(cc, cb)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the ProcessSources entry for ca, reads a member by name with the list separator as
    ''' its argument, takes element 2 of the result and splits it on commas into process names. It
    ''' then sums the running instances of each name, so names with 2 and 1 instances give 3. A
    ''' missing entry or a result with fewer than three elements is logged and gives 0.
    ''' </summary>
    Private Function CountRunningProcesses(ByVal ca As String) As Integer
        Try
            Dim cc() As String = {}
            cc = CStr(CallByName(ProcessSources.Item(ca), StringTable.SourceMemberName(), CallType.Get, StringTable.ListSeparator())(2)).Split(CChar(","))
            Dim cd As Integer = 0
            For Each ce As String In cc
                For Each cf As Process In System.Diagnostics.Process.GetProcessesByName(ce)
                    cd += 1
                Next
            Next
            Return cd
        Catch eB As Exception
            Helpers.LogError(StringTable.GetString911(), eB.Message)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when no process under the item's names is still running afterwards. Unless
    ''' SkipPrompts is set, an item already in IgnoredNames returns False without asking, and
    ''' answering No adds it there so later calls skip the prompt. The name list is read outside any
    ''' Try, so a lookup failure reaches the caller.
    ''' </summary>
    Private Function TryCloseProcesses(ByVal ca As String) As Boolean
        Dim cc() As String = {}

        cc = CStr(CallByName(ProcessSources.Item(ca), StringTable.SourceMemberName(), CallType.Get, StringTable.ListSeparator())(2)).Split(CChar(","))

        Dim cd As Label
        Dim ce As Form
        If Not SkipPrompts Then

            For Each cf In IgnoredNames
                If cf = ca Then
                    Return False
                End If
            Next
            Dim msb = MsgBox(Helpers.Translate(StringTable.GetString912()) & StringTable.MessageSeparator() & ca, MsgBoxStyle.YesNo + MsgBoxStyle.Information, AppInfo.Title)
            If msb = MsgBoxResult.No Then
                ' ReDim Preserve grows the array by one slot. With 2 names stored, the length
                ' becomes 3 and index 2 takes the new name.
                ReDim Preserve IgnoredNames(IgnoredNames.Length)
                IgnoredNames(IgnoredNames.Length - 1) = ca
                Return False
            End If
        End If
        ' The notice form is shown non-modally and topmost, and the DoEvents call after the label
        ' is added lets it paint before the blocking waits below.
        ce = New Form
        ce.Left = 100
        ce.Top = 100
        ce.Width = 400
        ce.Height = 120

        ce.ShowInTaskbar = False
        ce.ControlBox = False
        ce.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        ce.StartPosition = FormStartPosition.CenterScreen
        ce.BackColor = Color.LightYellow

        ce.Visible = True
        ce.TopMost = True
        ce.Show()
        cd = New Label
        cd.ForeColor = System.Drawing.Color.Black
        cd.BackColor = ce.BackColor
        cd.Font = New Font(StringTable.FontName(), 12, FontStyle.Regular)
        cd.Text = StringTable.GetString913() & ca & StringTable.GetString914()
        cd.Top = 50
        cd.Left = 50
        cd.AutoSize = True
        cd.Visible = True
        ce.Controls.Add(cd)
        Application.DoEvents()

        ' Pass 1 asks only processes that have a main window title to close and waits up to 2000
        ' ms. Pass 2 asks every instance again and waits up to 1500 ms, and pass 3 kills any still
        ' running. GetProcessesByName is queried again on every pass, so processes that have
        ' already exited drop out.
        For Each cf In cc '1 to 3 = close, close, kill
            For i = 1 To 3
                For Each cg As Process In System.Diagnostics.Process.GetProcessesByName(cf)
                    Try
                        If i = 1 And cg.MainWindowTitle.Length > 0 Then
                            cg.CloseMainWindow()
                            cg.WaitForExit(2000)
                            Threading.Thread.Sleep(100)
                            Application.DoEvents()
                        End If
                        If i = 2 Then
                            cg.CloseMainWindow()
                            cg.WaitForExit(1500)
                            Threading.Thread.Sleep(500)
                        End If
                        If i = 3 Then
                            cg.Kill()
                            cg.WaitForExit(1000)
                            Threading.Thread.Sleep(500)
                        End If

                    Catch eB As Exception
                        ' An error from one process, for example one that exits mid-call, is
                        ' logged and the loop moves on to the next process.
                        Helpers.LogError(StringTable.GetString915(), eB.Message)
                    End Try
                    Application.DoEvents()
                Next
            Next
        Next
        ' Set to True if any instance of any listed name survived the three passes.
        Dim cj As Boolean = False

        Try
            For Each ck In cc
                For Each cl As Process In System.Diagnostics.Process.GetProcessesByName(ck)
                    cj = True

                Next
            Next
        Catch eB As Exception
            Helpers.LogError(StringTable.GetString916(), eB.Message)
        End Try

        ce.Dispose()
        ce.Close()
        ' Survivors produce a warning that names the item and a False result.
        If cj Then
            MsgBox(Helpers.Translate(StringTable.GetString917()) & StringTable.MessageSeparator() & ca, MsgBoxStyle.Exclamation, AppInfo.Title)
            Return False

        End If
        Return True
    End Function


    ''' <summary>
    ''' A stored exclusion setting for ca takes precedence. If it is empty, the item's flag in
    ''' ItemFlags decides, and equal to the off value means not deletable. If it holds ExcludedValue
    ''' the result is False, and any other non-empty value gives True. Any exception is logged and
    ''' returns True, so a failure counts as deletable.
    ''' </summary>
    Private Function IsDeletable(ByVal ca As String) As Boolean
        Try

            Dim cc As String = Helpers.ReadSetting(StringTable.ExclusionSection(), ca, StringTable.EmptyText())
            If cc.Length = 0 Then
                If ItemFlags.Item(ca)(StringTable.GetString792()) = StringTable.FlagOffValue() Then
                    Return False
                Else
                    Return True
                End If
            Else
                If cc = StringTable.ExcludedValue() Then
                    Return False
                Else
                    Return True
                End If
            End If
        Catch eB As Exception
            Helpers.LogError(StringTable.GetString918(), eB.Message)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Pads with empty strings so indexes up to count - 1 exist. Longer results are not trimmed.
    ''' Example: "a,b" split on "," padded to 4 gives {"a","b","",""}. Only the first character of
    ''' separator is used.
    ''' </summary>
    Private Function SplitAndPad(ByVal value As String, ByVal separator As String, ByVal count As Integer) As String()
        ' A Nothing value throws here, before the Try, so the caller receives that exception.
        Dim parts() As String = value.Split(CChar(separator))
        Try
            While parts.Length < count
                ReDim Preserve parts(parts.Length)
                parts(parts.Length - 1) = StringTable.EmptyText()
            End While
        Catch ex As Exception
            Helpers.LogError(StringTable.GetString919(), ex.Message)
        End Try
        Return parts
    End Function


    ''' <summary>
    ''' Environment variables are expanded first, then two table tokens are replaced with the
    ''' Documents and Desktop folders. A pattern that still holds the variable marker goes through
    ''' ResolveUserFolders, which may yield several variants. Only entries without a wildcard end up
    ''' in the result. A wildcard that matches no folder drops its entry, and returned paths are not
    ''' checked for existence.
    ''' </summary>
    Private Function ExpandPathPatterns(ByVal pattern As String) As String()

        Dim result() As String = {}
        pattern = Environment.ExpandEnvironmentVariables(pattern)
        Try
            If pattern.Contains(StringTable.GetString920()) Then pattern = pattern.Replace(StringTable.GetString920(), My.Computer.FileSystem.SpecialDirectories.MyDocuments)
            If pattern.Contains(StringTable.GetString921()) Then pattern = pattern.Replace(StringTable.GetString921(), My.Computer.FileSystem.SpecialDirectories.Desktop)
        Catch ex As Exception
        End Try

        If pattern.Contains(StringTable.VariableMarker()) Then
            pattern = ResolveUserFolders(pattern)
        End If

        ' queue holds the entries, separated by "|". Each round takes the first entry and
        ' removes it. The loop ends when fewer than 2 characters remain.
        Dim queue As String = pattern
        While queue.Length > 1
            Dim entries() As String = queue.Split(CChar("|"))
            Dim prefix As String = StringTable.EmptyText()
            ' The folder prefix before the first wildcard segment is built up in prefix. Only that
            ' first wildcard is expanded in this round. Later wildcards are expanded when the
            ' appended entries come round.
            For Each segment As String In entries(0).Split(CChar("\"))
                If segment.Contains(StringTable.GetString922()) Then 'wildcard was used
                    ' The rest starts at the separator after the wildcard segment. With an
                    ' 8-character prefix and a 1-character segment it begins at index 10, keeping
                    ' its leading backslash, so appending it to a found folder path rebuilds a
                    ' well-formed path.
                    Dim rest As String = entries(0).Substring(prefix.Length + segment.Length + 1)
                    Dim folders() As String = {}
                    If Helpers.FolderExists(prefix) Then
                        Try
                            ' Uses the segment as the search pattern over top-level folders only,
                            ' so one wildcard segment matches exactly one folder level.
                            For Each folder In My.Computer.FileSystem.GetDirectories(prefix, FileIO.SearchOption.SearchTopLevelOnly, segment)
                                ReDim Preserve folders(folders.Length)
                                folders(folders.Length - 1) = folder
                            Next
                        Catch ex As Exception
                            Helpers.LogError(StringTable.GetString923(), ex.Message)
                        End Try
                    End If

                    For Each expanded As String In folders

                        expanded = expanded & rest
                        ' Each match goes to the end of the queue as a new entry, so any wildcards
                        ' left in its rest are expanded when that entry comes up.
                        queue = queue & StringTable.ListSeparator() & expanded

                    Next
                    Exit For
                ElseIf Not segment.Contains(StringTable.GetString922()) Then

                    If prefix.Length = 0 Then
                        prefix = segment
                    Else
                        prefix = prefix & StringTable.GetString847() & segment
                    End If

                End If
            Next
            ' Entries that held a wildcard were replaced by their expansions above and are not
            ' kept themselves.
            If Not entries(0).Contains(StringTable.GetString922()) Then
                ReDim Preserve result(result.Length)
                result(result.Length - 1) = entries(0)
            End If


            ' Removes the processed entry first and then the separator that followed it, so the
            ' next round starts at the next entry.
            queue = queue.Remove(0, entries(0).Length)

            If queue.StartsWith(StringTable.ListSeparator()) Then queue = queue.Remove(0, 1)
        End While

        Return result


    End Function


    ''' <summary>
    ''' Each of three table tokens found in value yields its own variant, and every Replace works on
    ''' the original value, so a value holding two tokens gives separate variants with one token
    ''' replaced in each. A variant is dropped when the token remains or an unexpanded marker shows
    ''' up, since ExpandEnvironmentVariables leaves unknown variables as written. Variants are
    ''' joined by ListSeparator, and a value that produced none comes back unchanged.
    ''' </summary>
    Private Function ResolveUserFolders(ByVal value As String) As String
        Dim variants As String = StringTable.EmptyText()
        Dim candidate As String = StringTable.EmptyText()
        If value.Contains(StringTable.GetString924()) Then
            candidate = value.Replace(StringTable.GetString924(), System.Environment.ExpandEnvironmentVariables(StringTable.GetString925()))
            If candidate.Contains(StringTable.GetString924()) Or candidate.Contains(StringTable.UnexpandedMarker()) Then

            Else
                variants = candidate & StringTable.ListSeparator()
            End If
        End If


        If value.Contains(StringTable.GetString926()) Then
            candidate = value.Replace(StringTable.GetString926(), System.Environment.ExpandEnvironmentVariables(StringTable.GetString927()))
            If candidate.Contains(StringTable.GetString926()) Or candidate.Contains(StringTable.UnexpandedMarkerAlt()) Then

            Else
                variants = variants & candidate & StringTable.ListSeparator()
            End If
        End If

        If value.Contains(StringTable.GetString928()) Then
            Dim firstFolder As String = System.Environment.ExpandEnvironmentVariables(StringTable.GetString929())
            Dim secondFolder As String = System.Environment.ExpandEnvironmentVariables(StringTable.GetString930())
            ' A folder whose variable did not expand is discarded, and a second folder identical
            ' to the first is dropped so the same path is not listed twice.
            If firstFolder.Contains(StringTable.VariableMarker()) Then firstFolder = StringTable.EmptyText()
            If secondFolder.Contains(StringTable.VariableMarker()) Then secondFolder = StringTable.EmptyText()
            If firstFolder.Length > 0 And secondFolder.Length > 0 And firstFolder = secondFolder Then secondFolder = StringTable.EmptyText()
            If firstFolder.Length > 0 Then variants = variants & value.Replace(StringTable.GetString928(), firstFolder) & StringTable.ListSeparator()
            If secondFolder.Length > 0 Then variants = variants & value.Replace(StringTable.GetString928(), secondFolder) & StringTable.ListSeparator()
        End If


        If variants.Length > 0 Then

            ' Drops the final character, which is the separator appended after the last variant.
            Return variants.Remove(variants.Length - 1)
        Else
            Return value
        End If
    End Function

    ''' <summary>
    ''' ca selects which setting applies, UseAltSizeFormat or UseAltSizeFormatFiles. Either one
    ''' picks the unit form or the plain grouped number.
    ''' </summary>
    Private Function FormatSize(ByVal ca As Boolean, ByVal cb As Long) As String

        If ca = True Then
            If UseAltSizeFormat Then
                Return FormatSizeWithUnits(cb)
            Else
                Return FormatBytes(cb)
            End If
        Else
            If UseAltSizeFormatFiles Then
                Return FormatSizeWithUnits(cb)
            Else
                Return FormatBytes(cb)
            End If
        End If

    End Function

    ''' <summary>
    ''' Positive counts go through the table format string, and leading spaces are then stripped,
    ''' first by three ASCII 32 checks and then by the loop. Zero and negative counts, as well as a
    ''' formatting failure, return the plain digits.
    ''' </summary>
    Private Function FormatBytes(ByVal ca As Long) As String
        Dim cc As String
        If ca > 0 Then
            Try
                cc = String.Format(StringTable.GetString931(), ca)
                If Asc(cc.Substring(0, 1)) = 32 Then cc = cc.Substring(1)
                If Asc(cc.Substring(0, 1)) = 32 Then cc = cc.Substring(1)
                If Asc(cc.Substring(0, 1)) = 32 Then cc = cc.Substring(1)
                While cc.StartsWith(StringTable.SpaceText())
                    cc = cc.Substring(1, Len(cc) - 1)
                End While
                Return cc
            Catch eB As Exception
                Helpers.LogError(StringTable.GetString932(), eB.Message)
                Return ca.ToString
            End Try
        Else
            Return ca.ToString
        End If
        Return cc
    End Function

    ''' <summary>
    ''' Binary thresholds choose the unit label and divide by the matching power of 1024, and Int
    ''' truncates the result. Example: 1,536,000 falls between 1,048,576 and 1,073,741,824, so it
    ''' takes the third label, and 1536000 / 1048576 = 1.46 truncates to 1. A negative count matches
    ''' no threshold and keeps the default label from the table.
    ''' </summary>
    Private Function FormatSizeWithUnits(ByVal ca As Long) As String
        Dim cc As String
        Dim cd As Boolean
        Dim ce As String = StringTable.GetString933()
        cd = False
        If cd = True Then
            '10 ^ 3 = 1000
            If ca = 0 Or ca = 1 Then ce = StringTable.GetString934()
            If ca >= 2 And ca < 1000 Then ce = StringTable.GetString934()
            If ca >= 1000 And ca < 1000000 Then ce = StringTable.GetString935()
            If ca >= 1000000 And ca < 1000000000 Then ce = StringTable.GetString936()
            If ca >= 1000000000 And ca < 1000000000000 Then ce = StringTable.GetString937()
            If ca >= 1000000000000 Then ce = StringTable.GetString938()
            If ca >= 1000 And ca < 1000000 Then ca = Int(ca / 1000)
            If ca >= 1000000 And ca < 1000000000 Then ca = Int(ca / 1000000)
            If ca >= 1000000000 And ca < 1000000000000 Then ca = Int(ca / 1000000000)
            If ca >= 1000000000000 Then ca = Int(ca / 1000000000000)

        Else

            '2^10 = 1024
            If ca = 0 Or ca = 1 Then ce = StringTable.GetString934()
            If ca >= 2 And ca < 1024 Then ce = StringTable.GetString934()
            If ca >= 1024 And ca < 1048576 Then ce = StringTable.GetString935()
            If ca >= 1048576 And ca < 1073741824 Then ce = StringTable.GetString936()
            If ca >= 1073741824 And ca < 1099511627776 Then ce = StringTable.GetString937()
            If ca >= 1099511627776 Then ce = StringTable.GetString938()
            ' The division lines run in sequence, but a quotient is always below 1024, so no later
            ' line divides it a second time.
            If ca >= 1024 And ca < 1048576 Then ca = Int(ca / 1024)
            If ca >= 1048576 And ca < 1073741824 Then ca = Int(ca / 1048576)
            If ca >= 1073741824 And ca < 1099511627776 Then ca = Int(ca / 1073741824)
            If ca >= 1099511627776 Then ca = Int(ca / 1099511627776)
        End If

        If ca > 0 Then
            Try
                cc = String.Format(StringTable.GetString931(), ca)
                If Asc(cc.Substring(0, 1)) = 32 Then cc = cc.Substring(1)
                If Asc(cc.Substring(0, 1)) = 32 Then cc = cc.Substring(1)
                If Asc(cc.Substring(0, 1)) = 32 Then cc = cc.Substring(1)
                While cc.StartsWith(StringTable.SpaceText())
                    cc = cc.Substring(1, Len(cc) - 1)
                End While
                ' The result is the formatted number, one space and the unit label, so 2048
                ' becomes 2 followed by the second label.
                cc = cc & StringTable.SpaceText() & ce
                Return cc
            Catch eB As Exception
                Helpers.LogError(StringTable.GetString939(), eB.Message)
                cc = ca & StringTable.SpaceText() & ce
            End Try
        Else
            Return ca & StringTable.SpaceText() & ce
        End If
        Return cc
    End Function

    ''' <summary>
    ''' cb selects which visibility table applies, and cc is the key. When the cached state already
    ''' equals the requested one, the control is not touched. Otherwise the PictureBox is found on
    ''' MainForm under a name built from cc, a table string and cb. The cache is updated only after
    ''' Visible has been set, so a failed lookup leaves it unchanged and a later call tries again.
    ''' </summary>
    Private Sub SetImageVisible(ByVal ca As Boolean, ByVal cb As String, ByVal cc As String)
        Dim cd As Boolean = False
        If cb = StringTable.GetString940() Then
            cd = ImageVisibilityAlt.Item(cc)
        Else
            cd = ImageVisibility.Item(cc)
        End If


        If cd = ca Then
            Exit Sub
        End If
        Try

            Dim pc As PictureBox = MainForm().Controls(cc & StringTable.GetString841() & cb)
            pc.Visible = ca
            If cb = StringTable.GetString940() Then
                ImageVisibilityAlt.Item(cc) = ca
            Else
                ImageVisibility.Item(cc) = ca
            End If
        Catch eB As Exception
            Helpers.LogError(StringTable.GetString941(), eB.Message)
        End Try

    End Sub

End Class
End Namespace
