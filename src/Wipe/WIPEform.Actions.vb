' Carries out the clean-up actions of a wipe, each driven by an action string whose pipe-separated
' parts give a folder path (expanded, environment variables included, into one or more real
' folders), a semicolon list of file patterns, and one field specific to the action. The
' filesystem action walks folders depth first, listing files with their sizes and, when doDelete
' is set, removing files and then emptied folders from the bottom up. The other three actions open
' each matching file and show or remove an SQLite table's rows, the children of a JSON token, or
' the text lines containing a string. Every finding and error goes to updateCheckboxData under the
' uid, whose third argument is an amount that the filesystem path passes again, negated, when a
' deletion fails. Files whose full path contains an exclude word are skipped throughout, and the
' shared stopFLAG is checked at each folder level of the filesystem walk.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports Newtonsoft
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json.JsonConvert
Imports System.Data.SQLite
Imports System.Data.OleDb
Imports System.Security.AccessControl

Namespace Wipe
Partial Public Class WIPEform
    Inherits Form

    ''' <summary>
    ''' Part 1 of the action is the folder path, part 2 the file patterns, part 3 free-form flags
    ''' tested by substring, so DIVE, DELTOP and SUPERPERM may appear in any order with any
    ''' separator. Each pattern starts its own walk of every resolved folder, so DIVE with
    ''' '*.log;*.tmp' walks the tree twice.
    ''' </summary>
    Friend Sub doFILESYSTEM(ByVal doDelete As Boolean, ByVal uid As String, ByVal action As String, ByVal exludeWordsList() As String)
        Dim flagDELTOP As Boolean = False
        Dim flagDIVE2SUBDIRS As Boolean = False
        Dim listOfExtensions() As String = {}
        ' Only indexes 1 to 3 of the result are read here.
        Dim infoPARTS() As String = createArray_fixMissingItems(action, "|", 4)
        Dim path As String = infoPARTS(1)

        ' An empty pattern field leaves the list empty, so no folder is scanned at all.
        If Not infoPARTS(2).Length = 0 Then
            listOfExtensions = infoPARTS(2).Split(";")
        End If

        Dim extraPARAMS As String = infoPARTS(3)
        If extraPARAMS.Contains("DIVE") Then
            flagDIVE2SUBDIRS = True
        End If
        If extraPARAMS.Contains("DELTOP") Then
            flagDELTOP = True
        End If

        If PS_AUTOEXCLUDE Then
            If CheckFile(path2autoExcludeDB & "\" & uid & ".txt") Then
                ' Entries come from a per-uid text file, one per line, and are matched like any
                ' other exclude word.
                Dim autoExcludedPaths() As String = IO.File.ReadAllLines(path2autoExcludeDB & "\" & uid & ".txt")
                For Each exw As String In autoExcludedPaths
                    ' ReDim Preserve rebinds only this ByVal parameter, so the caller's array is
                    ' untouched and the added words apply to this call alone; each addition copies
                    ' the array, growing it by one.
                    ReDim Preserve exludeWordsList(exludeWordsList.Length)
                    exludeWordsList(exludeWordsList.Length - 1) = exw
                Next
            End If
        End If

        'manually excluded files
        If PS_MANUALLY_EXCLUDED_ITEMS.Count > 0 Then
            For Each exw As String In PS_MANUALLY_EXCLUDED_ITEMS
                ReDim Preserve exludeWordsList(exludeWordsList.Length)
                exludeWordsList(exludeWordsList.Length - 1) = exw
            Next
        End If

        Dim pathsX() As String = allPossiblePathInPath_AlsoExpandingENVvars(path)
        For Each pathX As String In pathsX
            If Not CheckFolder(pathX) Then Continue For
            If extraPARAMS.Contains("SUPERPERM") Then
                'check if has access and if not try to set super permissions on folder->subfolders->files
                If UF.IsRunningAsAdministrator And Not isUserHaveAccess2(True, pathX) Then
                    setSuperPermissions4Object(True, uid, pathX)
                End If
            End If
            For Each ext As String In listOfExtensions
                Dim FSobjX As FSobject = New FSobject
                FSobjX.isFolder = True
                FSobjX.path = pathX
                Dim selected_ALL_ITEMs As Boolean = False
                ' Only a match-all pattern lets the scanner report and remove the folders
                ' themselves; with '*.log' only files are touched and every folder stays.
                If ext = "*" Or ext = "*.*" Then selected_ALL_ITEMs = True
                ' The resolved folder goes in as the first level, so it is counted or removed only
                ' when DELTOP is set.
                doFILESYSTEM_Scanner(doDelete, uid, FSobjX, ext, extraPARAMS, exludeWordsList, flagDIVE2SUBDIRS, True, flagDELTOP, selected_ALL_ITEMs)
            Next
        Next
    End Sub


    ''' <summary>
    ''' Walks depth first: files of this folder, then each subfolder not excluded, then, on the way
    ''' back up, this folder itself, so a folder is tested for emptiness only after its children had
    ''' their chance to be removed.
    ''' </summary>
    Private Sub doFILESYSTEM_Scanner(ByVal doDelete As Boolean, ByVal uid As String, ByVal ro As FSobject, ByVal fileTemplate As String, ByVal flags As String,
            ByVal exludeWordsList() As String, ByVal dive2subdirs As Boolean, ByVal isIt1stLevel As Boolean, ByVal deleteTopFolder As Boolean,
            ByVal selected_ALL_ITEMS As Boolean)
        ' Checked on entry to every folder, so a stop takes effect before the next folder, not in
        ' the middle of one.
        If stopFLAG Then Exit Sub

        doFILESYSTEM_Scanner_OnlyFiles(doDelete, uid, ro, fileTemplate, flags, exludeWordsList)

        ' Without DIVE only the top folder's files are handled; folder reporting and deletion also
        ' live inside this branch.
        If dive2subdirs Then
            Dim subs() As String = {}
            Try
                subs = Directory.GetDirectories(ro.path)
            Catch ex As Exception
                ' An unreadable folder ends this level after its files were handled; it is neither
                ' reported nor deleted.
                Exit Sub
            End Try
            ' A folder is counted only when it may be removed: below the root, or the root with
            ' DELTOP, under a match-all pattern and with an empty exclude list. Auto-excluded and
            ' manually excluded entries join that list, so any of them switches folder counting
            ' off.
            If (((Not isIt1stLevel) Or (isIt1stLevel And deleteTopFolder)) And selected_ALL_ITEMS And exludeWordsList.Count = 0) Then
                'and no EXLUDE items
                'and selected * as search template
                If PS_COUNTNAMES Then
                    ' With PS_COUNTNAMES the folder contributes its path length, e.g. 'C:\T\a'
                    ' adds 6.
                    updateCheckboxData(uid, False, ro.path.Length, "FOLDER: " & ro.path & vbCrLf, "")
                Else
                    updateCheckboxData(uid, False, 0, "FOLDER: " & ro.path & vbCrLf, "")
                End If
            End If
            For Each subFolder As String In subs
                Dim flagOKx As Boolean = True
                ' Exclusion is a case-sensitive substring test on the full path: 'Cache' also
                ' skips 'C:\x\Cache2', but not 'C:\x\cache'.
                For Each excludeWord As String In exludeWordsList
                    If subFolder.Contains(excludeWord) Then
                        flagOKx = False
                    End If
                Next
                If Not flagOKx Then Continue For
                Dim FSobjX As FSobject = New FSobject
                FSobjX.isFolder = True
                FSobjX.path = subFolder
                ' Recursion passes False for the first-level flag, so only the resolved root is
                ' governed by DELTOP.
                doFILESYSTEM_Scanner(doDelete, uid, FSobjX, fileTemplate, flags, exludeWordsList, dive2subdirs, False, deleteTopFolder, selected_ALL_ITEMS)
            Next

            'delete current level folder
            If doDelete And selected_ALL_ITEMS Then
                ' This mirrors the counting condition above but has no exclude check; a folder
                ' still holding excluded entries fails the emptiness test below and is kept.
                If (Not isIt1stLevel) Or (isIt1stLevel And deleteTopFolder) Then
                    'try to delete the folder only if it is empty (no directories and no files)
                    'this object's subs are already traversed
                    Dim dirCountX, fileCountX As Long
                    dirCountX = 0 : fileCountX = 0
                    Try
                        ' Counts are read again here because this call's files and subfolders may
                        ' have just been removed; -1 on failure keeps the folder.
                        dirCountX = Directory.GetDirectories(ro.path, "*", SearchOption.TopDirectoryOnly).Length
                        fileCountX = Directory.GetFiles(ro.path, "*", SearchOption.TopDirectoryOnly).Length
                    Catch ex As Exception
                        dirCountX = -1
                        fileCountX = -1
                    End Try

                    If (dirCountX = 0) And (fileCountX = 0) Then
                        Try
                            Dim dInfo As New IO.DirectoryInfo(ro.path)
                            ' Read-only is cleared first because deleting a read-only directory
                            ' can fail.
                            dInfo.Attributes = dInfo.Attributes And Not IO.FileAttributes.ReadOnly
                            dInfo.Delete()
                            updateCheckboxData(uid, False, 0, "DELETED OK: " & ro.path & vbCrLf, "")
                        Catch ex As Exception
                            If PS_COUNTNAMES And exludeWordsList.Count = 0 Then
                                ' This reverses the path length added for the folder when
                                ' PS_COUNTNAMES is set and nothing is excluded.
                                updateCheckboxData(uid, False, ro.path.Length * -1, "", "FAILED TO DELETE: " & ro.path & " - " & ex.Message & vbCrLf)
                            Else
                                updateCheckboxData(uid, False, 0, "", "FAILED TO DELETE: " & ro.path & " - " & ex.Message & vbCrLf)
                            End If

                        End Try
                    End If
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' The JIT is told neither to inline nor to optimize this method, which handles only the files
    ''' directly in ro.path that match fileTemplate and leaves subfolders to the caller's recursion.
    ''' </summary>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining Or Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
    Private Sub doFILESYSTEM_Scanner_OnlyFiles(ByVal doDelete As Boolean, ByVal uid As String, ByVal ro As FSobject, ByVal fileTemplate As String, ByVal flags As String,
            ByVal exludeWordsList() As String)
        'Search For Only Files 
        Dim files1() As String = {}
        Try
            ' Under Windows pattern rules a three-letter extension such as '*.log' also matches
            ' longer ones like '.logx'; an unreadable folder yields no files.
            files1 = Directory.GetFiles(ro.path, fileTemplate)
        Catch ex As Exception
            Exit Sub
        End Try
        For Each itemFIL As String In files1
            'check whether excluded
            Dim flagOK As Boolean = True
            For Each excludeWord As String In exludeWordsList
                If itemFIL.Contains(excludeWord) Then
                    flagOK = False
                End If
            Next
            If Not flagOK Then Continue For
            'File is OK to check
            Dim fileSIZE As Long = 0
            Try
                fileSIZE = New IO.FileInfo(itemFIL).Length
                ' Empty files count as 1 byte when PS_COUNTEMPTYAS1BYTE is set so they still show
                ' in the total; a size that cannot be read counts as 0, yet the file is still
                ' listed and, in delete mode, deleted.
                If PS_COUNTEMPTYAS1BYTE And fileSIZE = 0 Then
                    fileSIZE = 1
                End If
            Catch ex As Exception
                fileSIZE = 0
                updateCheckboxData(uid, False, 0, "", "ERROR GETTING FILE SIZE FOR " & itemFIL & " ERROR: " & ex.Message & vbCrLf)
            End Try

            ' The file is reported with its size before any deletion; each deletion failure below
            ' passes the same size negated, so in delete mode the total covers only files actually
            ' removed.
            updateCheckboxData(uid, False, fileSIZE, itemFIL & " [" & CType(fileSIZE, String) & " bytes]" & vbCrLf, "")
            If doDelete Then
                'Deletion Process
                Try

                    ' Resetting attributes to normal clears flags such as read-only that would
                    ' stop the delete.
                    SetAttr(itemFIL, vbNormal)
                    If PS_SECURELYERASEFILES Then
                        ' deleteFileX signals failure by returning a non-empty message rather than
                        ' throwing; an empty string means success.
                        Dim eraseError As String = deleteFileX(itemFIL)
                        If eraseError.Length > 0 Then
                            updateCheckboxData(uid, False, fileSIZE * -1, "", "ERROR SECURE DELETING " & itemFIL & " - " & eraseError & vbCrLf)
                            autoExclude_ADD_FILE_OR_FOLDER(itemFIL, uid)
                        Else
                            updateCheckboxData(uid, False, 0, "DELETED SECURELY OK: " & itemFIL & vbCrLf, "")
                        End If
                    Else
                        Kill(itemFIL)
                        updateCheckboxData(uid, False, 0, "DELETED OK: " & itemFIL & vbCrLf, "")
                    End If

                Catch ex As Exception
                    ' Exceptions from SetAttr, deleteFileX or Kill all land here and undo the
                    ' reported size.
                    updateCheckboxData(uid, False, fileSIZE * -1, "", "ERROR DELETING: " & ex.Message & vbCrLf)
                    autoExclude_ADD_FILE_OR_FOLDER(itemFIL, uid)
                End Try
            End If
        Next

    End Sub

    ''' <summary>
    ''' Files come from the resolved folders only, without recursion, filtered by the caller's
    ''' exclude words; auto-excluded and manually excluded entries are not added here, unlike
    ''' doFILESYSTEM.
    ''' </summary>
    Friend Sub doSQL(ByVal doDelete As Boolean, ByVal uid As String, ByVal action As String, ByVal exludeWordsList() As String)
        Dim infoPARTS() As String = createArray_fixMissingItems(action, "|", 4)
        Dim path As String = infoPARTS(1)

        Dim listOfSQLiteFiles() As String = {}
        If Not infoPARTS(2).Length = 0 Then
            listOfSQLiteFiles = infoPARTS(2).Split(";")
        End If
        Dim SQLtable As String = infoPARTS(3)

        Dim pathsX() As String = allPossiblePathInPath_AlsoExpandingENVvars(path)
        For Each pathX As String In pathsX
            If Not CheckFolder(pathX) Then Continue For
            For Each extX As String In listOfSQLiteFiles
                Dim files1() As String = {}
                Try
                    ' A folder that cannot be listed skips only this pattern.
                    files1 = Directory.GetFiles(pathX, extX)
                Catch ex As Exception
                    Continue For
                End Try
                For Each itemFIL As String In files1
                    Dim flagOK As Boolean = True
                    For Each excludeWord As String In exludeWordsList
                        If itemFIL.Contains(excludeWord) Then
                            flagOK = False
                        End If
                    Next
                    If Not flagOK Then Continue For
                    doSQL_HELPER(doDelete, uid, itemFIL, SQLtable)
                Next
            Next
        Next

    End Sub
    ''' <summary>
    ''' Lists every row of the table and, in delete mode, empties it and compacts the file; one
    ''' connection serves both steps and is closed at the end.
    ''' </summary>
    Private Sub doSQL_HELPER(ByVal doDelete As Boolean, ByVal uid As String, ByVal path2SQLiteFile As String, ByVal SQLtable As String)
        updateCheckboxData(uid, False, 0, "DATA FROM FILE: " & path2SQLiteFile & vbCrLf, "")
        Dim sqCon As SQLite.SQLiteConnection
        Dim sqCmd As SQLite.SQLiteCommand
        Dim sqRead As SQLiteDataReader
        ' Double quotes are doubled and the name wrapped in quotes so it is read as one
        ' identifier: my"t becomes "my""t".
        Dim quotedTable As String = """" & SQLtable.Replace("""", """""") & """"
        Try
            sqCon = New SQLite.SQLiteConnection("Data Source = " & path2SQLiteFile & ";")
            sqCon.Open()
            ' WHERE 1 is true for every row, so the whole table is selected.
            sqCmd = New SQLite.SQLiteCommand("SELECT * FROM " & quotedTable & " WHERE 1", sqCon)
        Catch ex As Exception
            updateCheckboxData(uid, False, 0, "", "CONNECTION SQL ERROR: " & ex.Message & vbCrLf)
            Exit Sub
        End Try
        Try
            ' A missing table fails here, and the connection is closed before returning.
            sqRead = sqCmd.ExecuteReader
        Catch ex As Exception
            'NO RECORDS SPECIFIED TABLE
            updateCheckboxData(uid, False, 0, "", "READING SQL ERROR: " & ex.Message & vbCrLf)
            sqCon.Close()
            Exit Sub
        End Try
        Try
            While sqRead.Read
                Dim strResult As String = ""
                ' Each row becomes 'name value ' pairs: id=5, name=ab gives 'id 5 name ab ', whose
                ' 13 characters are added to the amount. Blobs are shown as Base64, and NULL as an
                ' empty value because DBNull prints as an empty string.
                For q As Integer = 0 To sqRead.FieldCount - 1
                    Dim colName As String = sqRead.GetName(q)
                    Dim itemValue = sqRead(q)
                    If itemValue.GetType.Name = "Byte[]" Then
                        Dim bytes As Byte() = itemValue
                        strResult &= colName & " " & Convert.ToBase64String(bytes) & " "
                    Else
                        strResult &= colName & " " & itemValue.ToString & " "
                    End If
                Next
                updateCheckboxData(uid, False, strResult.Length, strResult & vbCrLf, "")
            End While
        Catch ex As Exception
            updateCheckboxData(uid, False, 0, "", "READING SQL ERROR: " & ex.Message & vbCrLf)
        End Try
        ' Reader and command are released first because SQLite refuses VACUUM while another
        ' statement on the connection is still active.
        sqRead.Close() : sqCmd.Dispose()
        'Vacuum removes unused space
        If doDelete Then
            Try
                ' WHERE 1 matches every row, so all rows go but the table itself remains.
                Using command_del As New SQLiteCommand("DELETE FROM " & quotedTable & " WHERE 1", sqCon)
                    command_del.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                updateCheckboxData(uid, False, 0, "", "DELETION SQL ERROR: " & ex.Message & vbCrLf)
            End Try
            Try
                ' Failures here are ignored, leaving the rows deleted but the file not compacted.
                Using sqVacuum As New SQLiteCommand("VACUUM", sqCon)
                    sqVacuum.ExecuteNonQuery()
                End Using
            Catch ex As Exception
            End Try
        End If

        Try
            sqCon.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same folder and pattern walk as doSQL; part 3 is a JSON path handed to SelectToken.
    ''' </summary>
    Private Sub doJSON(ByVal doDelete As Boolean, ByVal uid As String, ByVal action As String, ByVal exludeWordsList() As String)
        Dim infoPARTS() As String = createArray_fixMissingItems(action, "|", 4)
        Dim path As String = infoPARTS(1)

        Dim listOfExt() As String = {}
        If Not infoPARTS(2).Length = 0 Then
            listOfExt = infoPARTS(2).Split(";")
        End If
        Dim tokenX As String = infoPARTS(3)

        Dim pathsX() As String = allPossiblePathInPath_AlsoExpandingENVvars(path)
        For Each pathX As String In pathsX
            If Not CheckFolder(pathX) Then Continue For
            For Each extX As String In listOfExt
                Dim files1() As String = {}
                Try
                    files1 = Directory.GetFiles(pathX, extX)
                Catch ex As Exception
                    Continue For
                End Try
                For Each itemFIL As String In files1
                    Dim flagOK As Boolean = True
                    For Each excludeWord As String In exludeWordsList
                        If itemFIL.Contains(excludeWord) Then
                            flagOK = False
                        End If
                    Next
                    If Not flagOK Then Continue For
                    doJSON_HELPER(doDelete, uid, itemFIL, tokenX)
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' The file is read and parsed twice, once to show the token and once, in delete mode, to strip
    ''' it, so an error in the first step does not stop the delete attempt.
    ''' </summary>
    Private Sub doJSON_HELPER(ByVal doDelete As Boolean, ByVal uid As String, ByVal path2 As String, ByVal tokenX As String)
        Try
            updateCheckboxData(uid, False, 0, "DATA FROM FILE: " & path2 & vbCrLf, "")
            ' JObject.Parse needs an object at the root; a top-level array or invalid JSON throws
            ' and is reported as a read error.
            Dim foundItem As JObject = JObject.Parse(File.ReadAllText(path2))
            If Not foundItem Is Nothing And foundItem.HasValues Then
                Dim exact As JToken = foundItem.SelectToken(tokenX)
                If Not exact Is Nothing Then
                    ' HasValues is true only for containers with children, so a plain value is
                    ' never shown or removed: with {"a":{"b":1}}, path a shows {"b":1}, while path
                    ' a.b shows nothing.
                    If exact.HasValues Then
                        updateCheckboxData(uid, False, exact.ToString.Length, exact.ToString & vbCrLf, "")
                    End If
                End If
            End If
        Catch ex As Exception
            updateCheckboxData(uid, False, 0, "", "READING JSON ERROR: " & ex.Message & vbCrLf)
        End Try

        If doDelete Then
            Try
                Dim foundItem As JObject = JObject.Parse(File.ReadAllText(path2))
                If Not foundItem Is Nothing And foundItem.HasValues Then
                    Dim exact As JToken = foundItem.SelectToken(tokenX)
                    If Not exact Is Nothing Then
                        If exact.HasValues Then
                            ' Children are copied to an array first because removing them while
                            ' enumerating the live collection would break the loop; the token
                            ' itself stays, so a becomes {}.
                            Dim children() As JToken = exact.Children.ToArray
                            For Each itemX As JToken In children
                                itemX.Remove()
                            Next
                            ' The whole document is written back with default serialization,
                            ' without indentation, so the file's original formatting is lost.
                            IO.File.WriteAllText(path2, JsonConvert.SerializeObject(foundItem))
                        End If
                    End If
                End If
            Catch ex As Exception
                updateCheckboxData(uid, False, 0, "", "DELETION JSON ERROR: " & ex.Message & vbCrLf)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Same walk as doJSON; part 3 is the text to look for in each line.
    ''' </summary>
    Private Sub doCUTTEXT(ByVal doDelete As Boolean, ByVal uid As String, ByVal action As String, ByVal exludeWordsList() As String)
        Dim infoPARTS() As String = createArray_fixMissingItems(action, "|", 4)
        Dim path As String = infoPARTS(1)

        Dim listOfExt() As String = {}
        If Not infoPARTS(2).Length = 0 Then
            listOfExt = infoPARTS(2).Split(";")
        End If
        Dim StringContains As String = infoPARTS(3)

        Dim pathsX() As String = allPossiblePathInPath_AlsoExpandingENVvars(path)
        For Each pathX As String In pathsX
            If Not CheckFolder(pathX) Then Continue For
            For Each extX As String In listOfExt
                Dim files1() As String = {}
                Try
                    files1 = Directory.GetFiles(pathX, extX)
                Catch ex As Exception
                    Continue For
                End Try
                For Each itemFIL As String In files1
                    Dim flagOK As Boolean = True
                    For Each excludeWord As String In exludeWordsList
                        If itemFIL.Contains(excludeWord) Then
                            flagOK = False
                        End If
                    Next
                    If Not flagOK Then Continue For
                    doCUTTEXT_HELPER(doDelete, uid, itemFIL, StringContains)
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' Shows each line containing StringContain and, in delete mode, rewrites the file without
    ''' those lines; the match is case-sensitive, and an empty StringContain matches every line.
    ''' </summary>
    Private Sub doCUTTEXT_HELPER(ByVal doDelete As Boolean, ByVal uid As String, ByVal path2file As String, ByVal StringContain As String)
        Try
            updateCheckboxData(uid, False, 0, "DATA FROM FILE: " & path2file & vbCrLf, "")
            Dim fileReader As System.IO.StreamReader
            fileReader = New System.IO.StreamReader(path2file)
            While fileReader.Peek() > -1
                Dim lin As String = fileReader.ReadLine
                Dim flagOKy As Boolean = False
                If lin.Contains(StringContain) Then flagOKy = True
                ' Each shown line adds its length, not counting the line break.
                If flagOKy Then updateCheckboxData(uid, False, lin.Length, lin & vbCrLf, "")
            End While
            fileReader.Close()

        Catch ex As Exception
            updateCheckboxData(uid, False, 0, "", "READING CUTTEXT ERROR: " & ex.Message & vbCrLf)

        End Try

        If doDelete Then
            Try
                Dim txtToStore As String = ""
                Dim fileReader As System.IO.StreamReader
                fileReader = New System.IO.StreamReader(path2file)
                While fileReader.Peek() > -1
                    Dim lin As String = fileReader.ReadLine
                    Dim flagOKy As Boolean = False
                    If lin.Contains(StringContain) Then flagOKy = True
                    ' Kept lines are rebuilt with CRLF after each, the last included, so files
                    ' with LF-only endings come back with CRLF.
                    If Not flagOKy Then txtToStore &= lin & vbCrLf
                End While
                fileReader.Close()
                ' WriteAllText writes UTF-8 without a byte order mark, whatever encoding the
                ' reader detected.
                IO.File.WriteAllText(path2file, txtToStore)
            Catch ex As Exception
                updateCheckboxData(uid, False, 0, "", "DELETION CUTTEXT ERROR: " & ex.Message & vbCrLf)
            End Try
        End If

    End Sub
End Class
End Namespace
