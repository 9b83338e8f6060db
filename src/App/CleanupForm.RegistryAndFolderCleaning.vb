' Scans registry keys, folders, file patterns and SQLite tables described by cleaning entries,
' reporting each item with a size and removing it when deleteMode is set. Folder-based entries are
' split into a path spec, a semicolon-separated pattern list and an options or table field; the
' path spec is expanded to folders that feed CleanFolder with CleanFiles, CleanSqliteDatabase or
' CleanSingleFile. Registry keys recurse through CleanRegistryKey, which handles values via
' CleanRegistryValues before descending. All findings go through RecordSizeAndRefresh, and a
' failed delete passes the earlier size negated to offset it.
Imports System.Data.SQLite
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports App.Resources

Namespace App
Partial Public Class CleanupForm
    Inherits Form

    ''' <summary>
    ''' When True, CleanFiles removes files through ShredFile instead of Kill and falls back to
    ''' ScheduleDelete if ShredFile returns error text.
    ''' </summary>
    Private _hasWarning As Boolean
    ''' <summary>
    ''' When True, CleanDirectoryTargets adds each line of the set's file under _basePath to the
    ''' exclusion list.
    ''' </summary>
    Private _isReady As Boolean
    ''' <summary>
    ''' When True, CleanFiles reports a zero-length file with size 1 instead of 0.
    ''' </summary>
    Private _confirmOnExit As Boolean
    ''' <summary>
    ''' When True, an empty key or folder marked for removal is reported with its path length as
    ''' size, and that amount is taken back if the delete fails.
    ''' </summary>
    Private _keepSelection As Boolean

    ''' <summary>
    ''' Imported from uxtheme with Unicode strings; the HRESULT comes back as an Integer.
    ''' </summary>
    <DllImport("uxtheme.dll", EntryPoint:="SetWindowTheme", ExactSpelling:=True, CharSet:=CharSet.Unicode)>
    Private Shared Function SetWindowTheme(ByVal hWnd As IntPtr, ByVal subAppName As String, ByVal subIdList As String) As Integer
    End Function
    ''' <summary>
    ''' ANSI entry point of the shell's recycle bin query, filling a RecycleBinInfo structure passed
    ''' by reference.
    ''' </summary>
    Public Declare Ansi Function SHQueryRecycleBinA Lib "shell32" _
        Alias "SHQueryRecycleBinA" _
        (ByVal sRootPath As String, ByRef info As RecycleBinInfo) As Integer
    ''' <summary>
    ''' Overload of the same ANSI entry point that fills a RecycleBinStatus instead, chosen by the
    ''' type of the second argument.
    ''' </summary>
    Public Declare Ansi Function SHQueryRecycleBinA Lib "shell32" _
          Alias "SHQueryRecycleBinA" _
      (ByVal sRootPath As String, ByRef status As RecycleBinStatus) As Integer
    ''' <summary>
    ''' ANSI recycle bin emptying call; the owner window and flags are passed straight through.
    ''' </summary>
    Public Declare Ansi Function SHEmptyRecycleBinA Lib "shell32" _
      Alias "SHEmptyRecycleBinA" _
    (ByVal hWnd As IntPtr, ByVal sRootPath As String, ByVal flags As Integer) As Integer
    ''' <summary>
    ''' Win32 call that returns nonzero on success for an open file handle.
    ''' </summary>
    Private Declare Function FlushFileBuffers Lib "kernel32" (ByVal hFile As IntPtr) As Integer

    ''' <summary>
    ''' Reports and optionally deletes the values of one key, then, when recursive, descends into
    ''' each subkey not excluded and finally deletes the key if it ended up empty. isRoot is True
    ''' only on the caller's first call and recursive calls pass False, so includeRoot decides
    ''' whether the starting key itself may be removed. includeFilters apply to values only, never
    ''' to subkey names, but any filter at all disables the empty-key report.
    ''' </summary>
    Private Sub CleanRegistryKey(ByVal deleteMode As Boolean, ByVal setName As String, ByVal location As RegistryLocation,
                  ByVal includeFilters() As String, ByVal options As String, ByVal excludeFilters() As String,
                  ByVal recursive As Boolean, ByVal isRoot As Boolean, ByVal includeRoot As Boolean, ByVal removeEmpty As Boolean)
        ' Each recursive call checks IsBusy, so once it turns true the walk stops at the next key
        ' rather than finishing the tree.
        If IsBusy Then Return

        ' Values are handled before subkeys, so they are reported even when recursive is False.
        CleanRegistryValues(deleteMode, setName, location, includeFilters, options, excludeFilters)

        If recursive Then
            ' Size charged for an empty key is its printed path length: a root name of 17
            ' characters and a subkey of 10 give 17 + 1 + 10 = 28.
            Dim entrySize As Long = location.Root.ToString.Length + 1 + location.SubKey.ToString.Length
            Dim key As RegistryKey
            key = Nothing
            Try
                ' Opened writable only in deleteMode; a plain scan opens the key read-only. A
                ' missing or inaccessible key ends the call silently.
                key = location.Root.OpenSubKey(location.SubKey, deleteMode)
            Catch ex As Exception
                Return
            End Try
            If key Is Nothing Then
                Return
            End If

            ' An empty-key candidate is reported before its children are visited: it must not be
            ' the starting key unless includeRoot is set, removeEmpty must be on, and no include
            ' or exclude filter may be present.
            If ((isRoot = False Or (isRoot And includeRoot)) And removeEmpty) And (excludeFilters.Count = 0 And includeFilters.Count = 0) Then
                ' With _keepSelection the path length is counted as the item's size; otherwise the
                ' line is reported with size 0.
                If _keepSelection Then
                    RecordSizeAndRefresh(setName, False, entrySize, location.Root.ToString + StringTable.CachedText848() + location.SubKey.ToString + StringTable.CachedString604(), StringTable.Literal0())
                Else
                    RecordSizeAndRefresh(setName, False, 0, location.Root.ToString + StringTable.CachedText848() + location.SubKey.ToString + StringTable.CachedString604(), StringTable.Literal0())
                End If
            End If

            ' An exception while listing or walking subkeys ends the loop for the remaining
            ' siblings, but the empty-key check below still runs.
            Try
                ' Exclusion is a case-sensitive substring test on the subkey name alone; one match
                ' skips the subkey and its whole subtree.
                For Each subKeyName As String In key.GetSubKeyNames
                    Dim included As Boolean = True
                    For Each exclude As String In excludeFilters
                        If subKeyName.Contains(exclude) Then
                            included = False
                        End If
                    Next
                    If included = True Then
                        Dim child As New RegistryLocation
                        child.Root = location.Root
                        ' The child path appends the separator from CachedText848 and the subkey
                        ' name to the parent's path under the same root.
                        child.SubKey = location.SubKey & StringTable.CachedText848() & subKeyName
                        CleanRegistryKey(deleteMode, setName, child, includeFilters, options, excludeFilters, recursive, False, includeRoot, removeEmpty)
                    End If
                Next
            Catch ex As Exception
            End Try

            ' Deletion is tried only after all children were processed, so a key whose subkeys and
            ' values were all removed by the recursion can itself be removed in the same pass.
            If deleteMode = True And removeEmpty = True Then
                If ((isRoot = False) Or (isRoot And includeRoot)) Then
                    ' Emptiness is read from the still-open handle; any remaining value or subkey,
                    ' excluded ones included, keeps the key.
                    If key.GetValueNames.Count = 0 And key.GetSubKeyNames.Count = 0 Then
                        Try
                            location.Root.DeleteSubKey(location.SubKey)
                            RecordSizeAndRefresh(setName, False, 0, StringTable.CachedText1003() & location.Root.ToString & StringTable.CachedText848() & location.SubKey & StringTable.CachedString604(), StringTable.Literal0())
                        Catch ex As Exception
                            ' The negative amount mirrors the report near the top of this call,
                            ' which charged entrySize only under the same _keepSelection and
                            ' no-filter condition.
                            If _keepSelection And excludeFilters.Count = 0 And includeFilters.Count = 0 Then
                                RecordSizeAndRefresh(setName, False, entrySize * -1, StringTable.Literal0(), StringTable.CachedText1004() & location.Root.ToString & StringTable.CachedText848() & location.SubKey & StringTable.CachedText1005() & ex.Message & StringTable.CachedString604())
                            Else
                                RecordSizeAndRefresh(setName, False, 0, StringTable.Literal0(), StringTable.CachedText1004() & location.Root.ToString & StringTable.CachedText848() & location.SubKey & StringTable.CachedText1005() & ex.Message & StringTable.CachedString604())
                            End If
                        End Try
                    End If
                End If
            End If
            ' Closed only in the recursive branch, where this method opened the key.
            key.Close()
        End If
    End Sub

    ''' <summary>
    ''' Reports every value of one key that passes the filters with an estimated size and a text
    ''' rendering, then deletes it in deleteMode. A value is skipped if its name contains any
    ''' exclude filter; when include filters exist, its name must also contain at least one of them.
    ''' </summary>
    Private Sub CleanRegistryValues(ByVal deleteMode As Boolean, ByVal setName As String, ByVal location As RegistryLocation, ByVal includeFilters() As String,
                  ByVal options As String, ByVal excludeFilters() As String)
        Dim key As RegistryKey = Nothing
        Try
            key = location.Root.OpenSubKey(location.SubKey, deleteMode)
        Catch ex As Exception
            Return
        End Try
        If key Is Nothing Then Return

        For Each valueName As String In key.GetValueNames
            Dim included As Boolean = True
            For Each exclude As String In excludeFilters
                If valueName.Contains(exclude) Then
                    included = False
                End If
            Next
            If included Then
                ' An empty includeFilters array lets every non-excluded value through.
                If includeFilters.Count > 0 Then
                    Dim matched As Boolean = False
                    For Each filter As String In includeFilters
                        If valueName.Contains(filter) Then
                            matched = True
                        End If
                    Next
                    If matched = False Then Continue For
                End If
                ' Size estimate: characters for string kinds, two per byte for binary, 4 for
                ' DWord, 8 for QWord, text length for other kinds, plus the name length. A String
                ' value "abc" named "Name" gives 3 + 4 = 7; a 10-byte binary named "Bin" gives 20
                ' + 3 = 23.
                Dim size As Long = 0
                Dim valueText As String = StringTable.Literal0()
                Try
                    Dim kind As RegistryValueKind = key.GetValueKind(valueName)
                    If kind = RegistryValueKind.ExpandString Or kind = RegistryValueKind.String Then
                        valueText = CStr(key.GetValue(valueName))
                        size += Len(valueText)
                    End If
                    If kind = RegistryValueKind.MultiString Then
                        ' Multi-string parts are concatenated without a separator for display, and
                        ' their lengths are summed.
                        Dim parts() As String = key.GetValue(valueName)
                        For Each part As String In parts
                            size += Len(part)
                            valueText &= part
                        Next
                    End If
                    If kind = RegistryValueKind.Binary Then
                        Dim bytes() As Byte = key.GetValue(valueName)
                        size += bytes.Length * 2
                        If Not bytes Is Nothing Then
                            ' Binary data over 2000 bytes is shown as the fixed text from
                            ' CachedText1006 instead of hex, while its size is still counted in
                            ' full.
                            If bytes.Count > 2000 Then
                                valueText = StringTable.CachedText1006()
                            Else
                                For i As Integer = 0 To bytes.Count - 1
                                    ' Each byte becomes two uppercase hex digits, zero-padded,
                                    ' followed by the separator from CachedString460.
                                    valueText &= Hex(bytes(i)).PadLeft(2, "0"c) & StringTable.CachedString460()
                                Next
                            End If
                        End If
                    End If
                    If kind = RegistryValueKind.DWord Then
                        size += 4
                        valueText = key.GetValue(valueName).ToString
                    End If
                    If kind = RegistryValueKind.QWord Then
                        size += 8
                        valueText = key.GetValue(valueName).ToString
                    End If
                    If kind = RegistryValueKind.Unknown Or kind = RegistryValueKind.None Then
                        Dim text = key.GetValue(valueName).ToString
                        size += text.Length
                        valueText = text
                    End If
                    ' Name length is added only when reading the value succeeded; if the read
                    ' throws, whatever size was accumulated so far is used below.
                    size += valueName.Length
                Catch ex As Exception
                    RecordSizeAndRefresh(setName, False, 0, StringTable.Literal0(), StringTable.CachedText1007() & location.Root.ToString & StringTable.CachedText848() & location.SubKey & StringTable.CachedText848() & valueName & StringTable.CachedText1005() & ex.Message & StringTable.CachedString604())
                End Try
                ' The value is reported even after a read error, with size and text as far as they
                ' were computed.
                RecordSizeAndRefresh(setName, False, size, location.Root.ToString & StringTable.CachedText848() & location.SubKey & StringTable.CachedText848() & valueName & StringTable.CachedText1008() & valueText & StringTable.CachedString604(), StringTable.Literal0())
                If deleteMode Then
                    Try
                        ' DeleteValue is called with throwOnMissing False, so a value that
                        ' vanished meanwhile counts as deleted.
                        key.DeleteValue(valueName, False)
                        RecordSizeAndRefresh(setName, False, 0, StringTable.CachedText1003() & location.Root.ToString & StringTable.CachedText848() & location.SubKey & StringTable.CachedText848() & valueName & StringTable.CachedString604(), StringTable.Literal0())
                    Catch ex As Exception
                        ' A failed delete passes the size negated to offset the amount reported
                        ' above.
                        RecordSizeAndRefresh(setName, False, size * -1, StringTable.Literal0(), StringTable.CachedText1009() & location.Root.ToString & StringTable.CachedText848() & location.SubKey & StringTable.CachedText848() & valueName & StringTable.CachedText1005() & ex.Message & StringTable.CachedString604())
                    End Try
                End If
            End If
        Next
        key.Close()
    End Sub

    ''' <summary>
    ''' Parses a folder entry and runs CleanFolder for every expanded folder and every pattern.
    ''' Field 1 is the path spec, field 2 a semicolon-separated pattern list and field 3 the options
    ''' text, whose CachedText755 and CachedText757 substrings switch on recursion and root removal.
    ''' </summary>
    Private Sub CleanDirectoryTargets(ByVal deleteMode As Boolean, ByVal setName As String, ByVal entry As String, ByVal excludeFilters() As String)
        Dim includeRoot As Boolean
        Dim recursive As Boolean
        Dim options As String
        Dim patterns() As String
        Dim folders() As String

        ' SplitAndPad is asked for four fields because indexes 1 to 3 are read below.
        Dim fields() As String = SplitAndPad(entry, StringTable.CachedString589(), 4)
        Dim pathSpec As String = fields(1)
        patterns = New String() {}
        ' An empty pattern field leaves patterns empty, so no folder is cleaned at all.
        If fields(2).Length > 0 Then patterns = fields(2).Split(";"c)
        options = fields(3)
        recursive = False
        includeRoot = False
        If options.Contains(StringTable.CachedText755()) Then recursive = True
        If options.Contains(StringTable.CachedText757()) Then includeRoot = True

        If _isReady Then
            If AppHelpers.FileExists(_basePath & StringTable.CachedText848() & setName & StringTable.CachedString575()) Then
                For Each line As String In IO.File.ReadAllLines(_basePath & StringTable.CachedText848() & setName & StringTable.CachedString575())
                    ' ReDim Preserve grows the array by one per added filter. Because
                    ' excludeFilters is ByVal, the new array is local and the caller's array keeps
                    ' its original contents.
                    ReDim Preserve excludeFilters(excludeFilters.Length)
                    excludeFilters(excludeFilters.Length - 1) = line
                Next
            End If
        End If

        ' Every entry in _extraFolders is also added as a substring exclusion, for every set.
        If _extraFolders.Count > 0 Then
            For Each extraFolder As String In _extraFolders
                ReDim Preserve excludeFilters(excludeFilters.Length)
                excludeFilters(excludeFilters.Length - 1) = extraFolder
            Next
        End If

        folders = ExpandSearchPaths(pathSpec)
        For Each folder As String In folders
            If AppHelpers.DirectoryExists(folder) Then
                ' With the CachedText1010 option, an administrator process grants full control
                ' over a folder it lacks delete access to before cleaning it.
                If options.Contains(StringTable.CachedText1010()) Then
                    If AppHelpers.IsAdmin And HasDeleteAccess(True, folder) = False Then
                        GrantFullControl(True, setName, folder)
                    End If
                End If

                For Each pattern As String In patterns
                    Dim target As New PathTarget
                    target.IsFolder = True
                    target.FolderPath = folder
                    Dim removeEmpty As Boolean = False
                    ' Empty folders are removed only for the two patterns given by CachedText923
                    ' and CachedString742; other patterns clean files alone.
                    If pattern = StringTable.CachedText923() Or pattern = StringTable.CachedString742() Then
                        removeEmpty = True
                    End If
                    ' isRoot is True here, so the expanded folder itself is removed only when
                    ' includeRoot was requested.
                    CleanFolder(deleteMode, setName, target, pattern, options, excludeFilters, recursive, True, includeRoot, removeEmpty)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Cleans matching files in one folder, then, when recursive, visits each non-excluded
    ''' subfolder with the same pattern and finally removes the folder if it became empty. As in
    ''' CleanRegistryKey, isRoot is True only on the first call, and the post-order deletion lets a
    ''' folder emptied by its children be removed in the same pass.
    ''' </summary>
    Private Sub CleanFolder(ByVal deleteMode As Boolean, ByVal setName As String, ByVal target As PathTarget, ByVal pattern As String,
                  ByVal options As String, ByVal excludeFilters() As String, ByVal recursive As Boolean, ByVal isRoot As Boolean,
                  ByVal includeRoot As Boolean, ByVal removeEmpty As Boolean)
        If IsBusy Then Return

        ' Files are processed before the recursion check, so a non-recursive call still cleans the
        ' top folder.
        CleanFiles(deleteMode, setName, target, pattern, options, excludeFilters)

        If recursive Then
            ' Starts empty; if listing fails the method returns, after the files were already
            ' handled.
            Dim subFolders(-1) As String
            Try
                subFolders = Directory.GetDirectories(target.FolderPath)
            Catch ex As Exception
                Return
            End Try
            ' Only exclusion filters matter here, and any exclusion at all prevents the
            ' empty-folder report; with _keepSelection the folder path length is charged as its
            ' size.
            If ((isRoot = False Or (isRoot And includeRoot)) And removeEmpty) And excludeFilters.Count = 0 Then
                If _keepSelection Then
                    RecordSizeAndRefresh(setName, False, target.FolderPath.Length, StringTable.CachedText1011() & target.FolderPath & StringTable.CachedString604(), StringTable.Literal0())
                Else
                    RecordSizeAndRefresh(setName, False, 0, StringTable.CachedText1011() & target.FolderPath & StringTable.CachedString604(), StringTable.Literal0())
                End If
            End If
            For Each subFolder As String In subFolders
                Dim included As Boolean = True
                For Each exclude As String In excludeFilters
                    ' Exclusion tests the full subfolder path, so a filter can match any part of
                    ' it, the parent path included.
                    If subFolder.Contains(exclude) Then
                        included = False
                    End If
                Next
                If included Then
                    Dim child As New PathTarget
                    child.IsFolder = True
                    child.FolderPath = subFolder
                    CleanFolder(deleteMode, setName, child, pattern, options, excludeFilters, recursive, False, includeRoot, removeEmpty)
                End If
            Next
            If deleteMode = True And removeEmpty = True Then
                If ((isRoot = False) Or (isRoot And includeRoot)) Then
                    Dim folderCount As Long = 0
                    Dim fileCount As Long = 0
                    Try
                        ' Counts are taken after the recursion, so subfolders deleted below no
                        ' longer count.
                        folderCount = Directory.GetDirectories(target.FolderPath, "*", SearchOption.TopDirectoryOnly).Length
                        fileCount = Directory.GetFiles(target.FolderPath, "*", SearchOption.TopDirectoryOnly).Length
                    Catch ex As Exception
                        ' A listing failure sets both counts to -1, which fails the emptiness test
                        ' and leaves the folder in place.
                        folderCount = -1
                        fileCount = -1
                    End Try
                    If folderCount = 0 And fileCount = 0 Then
                        Try
                            Dim info As New IO.DirectoryInfo(target.FolderPath)
                            ' The read-only flag is cleared first, since Delete refuses a
                            ' read-only directory.
                            info.Attributes = info.Attributes And Not IO.FileAttributes.ReadOnly
                            info.Delete()
                            RecordSizeAndRefresh(setName, False, 0, StringTable.CachedText1003() & target.FolderPath & StringTable.CachedString604(), StringTable.Literal0())
                        Catch ex As Exception
                            ' The rollback mirrors the earlier report: the path length is taken
                            ' back only if it was charged, under _keepSelection with no
                            ' exclusions.
                            If _keepSelection And excludeFilters.Count = 0 Then
                                RecordSizeAndRefresh(setName, False, target.FolderPath.Length * -1, StringTable.Literal0(), StringTable.CachedText1004() & target.FolderPath & StringTable.CachedText1005() & ex.Message & StringTable.CachedString604())
                            Else
                                RecordSizeAndRefresh(setName, False, 0, StringTable.Literal0(), StringTable.CachedText1004() & target.FolderPath & StringTable.CachedText1005() & ex.Message & StringTable.CachedString604())
                            End If
                        End Try
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reports and optionally deletes the files in the target folder that match the pattern and
    ''' contain no exclusion substring in their full path. Each file is reported with its byte
    ''' length before any delete attempt, and a failed or refused delete offsets that size and hands
    ''' the file to ScheduleDelete.
    ''' </summary>
    Private Sub CleanFiles(ByVal deleteMode As Boolean, ByVal setName As String, ByVal target As PathTarget, ByVal pattern As String,
                  ByVal options As String, ByVal excludeFilters() As String)
        Dim files(-1) As String
        Try
            ' GetFiles searches the top level only; recursion is left to CleanFolder. A listing
            ' error skips the folder silently.
            files = Directory.GetFiles(target.FolderPath, pattern)
        Catch ex As Exception
            Return
        End Try
        For Each file As String In files
            Dim included As Boolean = True
            For Each exclude As String In excludeFilters
                If file.Contains(exclude) Then
                    included = False
                End If
            Next
            If included Then
                Dim size As Long = 0
                Try
                    Dim info As New IO.FileInfo(file)
                    size = info.Length
                    ' With _confirmOnExit, an empty file counts as 1 byte, so a 0-byte file still
                    ' contributes a nonzero size.
                    If _confirmOnExit And size = 0 Then size = 1
                Catch ex As Exception
                    ' An unreadable length produces an error line, and the file is still listed
                    ' with size 0 below.
                    size = 0
                    RecordSizeAndRefresh(setName, False, 0, StringTable.Literal0(), StringTable.CachedText1012() & file & StringTable.CachedText1013() & ex.Message & StringTable.CachedString604())
                End Try
                RecordSizeAndRefresh(setName, False, size, file & StringTable.CachedText1014() & size & StringTable.CachedText1015(), StringTable.Literal0())
                If deleteMode Then
                    Try
                        ' Attributes are reset to normal first so read-only, hidden or system
                        ' flags do not block removal.
                        SetAttr(file, vbNormal)
                        If _hasWarning Then
                            ' ShredFile returns error text; an empty result means success.
                            Dim errorText = ShredFile(file)
                            If errorText.Length > 0 Then
                                RecordSizeAndRefresh(setName, False, size * -1, StringTable.Literal0(), StringTable.CachedText1016() & file & StringTable.CachedText1005() & errorText & StringTable.CachedString604())
                                ScheduleDelete(file, setName)
                            Else
                                RecordSizeAndRefresh(setName, False, 0, StringTable.CachedText1017() & file & StringTable.CachedString604(), StringTable.Literal0())
                            End If
                        Else
                            Kill(file)
                            RecordSizeAndRefresh(setName, False, 0, StringTable.CachedText1003() & file & StringTable.CachedString604(), StringTable.Literal0())
                        End If
                    Catch ex As Exception
                        ' Any exception during the reset, shred or Kill offsets the size and
                        ' queues the file through ScheduleDelete.
                        RecordSizeAndRefresh(setName, False, size * -1, StringTable.Literal0(), StringTable.CachedText1009() & ex.Message & StringTable.CachedString604())
                        ScheduleDelete(file, setName)
                    End Try
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds database files in the top level of each expanded folder and passes every non-excluded
    ''' match to CleanSqliteDatabase. Field 3 of the entry is a table name rather than an options
    ''' text, and subfolders are not searched.
    ''' </summary>
    Private Sub CleanSqliteDatabases(ByVal deleteMode As Boolean, ByVal setName As String, ByVal entry As String, ByVal excludeFilters() As String)
        Dim folders() As String
        Dim pathSpec As String
        Dim tableName As String

        Dim fields() As String = SplitAndPad(entry, StringTable.CachedString589(), 4)
        pathSpec = fields(1)
        Dim patterns() As String = New String() {}
        If fields(2).Length > 0 Then patterns = fields(2).Split(";"c)
        tableName = fields(3)

        folders = ExpandSearchPaths(pathSpec)
        For Each folder As String In folders
            If AppHelpers.DirectoryExists(folder) Then
                For Each pattern As String In patterns
                    Dim files() As String = New String() {}
                    Try
                        files = Directory.GetFiles(folder, pattern)
                    Catch ex As Exception
                        ' A pattern that cannot be listed is skipped and the next pattern is
                        ' tried.
                        Continue For
                    End Try
                    For Each file As String In files
                        Dim included As Boolean = True
                        For Each exclude As String In excludeFilters
                            If file.Contains(exclude) Then
                                included = False
                            End If
                        Next
                        If included Then
                            CleanSqliteDatabase(deleteMode, setName, file, tableName)
                        End If
                    Next
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Dumps every row of one table as a reported line sized by its text length, then in deleteMode
    ''' runs a delete command and a follow-up command from CachedText1027 on the same connection. A
    ''' failed open ends the call, a failed query closes the connection and returns, and failures
    ''' while reading or deleting still let the later steps run.
    ''' </summary>
    Private Sub CleanSqliteDatabase(ByVal deleteMode As Boolean, ByVal setName As String, ByVal databasePath As String, ByVal tableName As String)
        RecordSizeAndRefresh(setName, False, 0, StringTable.CachedText1018() & databasePath & StringTable.CachedString604(), StringTable.Literal0())
        Dim connection As SQLiteConnection
        Dim selectCommand As SQLiteCommand
        Dim reader As SQLiteDataReader
        Try
            ' Connection string and commands are built by concatenating the path and the table
            ' name into fixed texts.
            connection = New SQLiteConnection(StringTable.CachedText1019() & databasePath & StringTable.CachedText771())
            connection.Open()
            selectCommand = New SQLiteCommand(StringTable.CachedText1020() & tableName & StringTable.CachedText1021(), connection)
        Catch ex As Exception
            RecordSizeAndRefresh(setName, False, 0, StringTable.Literal0(), StringTable.CachedText1022() & ex.Message & StringTable.CachedString604())
            Return
        End Try
        Try
            reader = selectCommand.ExecuteReader()
        Catch ex As Exception
            RecordSizeAndRefresh(setName, False, 0, StringTable.Literal0(), StringTable.CachedText1024() & ex.Message & StringTable.CachedString604())
            connection.Close()
            Return
        End Try
        Try
            Do While reader.Read = True
                Dim lastField As Integer = reader.FieldCount - 1
                Dim row As String = StringTable.Literal0()
                For i As Integer = 0 To lastField
                    Dim columnName As String = reader.GetName(i)
                    Dim value = reader(i)
                    ' Values whose runtime type name equals the text from CachedText1023 are cast
                    ' to a byte array and written as Base64; all others use ToString.
                    If value.GetType().Name = StringTable.CachedText1023() Then
                        Dim bytes() As Byte = value
                        ' Each column adds its name, the separator, its value and another
                        ' separator, so columns id=5 and name=x yield id, 5, name and x, each
                        ' followed by the separator.
                        row &= columnName & StringTable.CachedString460() & Convert.ToBase64String(bytes) & StringTable.CachedString460()
                    Else
                        row &= columnName & StringTable.CachedString460() & value.ToString & StringTable.CachedString460()
                    End If
                Next
                ' Row size is the length of the whole rendered line, column names and separators
                ' included.
                RecordSizeAndRefresh(setName, False, row.Length, row & StringTable.CachedString604(), StringTable.Literal0())
            Loop
        Catch ex As Exception
            RecordSizeAndRefresh(setName, False, 0, StringTable.Literal0(), StringTable.CachedText1024() & ex.Message & StringTable.CachedString604())
        End Try
        ' The reader is closed before the delete so the write does not run while the reader still
        ' holds the connection.
        reader.Close()
        If deleteMode Then
            Try
                Dim deleteCommand As SQLiteCommand
                deleteCommand = New SQLiteCommand(StringTable.CachedText1025() & tableName & StringTable.CachedText1021(), connection)
                deleteCommand.ExecuteNonQuery()
            Catch ex As Exception
                RecordSizeAndRefresh(setName, False, 0, StringTable.Literal0(), StringTable.CachedText1026() & ex.Message & StringTable.CachedString604())
            End Try
            Try
                Dim vacuumCommand As SQLiteCommand
                vacuumCommand = New SQLiteCommand(StringTable.CachedText1027(), connection)
                ' Failure of this follow-up command is ignored; the rows were already reported and
                ' the delete already attempted.
                vacuumCommand.ExecuteNonQuery()
            Catch ex As Exception
            End Try
        End If
        Try
            connection.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same entry layout as CleanSqliteDatabases, but field 3 is an options text forwarded to
    ''' CleanSingleFile for each non-excluded file found at the top level of each expanded folder.
    ''' </summary>
    Private Sub CleanFilePatterns(ByVal deleteMode As Boolean, ByVal setName As String, ByVal entry As String, ByVal excludeFilters() As String)
        Dim folders() As String
        Dim pathSpec As String
        Dim options As String

        Dim fields() As String = SplitAndPad(entry, StringTable.CachedString589(), 4)
        pathSpec = fields(1)
        Dim patterns() As String = New String() {}
        If fields(2).Length > 0 Then patterns = fields(2).Split(";"c)
        options = fields(3)

        folders = ExpandSearchPaths(pathSpec)
        For Each folder As String In folders
            If AppHelpers.DirectoryExists(folder) Then
                For Each pattern As String In patterns
                    Dim files() As String = New String() {}
                    Try
                        files = Directory.GetFiles(folder, pattern)
                    Catch ex As Exception
                        ' A listing error skips only the current pattern.
                        Continue For
                    End Try
                    For Each file As String In files
                        Dim included As Boolean = True
                        For Each exclude As String In excludeFilters
                            If file.Contains(exclude) Then
                                included = False
                            End If
                        Next
                        If included Then
                            CleanSingleFile(deleteMode, setName, file, options)
                        End If
                    Next
                Next
            End If
        Next
    End Sub

End Class
End Namespace
