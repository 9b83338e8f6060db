' Code behind the cleanup form that saves choices from small dialogs, checks and grants delete
' rights on files and folders, counts and closes the processes tied to an entry, turns a
' search-path string into a list of concrete paths, and formats byte counts. ProcessCheckedItems
' writes the same setting and value that IsItemSelected later reads as "not selected", so the two
' must change together. ExpandSearchPaths calls ResolveSpecialPaths to fan one entry out into
' several before it expands wildcard folders. FormatSize picks between FormatNumber and
' FormatByteSize using _useDecimalUnits and _isBusy. TryCloseProcesses keeps its list of declined
' entries in ResultItems while _isLoaded is False.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.Threading
Imports App.B
Imports App.Resources

Namespace App
Partial Public Class CleanupForm
    Inherits Form

    ''' <summary>
    ''' Maps a key to the visibility last applied to its picture box for every detail level other
    ''' than CachedText941. Only SetPictureVisible reads and writes it.
    ''' </summary>
    Dim _errorCache As Hashtable
    ''' <summary>
    ''' Maps a key to the visibility last applied to its picture box for the CachedText941 detail
    ''' level, kept in step by SetPictureVisible.
    ''' </summary>
    Dim _pathCache As Hashtable
    ''' <summary>
    ''' For sizes flagged as possible estimates, True makes FormatSize use FormatByteSize; False
    ''' makes it use FormatNumber.
    ''' </summary>
    Dim _useDecimalUnits As Boolean
    ''' <summary>
    ''' For sizes not flagged as estimates, True makes FormatSize use FormatByteSize; False makes it
    ''' use FormatNumber.
    ''' </summary>
    Dim _isBusy As Boolean
    ''' <summary>
    ''' While False, TryCloseProcesses asks the user before closing anything and remembers refusals
    ''' in ResultItems.
    ''' </summary>
    Dim _isLoaded As Boolean
    ''' <summary>
    ''' Current interval shown in the extension prompt. ConfirmAndExtendRetention adds 14 to it and
    ''' saves the new value.
    ''' </summary>
    Dim _refreshInterval As Integer
    ''' <summary>
    ''' Account name compared in full against ACL identities in HasDeleteAccess, and the grantee in
    ''' GrantFullControl.
    ''' </summary>
    Dim _userAccount As String

    ''' <summary>
    ''' Win32 SetWindowTheme with Unicode strings; it sets the visual style used for the given
    ''' window handle.
    ''' </summary>
    <DllImport("uxtheme.dll", EntryPoint:="SetWindowTheme", ExactSpelling:=True, CharSet:=CharSet.Unicode)>
    Private Shared Function SetWindowTheme(ByVal hWnd As IntPtr, ByVal textSubAppName As String, ByVal textSubIdList As String) As Integer
    End Function

    ''' <summary>
    ''' Two ANSI overloads of SHQueryRecycleBinA differ only in the structure passed by reference,
    ''' so the argument's type picks the layout that the shell fills in.
    ''' </summary>
    Public Declare Ansi Function SHQueryRecycleBinA Lib "shell32" (ByVal pszRootPath As String, ByRef pSHQueryRBInfo As RecycleBinInfo) As Integer

    Public Declare Ansi Function SHQueryRecycleBinA Lib "shell32" (ByVal pszRootPath As String, ByRef pSHQueryRBInfo As RecycleBinStatus) As Integer

    ''' <summary>
    ''' SHEmptyRecycleBinA empties the recycle bin for the given root; dwFlags carries the shell's
    ''' confirmation, progress and sound options.
    ''' </summary>
    Public Declare Ansi Function SHEmptyRecycleBinA Lib "shell32" (ByVal hwnd As IntPtr, ByVal pszRootPath As String, ByVal dwFlags As Integer) As Integer

    ''' <summary>
    ''' Click handler on a dialog control. The dialog is found through sender.Owner, which is
    ''' resolved late because sender is an Object. Any failure, such as a missing owner or list, is
    ''' reported and leaves the dialog open.
    ''' </summary>
    Private Sub ProcessCheckedItems(sender As Object, e As EventArgs)
        Try
            Dim Form As Form = sender.Owner
            Dim ListView As ListView = Form.Controls(StringTable.CachedText889())
            Dim key As String

            For Each Entry As ListViewItem In ListView.Items
                If Entry.Checked Then
                    ' Tag is the setting key. A Nothing Tag throws and ends the loop, so items
                    ' already handled stay saved.
                    key = Entry.Tag.ToString
                    ' Stores CachedString393 under section CachedString740, which is the pair
                    ' IsItemSelected reads as not selected.
                    AppHelpers.TextSetSetting(StringTable.CachedString740(), key, StringTable.CachedString393())
                    AppHelpers.TextSetSetting(StringTable.CachedString639(), key, AppHelpers.DetailLevel())
                End If
            Next
            Form.Close()
        Catch ex As Exception
            AppHelpers.HandleError(StringTable.CachedText901(), ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Offers to extend the interval by 14. For example, 30 becomes 44, and the message shows both
    ''' numbers.
    ''' </summary>
    Private Sub ConfirmAndExtendRetention(sender As Object, e As EventArgs)
        Dim Value As Integer = _refreshInterval + 14
        Dim Message As String
        Dim MsgBoxResult As MsgBoxResult

        Message = StringTable.CachedText902() + CStr(_refreshInterval) + StringTable.CachedText903() + CStr(Value) + StringTable.CachedText904()

        MsgBoxResult = MsgBox(Message, MsgBoxStyle.Information + MsgBoxStyle.YesNo, AppInfo.ScriptName)

        ' Answering No leaves the field, the setting and the dialog unchanged.
        If MsgBoxResult = MsgBoxResult.No Then
            Return
        End If

        ' The field and the setting are updated before the close attempt, so a failing close still
        ' keeps the new value.
        _refreshInterval = Value
        AppHelpers.TextSetSetting(StringTable.Literal73(), StringTable.CachedString706(), Value.ToString)
        Try
            Dim Form As Form = sender.Owner
            Form.Close()
        Catch ex As Exception
            AppHelpers.HandleError(StringTable.CachedText905(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the sender on Escape. sender is late bound, so it must expose a Close method.
    ''' </summary>
    Private Sub HandleKeyDown(sender As Object, e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.Escape Then
                sender.Close()
            End If
        Catch ex As Exception
            AppHelpers.HandleError(StringTable.CachedText906(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True at the first Allow rule whose identity matches and whose rights include
    ''' FullControl, DeleteSubdirectoriesAndFiles or Delete. Rules come from both explicit and
    ''' inherited entries as NTAccount names. Only Allow rules are tested, so Deny rules never
    ''' change the result. Failing to read the ACL is reported and gives False.
    ''' </summary>
    Private Function HasDeleteAccess(DirectorySearch As Boolean, Target As String) As Boolean
        Dim objACL As Object

        If DirectorySearch = True Then
            Try
                Dim dirAC As DirectorySecurity = Directory.GetAccessControl(Target)
                objACL = dirAC.GetAccessRules(True, True, GetType(NTAccount))
            Catch ex As Exception
                AppHelpers.HandleError(StringTable.CachedText907(), ex.Message)
                Return False
            End Try
        Else
            Try
                Dim fileAC As FileSecurity = File.GetAccessControl(Target)
                objACL = fileAC.GetAccessRules(True, True, GetType(NTAccount))
            Catch ex As Exception
                AppHelpers.HandleError(StringTable.CachedText908(), ex.Message)
                Return False
            End Try
        End If

        ' Compare them.
        For Each ACLAccessRule As FileSystemAccessRule In objACL
            ' First match: only when AppHelpers.FullAdminRights is set, and the identity text only
            ' has to contain CachedText909.
            If AppHelpers.FullAdminRights AndAlso (ACLAccessRule.IdentityReference.ToString.Contains(StringTable.CachedText909()) And ACLAccessRule.AccessControlType = AccessControlType.Allow) AndAlso (ACLAccessRule.FileSystemRights.HasFlag(FileSystemRights.FullControl) Or ACLAccessRule.FileSystemRights.HasFlag(FileSystemRights.DeleteSubdirectoriesAndFiles) Or ACLAccessRule.FileSystemRights.HasFlag(FileSystemRights.Delete)) Then
                Return True
            End If
            ' Second match: a substring test on CachedText910, made whatever the admin state.
            If ACLAccessRule.IdentityReference.ToString.Contains(StringTable.CachedText910()) And ACLAccessRule.AccessControlType = AccessControlType.Allow AndAlso (ACLAccessRule.FileSystemRights.HasFlag(FileSystemRights.FullControl) Or ACLAccessRule.FileSystemRights.HasFlag(FileSystemRights.DeleteSubdirectoriesAndFiles) Or ACLAccessRule.FileSystemRights.HasFlag(FileSystemRights.Delete)) Then
                Return True
            End If
            ' Compares the whole identity name with _userAccount, ignoring case, not a substring
            ' as the two checks above do.
            If UCase(ACLAccessRule.IdentityReference.ToString) = UCase(_userAccount) And ACLAccessRule.AccessControlType = AccessControlType.Allow AndAlso (ACLAccessRule.FileSystemRights.HasFlag(FileSystemRights.FullControl) Or ACLAccessRule.FileSystemRights.HasFlag(FileSystemRights.DeleteSubdirectoriesAndFiles) Or ACLAccessRule.FileSystemRights.HasFlag(FileSystemRights.Delete)) Then
                Return True
            End If
        Next

        ' An empty rule set, or one with no matching rule, gives False.
        Return False
    End Function


    ''' <summary>
    ''' Applies a security object holding one Allow FullControl rule for _userAccount. On
    ''' directories the rule is inherited by files and subfolders. A missing entry returns without
    ''' change, and any failure falls back to DirectCleanup.
    ''' </summary>
    Private Sub GrantFullControl(DirectorySearch As Boolean, Target As String, Entry As String)
        Try
            If DirectorySearch = True Then
                ' Only Entry receives the rule. Target is used only when the fallback
                ' DirectCleanup runs.
                If AppHelpers.DirExists(Entry) = False Then Return
                Dim dirInfo As New DirectoryInfo(Entry)
                Dim dirAC As New DirectorySecurity
                dirAC.AddAccessRule(New FileSystemAccessRule(_userAccount, FileSystemRights.FullControl, InheritanceFlags.ObjectInherit Or InheritanceFlags.ContainerInherit, PropagationFlags.None, AccessControlType.Allow))
                dirInfo.SetAccessControl(dirAC)
            Else
                If AppHelpers.FileExists(Entry) = False Then Return
                Dim fileInfo As New FileInfo(Entry)
                Dim fileAC As New FileSecurity
                fileAC.AddAccessRule(New FileSystemAccessRule(_userAccount, FileSystemRights.FullControl, AccessControlType.Allow))
                fileInfo.SetAccessControl(fileAC)
            End If
        Catch ex As Exception
            AppHelpers.HandleError(StringTable.CachedText911(), ex.Message)
            DirectCleanup(Entry, Target)
        End Try
    End Sub


    ''' <summary>
    ''' Reads a property named by CachedString626 from the checkbox stored under AppEntry, passing
    ''' CachedString589 as its argument. The third element of the result is a comma-separated list
    ''' of process names. The count is the total of all running instances: "a,b" with two copies of
    ''' a and one of b gives 3. Names are used exactly as split, so a space after a comma becomes
    ''' part of the name. A missing key, a result that is too short, or any other failure is
    ''' reported and gives 0.
    ''' </summary>
    Private Function CountRunningProcesses(AppEntry As String) As Integer
        Dim Processes() As String
        Dim FileProcessLine As String
        Dim RunningCount As Integer
        Dim FileProcessName As String
        Dim ProcessActive As Process

        Try
            Processes = {}
            'determine running processes
            FileProcessLine = CallByName(_checkBoxesByName(AppEntry), StringTable.CachedString626(), CallType.Get, StringTable.CachedString589())(2)
            Processes = FileProcessLine.Split(","c)

            RunningCount = 0
            For Each FileProcessName In Processes
                For Each ProcessActive In System.Diagnostics.Process.GetProcessesByName(FileProcessName)
                    RunningCount = RunningCount + 1
                Next
            Next
            CountRunningProcesses = RunningCount
        Catch ex As Exception
            AppHelpers.HandleError(StringTable.CachedText912(), ex.Message)
            Return 0
        End Try
    End Function

    Private Function TryCloseProcesses(AppEntry As String) As Boolean
        Dim Processes() As String
        Dim FileProcessLine As String
        Dim FileProcessName As String
        Dim ProcessActive As Process
        Dim frmBgBox As Windows.Forms.Form
        Dim lblBgBox As Windows.Forms.Label
        Dim RunningProcessesDetected As Boolean
        Dim MsgBoxResult As MsgBoxResult
        Dim item As String
        Dim i As Integer


        Processes = {}
        ' Unlike CountRunningProcesses, this lookup has no Try, so a missing entry or a short
        ' result throws to the caller.
        FileProcessLine = CallByName(_checkBoxesByName(AppEntry), StringTable.CachedString626(), CallType.Get, StringTable.CachedString589())(2)
        Processes = FileProcessLine.Split(","c)

        ' Before loading finishes, ResultItems holds entries the user declined to close. A
        ' declined entry returns False at once without asking again.
        If _isLoaded = False Then
            For Each item In ResultItems
                If item = AppEntry Then Return False
            Next

            MsgBoxResult = MsgBox(AppHelpers.Display(StringTable.CachedText913()) + StringTable.CachedString586() + AppEntry, MsgBoxStyle.YesNo + MsgBoxStyle.Information, AppInfo.ScriptName)

            If MsgBoxResult = MsgBoxResult.No Then
                ' Appending the refusal here suppresses the prompt for this entry on later calls
                ' while _isLoaded stays False.
                Array.Resize(ResultItems, ResultItems.Length + 1)
                ResultItems(ResultItems.Length - 1) = AppEntry
                Return False
            End If
        End If

        ' A top-most, borderless-control notice window stays up during the blocking close attempts
        ' below. It is disposed after the final check.
        frmBgBox = New System.Windows.Forms.Form
        frmBgBox.Left = 100
        frmBgBox.Top = 100
        frmBgBox.Width = 400
        frmBgBox.Height = 120
        frmBgBox.ShowInTaskbar = False
        frmBgBox.ControlBox = False
        frmBgBox.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        frmBgBox.StartPosition = Windows.Forms.FormStartPosition.CenterScreen
        frmBgBox.BackColor = Color.LightYellow
        frmBgBox.Visible = True
        frmBgBox.TopMost = True
        frmBgBox.Show()


        lblBgBox = New System.Windows.Forms.Label
        lblBgBox.ForeColor = Color.Black
        lblBgBox.BackColor = frmBgBox.BackColor
        lblBgBox.Font = New Font(StringTable.Literal69(), 12, FontStyle.Regular)
        lblBgBox.Text = StringTable.CachedText914() + AppEntry + StringTable.CachedText915()
        lblBgBox.Top = 50
        lblBgBox.Left = 50
        lblBgBox.AutoSize = True
        lblBgBox.Visible = True
        frmBgBox.Controls.Add(lblBgBox)

        ' Lets the notice paint before the loop blocks the UI thread with waits and sleeps.
        Application.DoEvents()

        For Each FileProcessName In Processes
            ' Three escalating passes per name. Pass 1 asks only processes that have a main window
            ' title to close. Pass 2 asks every remaining process. Pass 3 kills whatever is left.
            For i = 1 To 3
                ' Processes are looked up again on each pass, so ones that exited earlier are
                ' skipped. Worst case, one stubborn process costs about 2.1 + 2 + 1.5 seconds of
                ' waiting, roughly 5.6 seconds.
                For Each ProcessActive In System.Diagnostics.Process.GetProcessesByName(FileProcessName)
                    Try
                        If i = 1 And ProcessActive.MainWindowTitle.Length > 0 Then
                            ProcessActive.CloseMainWindow()
                            ProcessActive.WaitForExit(2000)
                            Thread.Sleep(100)
                            Application.DoEvents()
                        End If
                        If i = 2 Then
                            ProcessActive.CloseMainWindow()
                            ProcessActive.WaitForExit(1500)
                            Thread.Sleep(500)
                        End If
                        If i = 3 Then
                            ProcessActive.Kill()
                            ProcessActive.WaitForExit(1000)
                            Thread.Sleep(500)
                        End If
                    Catch ex As Exception
                        ' A failure on one process, for example one that already exited, is
                        ' reported and the loops go on to the next one.
                        AppHelpers.HandleError(StringTable.CachedText916(), ex.Message)
                    End Try
                    Application.DoEvents()
                Next
            Next
        Next


        ' The final scan decides the result: any survivor under any listed name gives False after
        ' a warning.
        RunningProcessesDetected = False
        Try
            For Each FileProcessName In Processes
                For Each ProcessActive In System.Diagnostics.Process.GetProcessesByName(FileProcessName)
                    RunningProcessesDetected = True
                Next
            Next
        Catch ex As Exception
            AppHelpers.HandleError(StringTable.CachedText917(), ex.Message)
        End Try

        frmBgBox.Dispose()
        frmBgBox.Close()

        If RunningProcessesDetected = True Then
            MsgBox(AppHelpers.Display(StringTable.CachedText918()) + StringTable.CachedString586() + AppEntry, MsgBoxStyle.Exclamation, AppInfo.ScriptName)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Decides whether an entry counts as selected. With no stored value, the entry's CachedText793
    ''' field decides: CachedString727 means not selected. A stored CachedString393, which
    ''' ProcessCheckedItems writes, means not selected, and any other stored value means selected.
    ''' Errors default to selected.
    ''' </summary>
    Private Function IsItemSelected(AppEntry As String) As Boolean
        Dim Status As String

        Try
            Status = AppHelpers.TextGetSetting(StringTable.CachedString740(), AppEntry, StringTable.Literal0())

            If Status.Length = 0 Then
                If EntryFields(AppEntry)(StringTable.CachedText793()) = StringTable.CachedString727() Then
                    Return False
                End If
                Return True
            End If

            If Status = StringTable.CachedString393() Then
                Return False
            End If

            Return True
        Catch ex As Exception
            AppHelpers.HandleError(StringTable.CachedText919(), ex.Message)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Splits on the first character of Separator, because CChar takes only that character, then
    ''' pads with Literal0 until at least lineItemCount items exist. For example, "a,b" with "," and
    ''' 4 gives a, b, Literal0, Literal0. Longer results are not cut. The split sits outside the
    ''' Try, so a Nothing input throws to the caller.
    ''' </summary>
    Private Function SplitAndPad(StringToConvert As String, Separator As String, lineItemCount As Integer) As String()
        Dim StringArray() As String

        StringArray = StringToConvert.Split(CChar(Separator))

        Try
            Do Until StringArray.Length >= lineItemCount
                Array.Resize(StringArray, StringArray.Length + 1)
                StringArray(StringArray.Length - 1) = StringTable.Literal0()
            Loop
        Catch ex As Exception
            AppHelpers.HandleError(StringTable.CachedText920(), ex.Message)
        End Try

        Return StringArray
    End Function

    ''' <summary>
    ''' Treats Remaining as a work queue of "|"-separated paths. Each pass takes the head entry. If
    ''' the entry has a segment containing CachedText923, the code lists the folders under the
    ''' prefix built from the earlier segments, matching that segment as the pattern, and appends
    ''' each match plus the rest of the path to the queue. A match that still holds a wildcard is
    ''' expanded on a later pass. Entries without a wildcard go into the result.
    ''' </summary>
    Private Function ExpandSearchPaths(StringToExpand As String) As String()
        Dim WildcardResult(), Sub1() As String
        Dim Remaining, item2, PathPrefix, RemainingPath, FoundDir, ExpandedDir As String
        Dim WildcardDirs() As String


        WildcardResult = {}
        ' Environment variables are expanded first. The two document and desktop replacements that
        ' follow swallow any error silently.
        StringToExpand = Environment.ExpandEnvironmentVariables(StringToExpand)
        Try
            If StringToExpand.Contains(StringTable.CachedText921()) = True Then
                StringToExpand = StringToExpand.Replace(StringTable.CachedText921(), AppFileSystemHost.FileSystem.SpecialDirectories.MyDocuments)
            End If
            If StringToExpand.Contains(StringTable.CachedText922()) = True Then
                StringToExpand = StringToExpand.Replace(StringTable.CachedText922(), AppFileSystemHost.FileSystem.SpecialDirectories.Desktop)
            End If
        Catch ex As Exception
        End Try


        ' An entry containing Literal217 may become several CachedString589-joined variants, each
        ' of which then runs through the queue.
        If StringToExpand.Contains(StringTable.Literal217()) Then
            StringToExpand = ResolveSpecialPaths(StringToExpand)
        End If


        Remaining = StringToExpand
        ' The loop stops once one character or fewer remains, so a lone trailing character is
        ' never treated as a path.
        Do While Remaining.Length > 1
            Sub1 = Remaining.Split("|"c)
            PathPrefix = StringTable.Literal0()
            For Each item2 In Sub1(0).Split("\"c)
                If item2.Contains(StringTable.CachedText923()) = True Then
                    ' For segments X, Y, W, Z with W holding the wildcard and a one-character
                    ' joiner, the start index is prefix length + W length + 1. The tail therefore
                    ' begins at the separator before Z, and each found folder gets that tail
                    ' appended.
                    RemainingPath = Sub1(0).Substring(PathPrefix.Length + item2.Length + 1)
                    WildcardDirs = {}
                    ' When DirExists reports the prefix missing, nothing is appended, so the
                    ' wildcard entry yields no result.
                    If AppHelpers.DirExists(PathPrefix) = True Then
                        Try
                            For Each FoundDir In AppFileSystemHost.FileSystem.GetDirectories(PathPrefix, FileIO.SearchOption.SearchTopLevelOnly, item2)
                                Array.Resize(WildcardDirs, WildcardDirs.Length + 1)
                                WildcardDirs(WildcardDirs.Length - 1) = FoundDir
                            Next
                        Catch ex As Exception
                            AppHelpers.HandleError(StringTable.CachedText924(), ex.Message)
                        End Try
                    End If

                    For Each ExpandedDir In WildcardDirs
                        ExpandedDir += RemainingPath
                        Remaining = Remaining + StringTable.CachedString589() + ExpandedDir
                    Next
                    ' Only the first wildcard segment is expanded here. Later ones are handled
                    ' when the appended entries reach the head of the queue.
                    Exit For
                End If
                If item2.Contains(StringTable.CachedText923()) = False Then
                    If PathPrefix.Length = 0 Then
                        PathPrefix = item2
                    Else
                        PathPrefix = PathPrefix + StringTable.CachedText848() + item2
                    End If
                End If
            Next

            If Sub1(0).Contains(StringTable.CachedText923()) = False Then
                Array.Resize(WildcardResult, WildcardResult.Length + 1)
                WildcardResult(WildcardResult.Length - 1) = Sub1(0)
            End If
            ' Removes the head entry and then one separator character, so the next pass starts at
            ' the following entry.
            Remaining = Remaining.Remove(0, Sub1(0).Length)

            If Remaining.StartsWith(StringTable.CachedString589()) = True Then
                Remaining = Remaining.Remove(0, 1)
            End If
        Loop

        Return WildcardResult
    End Function

    ''' <summary>
    ''' Builds one variant per recognised token, joined by CachedString589. Each variant replaces
    ''' its token in the original value, not in earlier variants. If no variant survives, the value
    ''' comes back unchanged.
    ''' </summary>
    Private Function ResolveSpecialPaths(value As String) As String
        Dim Variants, Result As String

        Variants = StringTable.Literal0()
        Result = StringTable.Literal0()

        If value.Contains(StringTable.CachedText925()) = True Then
            Result = value.Replace(StringTable.CachedText925(), System.Environment.ExpandEnvironmentVariables(StringTable.CachedText926()))
            ' The variant is kept only when the replaced text no longer holds the token or
            ' CachedString557. The empty Then branch drops it otherwise.
            If Result.Contains(StringTable.CachedText925()) = True Or Result.Contains(StringTable.CachedString557()) = True Then
            Else
                Variants = Result + StringTable.CachedString589()
            End If
        End If

        If value.Contains(StringTable.CachedText927()) = True Then
            Result = value.Replace(StringTable.CachedText927(), System.Environment.ExpandEnvironmentVariables(StringTable.CachedText928()))
            If Result.Contains(StringTable.CachedText927()) = True Or Result.Contains(StringTable.CachedString558()) = True Then
            Else
                Variants = Variants + Result + StringTable.CachedString589()
            End If
        End If

        If value.Contains(StringTable.CachedText929()) = True Then
            Dim sdtu, sdg As String
            sdtu = System.Environment.ExpandEnvironmentVariables(StringTable.CachedText930())
            sdg = System.Environment.ExpandEnvironmentVariables(StringTable.CachedText931())
            ' An expansion still holding Literal217 is discarded. An equal second path is dropped
            ' so the same folder is not listed twice.
            If sdtu.Contains(StringTable.Literal217()) = True Then sdtu = StringTable.Literal0()
            If sdg.Contains(StringTable.Literal217()) = True Then sdg = StringTable.Literal0()
            If sdtu.Length > 0 And sdg.Length > 0 And sdtu = sdg Then sdg = StringTable.Literal0()

            If sdtu.Length > 0 Then Variants = Variants + value.Replace(StringTable.CachedText929(), sdtu) + StringTable.CachedString589()
            If sdg.Length > 0 Then Variants = Variants + value.Replace(StringTable.CachedText929(), sdg) + StringTable.CachedString589()
        End If

        If Variants.Length > 0 Then
            ' Trims the trailing separator. Two surviving variants P1 and P2 give P1, the
            ' separator, then P2.
            Return Variants.Remove(Variants.Length - 1)
        End If
        Return value
    End Function

    ''' <summary>
    ''' Estimated sizes follow _useDecimalUnits and all others follow _isBusy. True gives
    ''' FormatByteSize text and False gives FormatNumber text.
    ''' </summary>
    Private Function FormatSize(PossibleEstimation As Boolean, Value As Long) As String
        If PossibleEstimation = True Then
            If _useDecimalUnits = True Then
                Return FormatByteSize(Value)
            End If
            Return FormatNumber(Value)
        End If

        If _isBusy = True Then
            Return FormatByteSize(Value)
        End If
        Return FormatNumber(Value)
    End Function

    ''' <summary>
    ''' Only positive values go through the CachedText932 format. The code strips up to three
    ''' leading spaces, then every leading CachedString460 character. Zero and negatives use plain
    ''' ToString, and a format error falls back to ToString after being reported.
    ''' </summary>
    Private Function FormatNumber(Value As Long) As String
        Dim Formatted As String

        If Value > 0 Then
            Try
                Formatted = String.Format(StringTable.CachedText932(), Value)

                If Asc(Formatted.Substring(0, 1)) = 32 Then Formatted = Formatted.Substring(1)
                If Asc(Formatted.Substring(0, 1)) = 32 Then Formatted = Formatted.Substring(1)
                If Asc(Formatted.Substring(0, 1)) = 32 Then Formatted = Formatted.Substring(1)

                Do While Formatted.StartsWith(StringTable.CachedString460())
                    Formatted = Formatted.Substring(1, Len(Formatted) - 1)
                Loop

                Return Formatted
            Catch ex As Exception
                AppHelpers.HandleError(StringTable.CachedText933(), ex.Message)
                Return Value.ToString
            End Try
        End If

        Return Value.ToString
    End Function

    ''' <summary>
    ''' UseThousands is set to False just above, so the 1024-based branch runs.
    ''' </summary>
    Private Function FormatByteSize(Value As Long) As String
        Dim Formatted, PrefixString As String
        Dim UseThousands As Boolean

        PrefixString = StringTable.CachedText934()
        UseThousands = False

        If UseThousands = True Then
            If Value = 0 Or Value = 1 Then PrefixString = StringTable.CachedText935()
            If Value >= 2 And Value < 1000 Then PrefixString = StringTable.CachedText935()
            If Value >= 1000 And Value < 1000000 Then PrefixString = StringTable.CachedText936()
            If Value >= 1000000 And Value < 1000000000 Then PrefixString = StringTable.CachedText937()
            If Value >= 1000000000 And Value < 1000000000000 Then PrefixString = StringTable.CachedText938()
            If Value >= 1000000000000 Then PrefixString = StringTable.CachedText939()

            If Value >= 1000 And Value < 1000000 Then Value = Int(Value / 1000)
            If Value >= 1000000 And Value < 1000000000 Then Value = Int(Value / 1000000)
            If Value >= 1000000000 And Value < 1000000000000 Then Value = Int(Value / 1000000000)
            If Value >= 1000000000000 Then Value = Int(Value / 1000000000000)
        Else
            ' The unit is chosen from the original value before any division. Every value from 0
            ' to 1023 gets CachedText935, and a negative value keeps CachedText934.
            If Value = 0 Or Value = 1 Then PrefixString = StringTable.CachedText935()
            If Value >= 2 And Value < 1024 Then PrefixString = StringTable.CachedText935()
            If Value >= 1024 And Value < 1048576 Then PrefixString = StringTable.CachedText936()
            If Value >= 1048576 And Value < 1073741824 Then PrefixString = StringTable.CachedText937()
            If Value >= 1073741824 And Value < 1099511627776 Then PrefixString = StringTable.CachedText938()
            If Value >= 1099511627776 Then PrefixString = StringTable.CachedText939()

            ' Only one division fires, because the ranges are ascending and each result is below
            ' 1024. For example, 5,000,000 falls in the 1,048,576 range, so the unit is
            ' CachedText937 and Int(5000000 / 1048576) gives 4.
            If Value >= 1024 And Value < 1048576 Then Value = Int(Value / 1024)
            If Value >= 1048576 And Value < 1073741824 Then Value = Int(Value / 1048576)
            If Value >= 1073741824 And Value < 1099511627776 Then Value = Int(Value / 1073741824)
            If Value >= 1099511627776 Then Value = Int(Value / 1099511627776)
        End If


        ' After division the value is 0 only when the original was 0 or negative, and those skip
        ' the number formatting.
        If Value > 0 Then
            Try
                Formatted = String.Format(StringTable.CachedText932(), Value)

                If Asc(Formatted.Substring(0, 1)) = 32 Then Formatted = Formatted.Substring(1)
                If Asc(Formatted.Substring(0, 1)) = 32 Then Formatted = Formatted.Substring(1)
                If Asc(Formatted.Substring(0, 1)) = 32 Then Formatted = Formatted.Substring(1)

                Do While Formatted.StartsWith(StringTable.CachedString460())
                    Formatted = Formatted.Substring(1, Len(Formatted) - 1)
                Loop

                Return Formatted + StringTable.CachedString460() + PrefixString
            Catch ex As Exception
                AppHelpers.HandleError(StringTable.CachedText940(), ex.Message)
                Return CStr(Value) + StringTable.CachedString460() + PrefixString
            End Try
        End If

        Return CStr(Value) + StringTable.CachedString460() + PrefixString
    End Function

    ''' <summary>
    ''' Shows or hides the picture box named Key + CachedText842 + DetailLevel inside
    ''' NavigationPanel, using the cache for that detail level to skip work.
    ''' </summary>
    Private Sub SetPictureVisible(bit As Boolean, DetailLevel As String, Key As String)
        Dim PBox As PictureBox
        Dim BoolCurrentlyVisible As Boolean

        BoolCurrentlyVisible = False
        If DetailLevel = StringTable.CachedText941() Then
            ' A key missing from the Hashtable yields Nothing, which CBool turns into False.
            ' Hiding an unseen key therefore returns early without touching any control.
            BoolCurrentlyVisible = CBool(_pathCache(Key))
        Else
            BoolCurrentlyVisible = CBool(_errorCache(Key))
        End If

        If BoolCurrentlyVisible = bit Then
            Return
        End If


        Try
            ' A missing control makes the Visible assignment throw. The error is reported and the
            ' cache stays unchanged, so cache and control never disagree.
            PBox = NavigationPanel.Controls(Key + StringTable.CachedText842() + DetailLevel)
            PBox.Visible = bit

            If DetailLevel = StringTable.CachedText941() Then
                _pathCache(Key) = bit
                Return
            End If
            _errorCache(Key) = bit
        Catch ex As Exception
            AppHelpers.HandleError(StringTable.CachedText942(), ex.Message)
        End Try
    End Sub

End Class
End Namespace
