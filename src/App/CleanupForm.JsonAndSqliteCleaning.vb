' Inventories and optionally removes leftover data from four kinds of sources: registry values,
' files and folders found by path patterns, rows in SQLite tables, and children of a token inside
' JSON files. Each routine reports what it finds through AccumulateTotals, with a size added to
' the running total for the category. When a removal then fails, the same size is passed again as
' a negative number. The folder-based routines share one definition format. SplitAndPad gives four
' fields: field 1 is expanded by ExpandPathPatterns into folders, field 2 is a semicolon list of
' file patterns, and field 3 carries options, a table name, a token path or a set name. Exclusions
' are plain substrings; any path containing one is skipped.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Data.SQLite
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports App.Text

Namespace App
Partial Public Class CleanupForm
    Inherits Form

#Region "Variables"

    ''' <summary>
    ''' Declares the uxtheme SetWindowTheme entry point, with both string arguments marshalled as
    ''' Unicode.
    ''' </summary>
    <DllImport("uxtheme.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode)>
    Private Shared Function SetWindowTheme(
      ByVal hWnd As IntPtr,
      ByVal pszSubAppName As String,
      ByVal pszSubIdList As String
  ) As Integer
    End Function

    ''' <summary>
    ''' This overload and the next bind the same ANSI shell function to two different structure
    ''' types, so the caller picks the layout through the type of the ByRef argument.
    ''' </summary>
    <DllImport("shell32", EntryPoint:="SHQueryRecycleBinA", CharSet:=CharSet.Ansi, SetLastError:=True)>
    Public Shared Function SHQueryRecycleBinA(
        <MarshalAs(UnmanagedType.LPStr)>
        ByVal lpszRootPath As String,
        ByRef pSHQueryRBinfo As RecycleBinInfo
    ) As Integer
    End Function

    <DllImport("shell32", EntryPoint:="SHQueryRecycleBinA", CharSet:=CharSet.Ansi, SetLastError:=True)>
    Public Shared Function SHQueryRecycleBinA(
        <MarshalAs(UnmanagedType.LPStr)>
        ByVal lpszRootPath As String,
        ByRef pSHQueryRBinfo As RecycleBinStatus
    ) As Integer
    End Function

    ''' <summary>
    ''' The flags argument is passed to the shell unchanged, and the root path is marshalled as an
    ''' ANSI string.
    ''' </summary>
    <DllImport("shell32", EntryPoint:="SHEmptyRecycleBinA", CharSet:=CharSet.Ansi, SetLastError:=True)>
    Public Shared Function SHEmptyRecycleBinA(
        ByVal hWnd As IntPtr,
        <MarshalAs(UnmanagedType.LPStr)>
        ByVal pszRootPath As String,
        ByVal dwFlags As Integer
    ) As Integer
    End Function

    ''' <summary>
    ''' Takes a raw native file handle, not a .NET stream, and returns the Win32 result as an
    ''' integer.
    ''' </summary>
    <DllImport("kernel32", EntryPoint:="FlushFileBuffers", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Private Shared Function FlushFileBuffers(ByVal hFile As IntPtr) As Integer
    End Function

#End Region

#Region "Functions"

    ''' <summary>
    ''' Reads every value in one registry key, filters the values by name substrings, and reports
    ''' each value with an estimated size and a text form. When deleteItems is set it also deletes
    ''' each value. Exclusions take priority over inclusions, and an empty include list admits every
    ''' name that was not excluded. The options argument is accepted but not read here.
    ''' </summary>
    Private Sub CleanRegistryValues(ByVal deleteItems As Boolean, ByVal category As String, ByVal location As KeyLocation, ByVal includeNames As String(), ByVal options As String, ByVal excludeNames As String())
        Dim key As RegistryKey = Nothing
        Try
            ' The key is opened writable only when deleting, so a scan-only pass needs just read
            ' access. An exception or a missing key ends the call quietly, with nothing reported.
            key = location.Root.OpenSubKey(location.SubKeyPath, deleteItems)
        Catch ex As System.Exception
            Exit Sub
        End Try
        If key Is Nothing Then
            Exit Sub
        End If
        Dim keep As Boolean
        Dim size As Long
        Dim valueName As String
        Dim valueText As String
        Dim excludeName As String
        Dim matched As Boolean
        Dim includeName As String
        Dim kind As RegistryValueKind
        Dim parts() As String
        Dim part As String
        Dim data() As Byte
        Dim index As Integer
        Dim rawText As String
        For Each valueName In key.GetValueNames
            keep = True
            ' String.Contains is ordinal and case-sensitive, so an exclusion must match the value
            ' name's exact casing.
            For Each excludeName In excludeNames
                If valueName.Contains(excludeName) Then keep = False
            Next
            If keep = False Then
                Continue For
            End If
            If includeNames.Length > 0 Then
                matched = False
                For Each includeName In includeNames
                    If valueName.Contains(includeName) Then matched = True
                Next
                If matched = False Then
                    Continue For
                End If
            End If
            ' The size is reset for each value. It is a character or byte estimate, not the stored
            ' size; the value name's length is added at the end.
            size = 0
            valueText = StringTable.GetBlankText
            Try
                kind = key.GetValueKind(valueName)
                If (kind = RegistryValueKind.ExpandString) Or (kind = RegistryValueKind.String) Then
                    valueText = CStr(key.GetValue(valueName))
                    size = size + Len(valueText)
                End If
                If kind = RegistryValueKind.MultiString Then
                    parts = CType(key.GetValue(valueName), String())
                    For Each part In parts
                        size = size + Len(part)
                        valueText = valueText & part
                    Next
                End If
                ' A binary value counts two per byte, matching its hex text. For example, 3 bytes
                ' in a value named "ab" give 3*2 + 2 = 8.
                If kind = RegistryValueKind.Binary Then
                    data = CType(key.GetValue(valueName), Byte())
                    size = size + data.Length * 2
                    If Not data Is Nothing Then
                        ' Above 2000 bytes the hex dump is replaced by a fixed message, but the
                        ' size still counts every byte.
                        If data.Count > 2000 Then
                            valueText = StringTable.GetString1005
                        Else
                            For index = 0 To data.Count - 1
                                valueText = valueText & Hex(data(index)).PadLeft(2, "0"c) & StringTable.GetSeparator
                            Next
                        End If
                    End If
                End If
                If kind = RegistryValueKind.DWord Then
                    size = size + 4
                    valueText = key.GetValue(valueName).ToString()
                End If
                If kind = RegistryValueKind.QWord Then
                    size = size + 8
                    valueText = key.GetValue(valueName).ToString()
                End If
                ' Unknown and None kinds fall back to the value's ToString text for both the size
                ' and the display.
                If (kind = RegistryValueKind.Unknown) Or (kind = RegistryValueKind.None) Then
                    rawText = key.GetValue(valueName).ToString()
                    size = size + rawText.Length
                    valueText = rawText
                End If
                size = size + valueName.Length
            Catch ex As System.Exception
                ' A read failure is logged with zero size. Execution then continues into the
                ' report below, which uses whatever size had been added before the exception.
                Call AccumulateTotals(category, False, 0, StringTable.GetBlankText, StringTable.GetString1006 & location.Root.ToString & StringTable.GetString847 & location.SubKeyPath & StringTable.GetString847 & valueName & StringTable.GetString1004 & ex.Message & StringTable.GetLineEnd)
            End Try
            ' Every value that passes the filters is reported here, whether or not a later delete
            ' succeeds.
            Call AccumulateTotals(category, False, size, location.Root.ToString & StringTable.GetString847 & location.SubKeyPath & StringTable.GetString847 & valueName & StringTable.GetString1007 & valueText & StringTable.GetLineEnd, StringTable.GetBlankText)
            If deleteItems = True Then
                Try
                    ' Passing False means a value that has already vanished does not raise an
                    ' exception.
                    key.DeleteValue(valueName, False)
                    Call AccumulateTotals(category, False, 0, StringTable.GetString1002 & location.Root.ToString & StringTable.GetString847 & location.SubKeyPath & StringTable.GetString847 & valueName & StringTable.GetLineEnd, StringTable.GetBlankText)
                Catch ex As System.Exception
                    ' The size reported above is subtracted again, so the total counts only values
                    ' that were actually removed.
                    Call AccumulateTotals(category, False, size * -1, StringTable.GetBlankText, StringTable.GetString1008 & location.Root.ToString & StringTable.GetString847 & location.SubKeyPath & StringTable.GetString847 & valueName & StringTable.GetString1004 & ex.Message & StringTable.GetLineEnd)
                End Try
            End If
        Next
        key.Close()
    End Sub

    ''' <summary>
    ''' Parses a folder definition, widens the exclusion list, and starts one directory walk per
    ''' folder and pattern pair. Options are checked by substring: one marker makes the walk
    ''' recursive, another allows the top folder itself to be removed when it ends up empty.
    ''' </summary>
    Private Sub CleanLocation(ByVal deleteItems As Boolean, ByVal category As String, ByVal definition As String, ByVal exclusions() As String)
        Dim removeRoot As Boolean
        Dim recursive As Boolean
        Dim options As String
        Dim folders() As String
        Dim parts() As String = SplitAndPad(definition, StringTable.GetFieldDelimiter, 4)
        Dim folderPattern As String = parts(1)
        Dim patterns() As String = New String() {}
        If parts(2).Length > 0 Then patterns = parts(2).Split(";"c)
        options = parts(3)
        recursive = False
        removeRoot = False
        If options.Contains(StringTable.GetString754) Then recursive = True
        If options.Contains(StringTable.GetString756) Then removeRoot = True
        ' When the flag is set, each line of a per-category list file in _targetFolder is appended
        ' as an extra exclusion. ReDim Preserve grows the array by one slot per line and assigns
        ' the new array to this ByVal parameter, so the caller's array is left unchanged.
        If _optionFlag25 = True Then
            If Helpers.FileExists(_targetFolder & StringTable.GetString847 & category & StringTable.GetListSuffix) = True Then
                Dim listLines() As String = File.ReadAllLines(_targetFolder & StringTable.GetString847 & category & StringTable.GetListSuffix)
                Dim line As String
                For Each line In listLines
                    ReDim Preserve exclusions(exclusions.Length)
                    exclusions(exclusions.Length - 1) = line
                Next
            End If
        End If
        If _extraExclusions.Count > 0 Then
            Dim extra As String
            For Each extra In _extraExclusions
                ReDim Preserve exclusions(exclusions.Length)
                exclusions(exclusions.Length - 1) = extra
            Next
        End If
        ' A single pattern can yield several folders; folders that do not exist are skipped.
        folders = ExpandPathPatterns(folderPattern)
        For Each folder As String In folders
            If Helpers.DirectoryExists(folder) = False Then
                Continue For
            End If
            ' This option grants full access first, but only when the process is elevated and
            ' lacks full access to the folder.
            If options.Contains(StringTable.GetString1009) Then
                If Helpers.IsElevated = True And HasFullAccess(True, folder) = False Then Call GrantFullAccess(True, category, folder)
            End If
            ' Each pattern runs a separate walk, so with two patterns the same tree is visited
            ' twice.
            For Each pattern As String In patterns
                Dim target As New CleanupTarget
                target.Flag = True
                target.Path = folder
                Dim deleteEmpty As Boolean = False
                ' Only when the pattern equals one of two fixed pattern strings does the walk also
                ' remove folders left empty.
                If pattern = StringTable.GetString922 Or pattern = StringTable.GetWildcardAlt Then deleteEmpty = True
                Call CleanDirectoryTree(deleteItems, category, target, pattern, options, exclusions, recursive, True, removeRoot, deleteEmpty)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Cleans the files in one folder. When recursive, it then descends depth-first into
    ''' non-excluded subfolders and finally removes the folder if it is empty. Because the removal
    ''' comes after the children are processed, a folder emptied by its own descendants can be
    ''' removed in the same pass. Without recursion, no folder is ever removed.
    ''' </summary>
    Private Sub CleanDirectoryTree(ByVal deleteItems As Boolean, ByVal category As String, ByVal target As CleanupTarget, ByVal pattern As String, ByVal options As String, ByVal exclusions() As String, ByVal recursive As Boolean, ByVal isRoot As Boolean, ByVal removeRoot As Boolean, ByVal deleteEmpty As Boolean)
        ' IsBusy is checked on every level, so the whole walk stops promptly once it is raised.
        If IsBusy = True Then Exit Sub
        Call CleanFilesInFolder(deleteItems, category, target, pattern, options, exclusions)
        If recursive = True Then
            Dim subFolders() As String = New String() {}
            Try
                ' If the subfolders cannot be listed, this level ends, skipping both the descent
                ' and any folder removal.
                subFolders = Directory.GetDirectories(target.Path)
            Catch ex As System.Exception
                Exit Sub
            End Try
            ' The folder is listed as a candidate only when it may be removed and no exclusions
            ' are present. It adds its path length to the total only while _animateTransitions is
            ' set.
            If (isRoot = False Or (isRoot = True And removeRoot = True)) And deleteEmpty = True And exclusions.Count = 0 Then
                If _animateTransitions = True Then
                    Call AccumulateTotals(category, False, target.Path.Length, StringTable.GetString1010 & target.Path & StringTable.GetLineEnd, StringTable.GetBlankText)
                Else
                    Call AccumulateTotals(category, False, 0, StringTable.GetString1010 & target.Path & StringTable.GetLineEnd, StringTable.GetBlankText)
                End If
            End If
            Dim keep As Boolean
            Dim child As CleanupTarget
            Dim subFolder As String
            Dim excluded As String
            For Each subFolder In subFolders
                keep = True
                ' A subfolder whose path contains an exclusion is skipped together with its whole
                ' subtree.
                For Each excluded In exclusions
                    If subFolder.Contains(excluded) Then keep = False
                Next
                If keep = False Then
                    Continue For
                End If
                child = New CleanupTarget
                child.Flag = True
                child.Path = subFolder
                Call CleanDirectoryTree(deleteItems, category, child, pattern, options, exclusions, recursive, False, removeRoot, deleteEmpty)
            Next
            ' Folder removal does not look at exclusions. It only needs deletion, the empty-folder
            ' mode, and either a non-top folder or permission to remove the top one.
            If (deleteItems = True) And (deleteEmpty = True) And ((isRoot = False) Or ((isRoot = True) And (removeRoot = True))) Then
                Dim folderCount As Long = 0
                Dim fileCount As Long = 0
                Try
                    folderCount = Directory.GetDirectories(target.Path).Length
                    fileCount = Directory.GetFiles(target.Path).Length
                Catch ex As System.Exception
                    ' Using -1 for both counts makes a listing failure fail the emptiness test, so
                    ' the folder is kept.
                    folderCount = -1
                    fileCount = -1
                End Try
                If (folderCount = 0 And fileCount = 0) Then
                    Try
                        Dim folderInfo As New IO.DirectoryInfo(target.Path)
                        ' The ReadOnly attribute is cleared first, because DirectoryInfo.Delete
                        ' refuses read-only folders.
                        folderInfo.Attributes = folderInfo.Attributes And Not IO.FileAttributes.ReadOnly
                        folderInfo.Delete()
                        Call AccumulateTotals(category, False, 0, StringTable.GetString1002 & target.Path & StringTable.GetLineEnd, StringTable.GetBlankText)
                    Catch ex As System.Exception
                        If _animateTransitions = True And exclusions.Count = 0 Then
                            ' This takes back the path length added when the folder was listed.
                            ' That length was only added with _animateTransitions and no
                            ' exclusions, so the same conditions guard this subtraction.
                            Call AccumulateTotals(category, False, target.Path.Length * -1, StringTable.GetBlankText, StringTable.GetString1003 & target.Path & StringTable.GetString1004 & ex.Message & StringTable.GetLineEnd)
                        Else
                            Call AccumulateTotals(category, False, 0, StringTable.GetBlankText, StringTable.GetString1003 & target.Path & StringTable.GetString1004 & ex.Message & StringTable.GetLineEnd)
                        End If
                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lists the files matching the pattern directly in one folder, not in subfolders, and reports
    ''' each one with its length. When deleteItems is set it deletes each file, or passes it to
    ''' WipeFile when _isExpanded is set. Any deletion failure subtracts the reported size and
    ''' records the file through RecordFailedFile.
    ''' </summary>
    Private Sub CleanFilesInFolder(ByVal deleteItems As Boolean, ByVal category As String, ByVal target As CleanupTarget, ByVal pattern As String, ByVal options As String, ByVal exclusions() As String)
        Dim files() As String = New String() {}
        Try
            ' If the folder cannot be listed, the call returns without reporting anything.
            files = Directory.GetFiles(target.Path, pattern)
        Catch ex As System.Exception
            Exit Sub
        End Try
        For Each filePath As String In files
            Dim keep As Boolean = True
            Dim excluded As String
            For Each excluded In exclusions
                If filePath.Contains(excluded) Then keep = False
            Next
            If keep = False Then
                Continue For
            End If
            Dim size As Long = 0
            Try
                Dim info As New IO.FileInfo(filePath)
                size = info.Length
                ' In compact mode an empty file counts as 1, so it still adds to the total and is
                ' not counted as nothing found.
                If _compactMode = True And size = 0 Then size = 1
            Catch ex As System.Exception
                ' If the length cannot be read, the file is still reported and deleted, but with
                ' size 0.
                size = 0
                Call AccumulateTotals(category, False, 0, StringTable.GetBlankText, StringTable.GetString1011 & filePath & StringTable.GetString1012 & ex.Message & StringTable.GetLineEnd)
            End Try
            Call AccumulateTotals(category, False, size, filePath & StringTable.GetString1013 & size & StringTable.GetString1014, StringTable.GetBlankText)
            If deleteItems = True Then
                Try
                    ' Attributes are reset to Normal before removal, so read-only, hidden or
                    ' system files can be deleted.
                    SetAttr(filePath, FileAttribute.Normal)
                    If _isExpanded = True Then
                        ' WipeFile signals success with an empty string; any other text is treated
                        ' as the failure message.
                        Dim wipeError As String = WipeFile(filePath)
                        If wipeError.Length > 0 Then
                            Call AccumulateTotals(category, False, size * -1, StringTable.GetBlankText, StringTable.GetString1015 & filePath & StringTable.GetString1004 & wipeError & StringTable.GetLineEnd)
                            Call RecordFailedFile(filePath, category)
                        Else
                            Call AccumulateTotals(category, False, 0, StringTable.GetString1016 & filePath & StringTable.GetLineEnd, StringTable.GetBlankText)
                        End If
                    Else
                        Kill(filePath)
                        Call AccumulateTotals(category, False, 0, StringTable.GetString1002 & filePath & StringTable.GetLineEnd, StringTable.GetBlankText)
                    End If
                Catch ex As System.Exception
                    Call AccumulateTotals(category, False, size * -1, StringTable.GetBlankText, StringTable.GetString1008 & ex.Message & StringTable.GetLineEnd)
                    Call RecordFailedFile(filePath, category)
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds the database files matching each pattern in the expanded folders, skips excluded
    ''' paths, and hands each remaining file to CleanSqliteDatabase with the table name from field
    ''' 3. The search covers only the top level of each folder. A listing failure skips just that
    ''' pattern.
    ''' </summary>
    Private Sub CleanSqliteFiles(ByVal deleteItems As Boolean, ByVal category As String, ByVal definition As String, ByVal exclusions() As String)
        Dim folders() As String
        Dim tableName As String
        Dim parts() As String = SplitAndPad(definition, StringTable.GetFieldDelimiter, 4)
        Dim folderPattern As String = parts(1)
        Dim patterns() As String = New String() {}
        If parts(2).Length > 0 Then patterns = parts(2).Split(";"c)
        tableName = parts(3)
        folders = ExpandPathPatterns(folderPattern)
        For Each folder As String In folders
            If Helpers.DirectoryExists(folder) = False Then
                Continue For
            End If
            For Each pattern As String In patterns
                Dim files() As String = New String() {}
                Try
                    files = Directory.GetFiles(folder, pattern)
                Catch ex As System.Exception
                    Continue For
                End Try
                For Each filePath As String In files
                    Dim keep As Boolean = True
                    Dim excluded As String
                    For Each excluded In exclusions
                        If filePath.Contains(excluded) Then keep = False
                    Next
                    If keep = True Then
                        Call CleanSqliteDatabase(deleteItems, category, filePath, tableName)
                    End If
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Opens one SQLite file, reports every row of the named table as text, and then, when
    ''' deleting, runs two further commands on the same connection. The table name is concatenated
    ''' straight into the command text.
    ''' </summary>
    Private Sub CleanSqliteDatabase(ByVal deleteItems As Boolean, ByVal category As String, ByVal filePath As String, ByVal tableName As String)
        ' A zero-size header line marks which file the following rows belong to.
        Call AccumulateTotals(category, False, 0, StringTable.GetString1017 & filePath & StringTable.GetLineEnd, StringTable.GetBlankText)
        Dim connection As SQLiteConnection
        Dim command As SQLiteCommand
        Dim reader As SQLiteDataReader
        Try
            connection = New SQLiteConnection(StringTable.GetString1018 & filePath & StringTable.GetString770)
            connection.Open()
            command = New SQLiteCommand(StringTable.GetString1019 & tableName & StringTable.GetString1020, connection)
        Catch ex As System.Exception
            ' If the connection cannot be opened or the command cannot be built, one error line is
            ' written and this file is skipped.
            Call AccumulateTotals(category, False, 0, StringTable.GetBlankText, StringTable.GetString1021 & ex.Message & StringTable.GetLineEnd)
            Exit Sub
        End Try
        Try
            ' If the query fails, a read error line is written and this database ends here.
            reader = command.ExecuteReader()
        Catch ex As System.Exception
            Call AccumulateTotals(category, False, 0, StringTable.GetBlankText, StringTable.GetString1023 & ex.Message & StringTable.GetLineEnd)
            connection.Close()
            Exit Sub
        End Try
        Dim lastField As Integer
        Dim rowText As String
        Dim fieldName As String
        Dim fieldIndex As Integer
        Dim fieldValue As Object
        Dim bytes() As Byte
        Try
            While reader.Read()
                ' Each field adds its name, a separator, its value and another separator to the
                ' row text. The row's size is that text's length.
                lastField = reader.FieldCount - 1
                rowText = StringTable.GetBlankText
                For fieldIndex = 0 To lastField
                    fieldName = reader.GetName(fieldIndex)
                    fieldValue = reader(fieldIndex)
                    ' A field whose runtime type name matches a fixed string is cast to a byte
                    ' array and shown as Base64; every other value uses ToString.
                    If fieldValue.GetType.Name = StringTable.GetString1022 Then
                        bytes = CType(fieldValue, Byte())
                        rowText = rowText + fieldName + StringTable.GetSeparator + Convert.ToBase64String(bytes) + StringTable.GetSeparator
                    Else
                        rowText = rowText + fieldName + StringTable.GetSeparator + fieldValue.ToString() + StringTable.GetSeparator
                    End If
                Next
                Call AccumulateTotals(category, False, rowText.Length, rowText & StringTable.GetLineEnd, StringTable.GetBlankText)
            End While
        Catch ex As System.Exception
            ' A failure partway through reading keeps the rows already reported and their sizes,
            ' then moves on to the delete step.
            Call AccumulateTotals(category, False, 0, StringTable.GetBlankText, StringTable.GetString1023 & ex.Message & StringTable.GetLineEnd)
        End Try
        ' The reader is closed before the other commands run on the same connection.
        reader.Close()
        If deleteItems = True Then
            Try
                ' A failed delete is logged, but unlike the file and registry paths, no size is
                ' subtracted.
                Dim deleteCommand As New SQLiteCommand(StringTable.GetString1024 & tableName & StringTable.GetString1020, connection)
                deleteCommand.ExecuteNonQuery()
            Catch ex As System.Exception
                Call AccumulateTotals(category, False, 0, StringTable.GetBlankText, StringTable.GetString1025 & ex.Message & StringTable.GetLineEnd)
            End Try
            Try
                ' Errors from this second command are swallowed, so its failure leaves no trace in
                ' the report.
                Dim compactCommand As New SQLiteCommand(StringTable.GetString1026, connection)
                compactCommand.ExecuteNonQuery()
            Catch ex As System.Exception
            End Try
        End If
        Try
            connection.Close()
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Works like CleanSqliteFiles but for JSON: each non-excluded matching file at the top level
    ''' of each folder goes to CleanJsonValue with the token path from field 3.
    ''' </summary>
    Private Sub CleanJsonFiles(ByVal deleteItems As Boolean, ByVal category As String, ByVal definition As String, ByVal exclusions() As String)
        Dim folders() As String
        Dim parts() As String = SplitAndPad(definition, StringTable.GetFieldDelimiter, 4)
        Dim folderPattern As String = parts(1)
        Dim patterns() As String = New String() {}
        If parts(2).Length > 0 Then patterns = parts(2).Split(";"c)
        Dim tokenPath As String = parts(3)
        folders = ExpandPathPatterns(folderPattern)
        For Each folder As String In folders
            If Helpers.DirectoryExists(folder) = False Then
                Continue For
            End If
            For Each pattern As String In patterns
                Dim files() As String = New String() {}
                Try
                    files = Directory.GetFiles(folder, pattern)
                Catch ex As System.Exception
                    Continue For
                End Try
                For Each filePath As String In files
                    Dim keep As Boolean = True
                    Dim excluded As String
                    For Each excluded In exclusions
                        If filePath.Contains(excluded) Then keep = False
                    Next
                    If keep = True Then
                        Call CleanJsonValue(deleteItems, category, filePath, tokenPath)
                    End If
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Reports and optionally empties the token that the path selects in one JSON file. The file is
    ''' parsed twice, once for the report and once for the change, so a failed report parse does not
    ''' stop the delete attempt; that attempt simply fails and logs its own error.
    ''' </summary>
    Private Sub CleanJsonValue(ByVal deleteItems As Boolean, ByVal category As String, ByVal filePath As String, ByVal tokenPath As String)
        Dim child As JToken
        Try
            Call AccumulateTotals(category, False, 0, StringTable.GetString1017 & filePath & StringTable.GetLineEnd, StringTable.GetBlankText)
            ' JObject.Parse throws when the root is not an object, which ends up as the error line
            ' below.
            Dim document As JObject = JObject.Parse(File.ReadAllText(filePath))
            If document Is Nothing = False And document.HasValues Then
                Dim token As JToken = document.SelectToken(tokenPath)
                ' Only a token with children or content is reported. Its serialized text length is
                ' the size.
                If token Is Nothing = False AndAlso token.HasValues Then
                    Call AccumulateTotals(category, False, token.ToString.Length, token.ToString & StringTable.GetLineEnd, StringTable.GetBlankText)
                End If
            End If
        Catch ex As System.Exception
            Call AccumulateTotals(category, False, 0, StringTable.GetBlankText, StringTable.GetString1027 & ex.Message & StringTable.GetLineEnd)
        End Try
        If deleteItems = True Then
            Try
                Dim document As JObject = JObject.Parse(File.ReadAllText(filePath))
                If document Is Nothing = False And document.HasValues Then
                    Dim token As JToken = document.SelectToken(tokenPath)
                    If token Is Nothing = False AndAlso token.HasValues Then
                        ' The children are copied to an array first, because removing them from
                        ' the live collection during enumeration would change the collection being
                        ' looped over.
                        For Each child In token.Children.ToArray()
                            child.Remove()
                        Next
                        ' The whole document is rewritten with default Newtonsoft formatting,
                        ' which drops the original indentation. The emptied token itself stays in
                        ' place.
                        File.WriteAllText(filePath, JsonConvert.SerializeObject(document))
                    End If
                End If
            Catch ex As System.Exception
                Call AccumulateTotals(category, False, 0, StringTable.GetBlankText, StringTable.GetString1028 & ex.Message & StringTable.GetLineEnd)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same folder, pattern and exclusion scan as the other database routines, but each matching
    ''' file goes to CleanSqliteSet together with the set name from field 3.
    ''' </summary>
    Private Sub CleanSqliteSets(ByVal deleteItems As Boolean, ByVal category As String, ByVal definition As String, ByVal exclusions() As String)
        Dim folders() As String
        Dim files() As String
        Dim parts() As String = SplitAndPad(definition, StringTable.GetFieldDelimiter, 4)
        Dim folderPattern As String = parts(1)
        Dim patterns() As String = New String() {}
        If parts(2).Length > 0 Then patterns = parts(2).Split(";"c)
        Dim setName As String = parts(3)
        folders = ExpandPathPatterns(folderPattern)
        For Each folder As String In folders
            If Helpers.DirectoryExists(folder) = False Then
                Continue For
            End If
            For Each pattern As String In patterns
                files = New String() {}
                Try
                    files = Directory.GetFiles(folder, pattern)
                Catch ex As System.Exception
                    Continue For
                End Try
                For Each filePath As String In files
                    Dim keep As Boolean = True
                    Dim excluded As String
                    For Each excluded In exclusions
                        If filePath.Contains(excluded) Then keep = False
                    Next
                    If keep = True Then
                        Call CleanSqliteSet(deleteItems, category, filePath, setName)
                    End If
                Next
            Next
        Next
    End Sub

#End Region

End Class
End Namespace
