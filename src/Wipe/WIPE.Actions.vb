' Gathers and optionally deletes leftover user data for a cleaning run: rows in SQLite tables,
' values at a path inside JSON files, text lines that contain a given string, and the special
' areas (clipboard, recycle bin, icon cache, Firefox-style targets and external programs). Each
' entry point splits a '|'-separated action string, expands its path into candidate folders and
' matching files, skips files whose path contains an exclude word, and hands each file to a
' helper. Every helper works in two passes: a view pass sends what it finds through
' updateCheckboxData under the given uid. A delete pass, only when doDelete is True, then removes
' the data. Errors are reported as text rather than thrown.
Imports System.IO
Imports System.Threading

Namespace Wipe
Partial Module WIPE

    '************************************************** SPECIAL PROTECTIONS
    '       Cut Text
    '       SQLite

    Private Sub doSQL_HELPER(ByVal doDelete As Boolean, ByVal uid As String, ByVal path2SQLiteFile As String, ByVal SQLtable As String)

        ' Sends the file header as view text before any row. In the calls to updateCheckboxData,
        ' the third argument is a size, the fourth is view text and the fifth is error text.
        updateCheckboxData(uid, False, 0,
                    "DATA FROM FILE: " & path2SQLiteFile & vbCrLf, "")

        Dim connection As System.Data.SQLite.SQLiteConnection
        Dim command As System.Data.SQLite.SQLiteCommand
        Dim reader As System.Data.SQLite.SQLiteDataReader
        Try
            connection = New System.Data.SQLite.SQLiteConnection("Data Source = " & path2SQLiteFile & ";")

            connection.Open()
            ' In SQLite, "WHERE 1" is always true, so this selects every row of the table. The
            ' DELETE below uses the same condition and removes every row.
            command = New System.Data.SQLite.SQLiteCommand("SELECT * FROM " & SQLtable & " WHERE 1", connection)
        Catch ex As Exception
            updateCheckboxData(uid, False, 0, "", "CONNECTION SQL ERROR: " & ex.Message & vbCrLf)
            Exit Sub
        End Try

        Try
            reader = command.ExecuteReader
        Catch ex As Exception
            updateCheckboxData(uid, False, 0, "", "READING SQL ERROR: " & ex.Message & vbCrLf)
            connection.Close()
            Exit Sub
        End Try

        Try
            Do While reader.Read

                Dim strResult As String = ""

                ' Flattens each row into "name value " pairs. Blob columns are written as Base64
                ' so binary data stays printable. For example, id=5 and data bytes {1,2,3} give
                ' "id 5 data AQID ".
                For i As Integer = 0 To reader.FieldCount - 1
                    Dim itemName As String = reader.GetName(i)
                    Dim itemValue As Object = reader(i)

                    Dim nameType As String = itemValue.GetType.Name

                    If nameType = "Byte[]" Then
                        Dim bytes() As Byte = itemValue

                        strResult &= itemName & " " & Convert.ToBase64String(bytes) & " "

                    Else
                        strResult &= itemName & " " & itemValue.ToString & " "

                    End If
                Next i

                ' Each row is reported on its own line, with the length of its flattened text as
                ' the size.
                updateCheckboxData(uid, False, strResult.Length, strResult & vbCrLf, "")
            Loop
        Catch ex As Exception
            updateCheckboxData(uid, False, 0, "", "READING SQL ERROR: " & ex.Message & vbCrLf)
        End Try
        ' The reader must be closed before the DELETE and VACUUM below, because SQLite will not
        ' VACUUM while a statement is still active on the connection.
        reader.Close() : command.Dispose()

        If doDelete = True Then
            Try
                Using command_del As New System.Data.SQLite.SQLiteCommand("DELETE FROM " & SQLtable & " WHERE 1", connection)
                    command_del.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                updateCheckboxData(uid, False, 0, "", "DELETION SQL ERROR: " & ex.Message & vbCrLf)
            End Try

            Try
                ' VACUUM rebuilds the database file, so the content of the deleted rows does not
                ' remain in free pages. Its failure is ignored because the rows are already gone.
                Using command_vacu As New System.Data.SQLite.SQLiteCommand("VACUUM", connection)
                    command_vacu.ExecuteNonQuery()
                End Using
            Catch ex As Exception
            End Try
        End If

        Try
            connection.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Part 1 of the action is the path, part 2 holds ';'-separated file patterns and part 3 is the
    ''' JSON path passed to SelectToken. Part 0 is not read here.
    ''' </summary>
    Private Sub doJSON(ByVal doDelete As Boolean, ByVal uid As String, ByVal action As String, ByVal exludeWordsList As String())
        Dim pathsX As String() = {}

        Dim infoPARTS As String() = createArray_fixMissingItems(action, "|", 4)
        Dim path2json As String = infoPARTS(1)

        Dim fileFilter As String() = {}
        ' If part 2 is empty, fileFilter stays empty and the inner loop never runs, so no file is
        ' touched.
        If infoPARTS(2).Length > 0 Then fileFilter = infoPARTS(2).Split(";")

        Dim token As String = infoPARTS(3)

        pathsX = allPossiblePathInPath_AlsoExpandingENVvars(path2json)

        For Each item_PATH As String In pathsX

            If UF.CheckFolder(item_PATH) = False Then Continue For

            For Each filterX As String In fileFilter

                Dim fileList As String() = {}

                Try
                    ' A folder that cannot be listed is skipped for this pattern only. The other
                    ' patterns and folders still run.
                    fileList = Directory.GetFiles(item_PATH, filterX)
                Catch ex As Exception
                    Continue For
                End Try


                For Each item As String In fileList

                    Dim doNOTexclude As Boolean = True
                    ' The file is skipped if any exclude word appears anywhere in its full path.
                    ' An empty exclude word would match every path, because Contains("") is True.
                    For Each excludeWord As String In exludeWordsList
                        If item.Contains(excludeWord) Then doNOTexclude = False
                    Next

                    If doNOTexclude = False Then Continue For

                    ' Only files the uid can access, as decided by
                    ' isUserHaveAccess2_gainPermissionsIfAdmin, reach the helper.
                    If isUserHaveAccess2_gainPermissionsIfAdmin(False, uid, item) = True Then doJSON_HELPER(doDelete, uid, item, token)
                Next
            Next
        Next
    End Sub

    Private Sub doJSON_HELPER(ByVal doDelete As Boolean, ByVal uid As String, ByVal path2 As String, ByVal tokenX As String)
        Try
            updateCheckboxData(uid, False, 0,
                "DATA FROM FILE: " & path2 & vbCrLf, "")

            Dim myJObject As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.Linq.JObject.Parse(File.ReadAllText(path2))

            If Not myJObject Is Nothing And myJObject.HasValues = True Then

                ' SelectToken takes a JSON path such as "a.b". Only a token with children (an
                ' object or array that is not empty) is reported; a plain value found at the path
                ' produces no output.
                Dim myJToken As Newtonsoft.Json.Linq.JToken = myJObject.SelectToken(tokenX)

                If Not myJToken Is Nothing Then
                    If myJToken.HasValues = True Then
                        updateCheckboxData(uid, False, myJToken.ToString.Length, myJToken.ToString & vbCrLf, "")

                    End If
                End If
            End If
        Catch ex As Exception
            updateCheckboxData(uid, False, 0, "", "READING JSON ERROR: " & ex.Message & vbCrLf)
        End Try

        ' The delete pass parses the file again instead of reusing the view result, so it still
        ' runs after a failed view pass.
        If doDelete = True Then
            Try


                Dim myJObject As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.Linq.JObject.Parse(File.ReadAllText(path2))
                If Not myJObject Is Nothing And myJObject.HasValues = True Then
                    Dim obj = myJObject.SelectToken(tokenX)
                    If Not obj Is Nothing Then
                        If obj.HasValues = True Then

                            ' ToArray takes a snapshot of the children, because removing them from
                            ' the live Children sequence while looping over it would change that
                            ' sequence. The container itself is kept, so {"a":{"x":1,"y":2}} with
                            ' token "a" becomes {"a":{}}.
                            For Each child In obj.Children().ToArray()
                                child.Remove()
                            Next

                            ' SerializeObject with default settings writes compact JSON, so the
                            ' rewritten file loses its original indentation.
                            File.WriteAllText(path2, Newtonsoft.Json.JsonConvert.SerializeObject(myJObject))

                        End If
                    End If
                End If
            Catch ex As Exception
                updateCheckboxData(uid, False, 0, "", "DELETION JSON ERROR: " & ex.Message & vbCrLf)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Follows the same walk as doJSON. Here part 3 is the substring that marks the lines to report
    ''' and remove.
    ''' </summary>
    Private Sub doCUTTEXT(ByVal doDelete As Boolean, ByVal uid As String, ByVal action As String, ByVal exludeWordsList As String())
        Dim pathsX As String() = {}

        Dim infoPARTS As String() = createArray_fixMissingItems(action, "|", 4)
        Dim path As String = infoPARTS(1)

        Dim fileFilter As String() = {}
        If infoPARTS(2).Length > 0 Then fileFilter = infoPARTS(2).Split(";")

        Dim StringContain As String = infoPARTS(3)

        pathsX = allPossiblePathInPath_AlsoExpandingENVvars(path)

        For Each item_PATH As String In pathsX

            If UF.CheckFolder(item_PATH) = False Then Continue For

            For Each filterX As String In fileFilter

                Dim fileList As String() = {}

                Try
                    fileList = Directory.GetFiles(item_PATH, filterX)
                Catch ex As Exception
                    Continue For
                End Try

                For Each item As String In fileList

                    Dim doNOTexclude As Boolean = True
                    For Each excludeWord As String In exludeWordsList
                        If item.Contains(excludeWord) Then doNOTexclude = False
                    Next

                    If doNOTexclude = False Then Continue For

                    If isUserHaveAccess2_gainPermissionsIfAdmin(False, uid, item) = True Then doCUTTEXT_HELPER(doDelete, uid, item, StringContain)
                Next
            Next
        Next
    End Sub

    Private Sub doCUTTEXT_HELPER(ByVal doDelete As Boolean, ByVal uid As String, ByVal path2file As String, ByVal StringContain As String)
        Try
            updateCheckboxData(uid, False, 0,
                "DATA FROM FILE: " & path2file & vbCrLf, "")
            Dim fileReader = New System.IO.StreamReader(path2file)
            ' Peek returns -1 at end of stream, so every line is read once. A line matches if it
            ' contains StringContain anywhere. An empty StringContain matches every line.
            Do While fileReader.Peek() > -1
                Dim text As String = fileReader.ReadLine()
                Dim toCatch As Boolean = False
                If text.Contains(StringContain) Then
                    toCatch = True
                End If
                If toCatch Then
                    updateCheckboxData(uid, False, text.Length, text & vbCrLf, "")
                End If
            Loop
            fileReader.Close()
        Catch ex As Exception
            updateCheckboxData(uid, False, 0, "", "READING CUTTEXT ERROR: " & ex.Message & vbCrLf)
        End Try

        ' Rebuilds the file from the lines that do not match, each ending in CRLF. For example,
        ' "a", "key=1", "b" with StringContain "key" becomes "a" CRLF "b" CRLF. Line endings
        ' become CRLF and a final CRLF is always added.
        If doDelete = True Then
            Try
                Dim newText As String = ""
                Dim fileReader = New System.IO.StreamReader(path2file)
                Do While fileReader.Peek() > -1
                    Dim text As String = fileReader.ReadLine()
                    Dim toCatch As Boolean = False
                    If text.Contains(StringContain) Then
                        toCatch = True
                    End If
                    If Not toCatch Then
                        newText &= text & vbCrLf
                    End If
                Loop
                ' The reader is closed before the file is overwritten, because an open
                ' StreamReader keeps the file in use.
                fileReader.Close()
                File.WriteAllText(path2file, newText)
            Catch ex As Exception
                updateCheckboxData(uid, False, 0, "", "DELETION CUTTEXT ERROR: " & ex.Message & vbCrLf)
            End Try
        End If
    End Sub

    '************************************************** SPECIAL PROTECTIONS
    '       bin
    Public Sub doSPECIAL(ByVal doDelete As Boolean, ByVal uid As String, ByVal action As String)

        ' Part 1 picks the mode, part 2 is a program or folder path and part 3 holds parameters.
        ' Only the branch whose mode equals part 1 runs.
        Dim infoPARTS As String() = createArray_fixMissingItems(action, "|", 4)
        Dim mode As String = infoPARTS(1)
        Dim path_program As String = infoPARTS(2)
        Dim params As String = infoPARTS(3)

        If mode = "X_ICONCACHE" Then X_ICONCACHE(doDelete, uid)

        If mode = "X_FF" Then
            ' For X_FF, params names a file that must exist inside each expanded folder; only
            ' folders where it exists are passed on.
            Dim fileList As String() = allPossiblePathInPath_AlsoExpandingENVvars(path_program)
            For Each path2 As String In fileList
                If UF.CheckFile(path2 & "\" & params) = True Then
                    X_FF(doDelete, uid, path2, params)
                End If
            Next
        End If

        If mode = "X_EXE" Then
            ' X_EXE has no view pass; the program runs only when deleting. A non-empty result is
            ' an error message and is reported as such.
            If doDelete = True Then
                Dim res As String = doSPECIAL_runEXEspecial(path_program, params)
                If res.Length > 0 Then updateCheckboxData(uid, False, 0, "", res)
            Else
                updateCheckboxData(uid, False, 0, "View not available for this area" & vbCrLf, "")
            End If
        End If

        If mode = "X_CLIPBOARD" Then
            ' The clipboard summary is reported in full before clearing, so the view shows what
            ' the clear removes.
            Dim clipboardText As String = getClipboardContents()
            updateCheckboxData(uid, False, clipboardText.Length, clipboardText & vbCrLf, "")
            If doDelete = True Then My.Computer.Clipboard.Clear()
        End If

        If mode = "X_BIN" Then
            Dim binSize As Long = BIN_Calculate()
            ' binSize may be -1 on failure or capped at Integer.MaxValue.
            updateCheckboxData(uid, False, binSize, "", "")
            If doDelete = True Then BIN_Empty()
        End If

    End Sub

    '************************************************** AUTO EXCLUDE

    Public Sub autoExclude_ADD_FILE_OR_FOLDER(ByVal path2problemFileOrFolder As String, ByVal uid As String)
        ' On first use, the user is asked once whether failing paths should be excluded
        ' automatically. No turns the feature off and saves "N". Yes clears the stored list and
        ' records the start time, so the question is not asked again.
        If PS_AUTOEXCLUDE = False Then Exit Sub
        Dim started As Long = UF.prefsGet_Long("Settings", "AutoExcludeStarted", 0)
        If started = 0 Then
            Dim answer As MsgBoxResult = MsgBox(UF.getTranslationApp("195") & vbCrLf & vbCrLf & path2problemFileOrFolder & vbCrLf & vbCrLf & UF.getTranslationApp("196"), MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, perAppOnly.SoftwareTitle)
            If answer = MsgBoxResult.No Then
                PS_AUTOEXCLUDE = False
                UF.prefsSave("Settings", "AutoExcludeFiles", "N")
                Exit Sub
            Else
                PS_AUTOEXCLUDE = True
                UF.prefsSave("Settings", "AutoExcludeFiles", "")
                UF.prefsSave("Settings", "AutoExcludeStarted", UF.GetUnixTimeNOW)
            End If
        End If
        Try
            ' Appends to a per-uid text file, one path per line, keeping earlier entries. Write
            ' errors are ignored, so a failed record never stops a cleaning run.
            Dim fileWriter As New IO.StreamWriter(path2autoExcludeDB & "\" & uid & ".txt", True)
            fileWriter.WriteLine(path2problemFileOrFolder)
            fileWriter.Close()
        Catch ex As Exception

        End Try
    End Sub

    '************************************************** SPECIAL PROTECTIONS
    '       bin
    '       clipboard
    '       X_EXE

    Private Function doSPECIAL_runEXEspecial(ByVal appPath As String, ByVal appParams As String) As String
        Try
            ' Runs the program hidden and blocks until it exits. The exit code is not checked: any
            ' run that starts returns "", and only an exception gives a message.
            Dim proc As New Process
            proc.StartInfo.FileName = appPath
            proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            proc.StartInfo.Arguments = appParams
            proc.StartInfo.CreateNoWindow = True
            proc.Start()
            proc.WaitForExit()
            proc.Close()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Private Function getClipboardContents() As String
        Dim sResult As String = ""
        ' Builds a readable description of the clipboard. Text and file lists are copied out,
        ' while images and audio are only noted as present.
        If Clipboard.ContainsText Then
            sResult &= "Clipboard contains text:" & vbCrLf
            Try
                Dim iData As IDataObject = Clipboard.GetDataObject()
                With iData
                    If .GetDataPresent(DataFormats.Text) Then
                        sResult &= iData.GetData(DataFormats.Text) & vbCrLf
                    End If
                End With
            Catch ex As Exception
                sResult &= "Error accessing text in the clipboard " & ex.Message & vbCrLf
            End Try
        End If

        If Clipboard.ContainsImage Then
            sResult &= "Clipboard contains some image" & vbCrLf
        End If

        If Clipboard.ContainsFileDropList Then
            sResult &= "Clipboard contains file list:" & vbCrLf
            Try
                Dim fileList As Specialized.StringCollection = My.Computer.Clipboard.GetFileDropList
                For Each fileItem As String In fileList
                    sResult &= fileItem & vbCrLf
                Next
            Catch ex As Exception
                sResult &= "Error accessing file list in the clipboard " & ex.Message & vbCrLf
            End Try
        End If

        If Clipboard.ContainsAudio Then
            sResult &= "Clipboard contains audio" & vbCrLf
        End If

        Return sResult
    End Function

    Private Sub BIN_Empty()
        Try
            ' The three SHERB flags: no confirmation, no progress UI and no sound. A
            ' root of Nothing covers the recycle bins on all drives.
            SHEmptyRecycleBin(0, Nothing, SHERB_NOCONFIRMATION Or SHERB_NOPROGRESSUI Or SHERB_NOSOUND)
            SHUpdateRecycleBinIcon()
        Catch ex As Exception
        End Try
    End Sub

    Private Function BIN_Calculate() As Long
        Dim BinSize As Long = -1
        Dim BinInfo64 As SHQUERYRBINFO64
        Dim BinInfo32 As SHQUERYRBINFO32
        Try
            ' The 64-bit and 32-bit query structures differ, so the variant is chosen by process
            ' bitness. cbSize must hold the structure size before the call. An empty root path
            ' queries the recycle bins on all drives.
            If Environment.Is64BitProcess Then
                BinInfo64.cbSize = Len(BinInfo64)
                SHQueryRecycleBin64("", BinInfo64)
                ' Sizes that do not fit a signed 32-bit value are capped at Integer.MaxValue. For
                ' example, 3 GB gives HighPart 0 and LowPart &HC0000000; the top bit is set, so
                ' 2147483647 is returned. A failed query returns -1.
                If (BinInfo64.i64Size.LowPart And &H80000000) = &H80000000 Or BinInfo64.i64Size.HighPart > 0 Then
                    BinSize = Integer.MaxValue
                Else
                    BinSize = BinInfo64.i64Size.LowPart
                End If
            Else
                BinInfo32.cbSize = Len(BinInfo32)
                SHQueryRecycleBin32("", BinInfo32)
                If (BinInfo32.i64Size.LowPart And &H80000000) = &H80000000 Or BinInfo32.i64Size.HighPart > 0 Then
                    BinSize = Integer.MaxValue
                Else
                    BinSize = BinInfo32.i64Size.LowPart
                End If
            End If
        Catch ex As Exception
            BinSize = -1
        End Try
        Return BinSize
    End Function

    Private Sub X_ICONCACHE(ByVal doDelete As Boolean, ByVal uid As String)

        ' Explorer keeps its icon and thumbnail cache databases under this folder of the local
        ' application data.
        Dim WPath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Microsoft\Windows\Explorer"

        If UF.CheckFolder(WPath) = False Then Exit Sub

        Dim cacheFiles As String() = {}
        Try
            ' Search covers subfolders too. Any listing error ends the method with nothing
            ' reported.
            cacheFiles = Directory.GetFiles(WPath, "*.db", SearchOption.AllDirectories)
        Catch ex As Exception
            Exit Sub
        End Try

        For Each cacheFile As String In cacheFiles
            ' Every .db file is listed as view text, but only IconCache.db directly in the folder
            ' contributes a size below.
            If cacheFile.EndsWith(".db") Then updateCheckboxData(uid, False, 0, cacheFile & vbCrLf, "")
        Next

        If UF.CheckFile(WPath & "\IconCache.db") Then
            Try
                Dim nF As New FileInfo(WPath & "\IconCache.db")
                updateCheckboxData(uid, False, nF.Length, "", "")
            Catch ex As Exception : End Try
        End If

        If doDelete = True Then

            Dim startInfo As New ProcessStartInfo()
            Try
                ' Explorer holds the cache files open, so it is force-closed first. WaitForExit,
                ' DoEvents and the 200 ms pause give the process time to release its locks before
                ' deletion.
                startInfo.Arguments = "/F /IM explorer.exe"
                startInfo.FileName = "taskkill"
                startInfo.WindowStyle = ProcessWindowStyle.Hidden
                Process.Start(startInfo).WaitForExit()
                Application.DoEvents()
                Thread.Sleep(200)
            Catch ex As Exception
                updateCheckboxData(uid, False, 0, "", "Failed to shut down EXPLORER" & vbCrLf)
            End Try

            For Each cacheFile As String In cacheFiles
                If cacheFile.EndsWith(".db") Then
                    Try
                        ' Attributes are reset to Normal so read-only or hidden cache files can be
                        ' deleted. A file that still fails is skipped quietly.
                        SetAttr(cacheFile, FileAttribute.Normal)
                        Kill(cacheFile)
                    Catch ex As Exception
                    End Try
                End If
            Next

            Try

                ' startInfo is reused from the taskkill call, so its arguments must be cleared
                ' before starting the shell again. The restart runs even if the shutdown above
                ' failed.
                startInfo.Arguments = ""
                startInfo.FileName = "explorer.exe"
                startInfo.WindowStyle = ProcessWindowStyle.Normal
                Process.Start(startInfo)
            Catch ex As Exception
                updateCheckboxData(uid, False, 0, "", "Failed to restart EXPLORER" & vbCrLf)
            End Try
        End If
    End Sub

End Module
End Namespace
