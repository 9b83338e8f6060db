' Lists, and on request deletes, the rows of a moz_places SQLite database whose ids are not used
' as a bookmark's fk, reporting each row and error through updateCheckboxData. It also declares a
' status enum and a few structures, and runs an external erase tool on one file. The tool must
' exist at eraseToolPath; if it is missing, it is decrypted from a bundled template first. Module
' state ties these steps together: PS_SECURELYERASEFILES is cleared when the tool cannot be
' prepared, PS_PASSES sets its pass count, eraseToolProcess holds the running tool, and stopFLAG
' cancels it.
Imports System.Diagnostics.Process
Imports System.IO
Imports System.Text
Imports System.Threading
Imports Microsoft.Win32
Imports System.Management
Imports System.Data.SQLite

Namespace Wipe
Partial Module WIPE

    ''' <summary>
    ''' Makes three passes, each on its own connection to the same file: build the exclusion, list
    ''' the rows, then delete them. When no bookmark has fk&gt;0, subquery stays empty, so the
    ''' listing and the delete cover all of moz_places.
    ''' </summary>
    Private Sub X_FF(ByVal doDelete As Boolean, ByVal uid As String, path2SQLiteFolder As String, sqlFileName As String)
        Dim subquery As String = ""
        Try
            ' The database path is the folder and file name joined with a backslash, so folder
            ' C:\p and file x.sqlite give "Data Source = C:\p\x.sqlite;".
            Using connection = New SQLiteConnection("Data Source = " & path2SQLiteFolder & "\" & sqlFileName & ";"), dbcmd = New SQLiteCommand("SELECT * FROM moz_bookmarks where fk>0", connection)
                connection.Open()
                Using objReader = dbcmd.ExecuteReader()
                    Do While objReader.Read()
                        For colNM = 0 To objReader.FieldCount - 1
                            Dim cName = objReader.GetName(colNM)
                            Dim cValue = objReader(colNM)
                            ' Any bookmark excludes every place that a bookmark's fk points to, in one
                            ' subquery, however many bookmarks there are.
                            If cName = "fk" Then subquery = " AND id NOT IN (SELECT fk FROM moz_bookmarks WHERE fk>0)"
                        Next
                    Loop
                End Using
            End Using
        Catch ex As Exception
            ' If the bookmarks cannot be read, nothing is listed or deleted, so bookmarked pages
            ' are never removed with an empty exclusion list. The error is reported.
            updateCheckboxData(uid, False, 0, "", "ERROR: " & ex.Message & vbNewLine)
            Return
        End Try
        Try
            Using connection = New SQLiteConnection("Data Source = " & path2SQLiteFolder & "\" & sqlFileName & ";"), dbcmd = New SQLiteCommand("select * from moz_places where id>0" & subquery, connection)
                connection.Open()
                Using objReader = dbcmd.ExecuteReader()
                    Do While objReader.Read()
                        Dim ROW_TEXT As String = ""
                        For colNM = 0 To objReader.FieldCount - 1
                            Dim cName = objReader.GetName(colNM)
                            Dim cValue = objReader(colNM)
                            ' Blob columns are written as Base64 so the row text stays printable,
                            ' and every other value uses ToString.
                            If cValue.GetType().Name = "Byte[]" Then
                                Dim bytes As Byte() = cValue
                                ROW_TEXT &= cName & " " & System.Convert.ToBase64String(bytes) & " "
                            Else
                                ROW_TEXT &= cName & " " & cValue.ToString & " "
                            End If
                        Next
                        ' Each row is reported on its own line, with the text length (before the
                        ' newline) as the numeric argument.
                        updateCheckboxData(uid, False, ROW_TEXT.Length, ROW_TEXT & vbNewLine, "")
                    Loop
                End Using
            End Using
        Catch ex As Exception
            ' A listing failure is reported but does not stop the delete step below.
            updateCheckboxData(uid, False, 0, "", "ERROR: " & ex.Message & vbNewLine)
        End Try
        If doDelete Then
            Try
                ' The delete reuses the same bookmark exclusion as the listing, so bookmarked
                ' places are kept.
                Using connection1 = New SQLiteConnection("Data Source = " & path2SQLiteFolder & "\" & sqlFileName & ";"), dbcmd1 = New SQLiteCommand("Delete from moz_places where 1=1" & subquery, connection1)
                    connection1.Open()
                    dbcmd1.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                updateCheckboxData(uid, False, 0, "", "ERROR: " & ex.Message & vbNewLine)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Negative values are blocking or failure states, and zero and above are the normal progress
    ''' states.
    ''' </summary>
    Public Enum CHKStatuses
        Z_MustPRObutNotPRO = -6
        Z_Issues = -5
        Z_Canceled = -4
        Z_ClosingApp = -3
        Z_AppIsRunning = -2
        Z_NotAdmin = -1
        A_DoneReady = 0
        A_Waiting = 1
        A_Processing = 2
        A_NotSelected = 3
    End Enum

    Public Structure FSobject
        Dim isFolder As Boolean
        Dim path As String
    End Structure

    Public Structure REGobject
        Dim HKAREA As RegistryKey
        Dim PATH As String
        Dim KEY As String
    End Structure

    Public Structure SHQUERYRBINFO64
        Dim cbSize As Long
        Dim i64Size As ULARGE_INTEGER
        Dim i64NumItems As ULARGE_INTEGER
    End Structure

    ''' <summary>
    ''' Matches the 64-bit variant except that cbSize is an Integer instead of a Long.
    ''' </summary>
    Public Structure SHQUERYRBINFO32
        Dim cbSize As Integer
        Dim i64Size As ULARGE_INTEGER
        Dim i64NumItems As ULARGE_INTEGER
    End Structure

    ''' <summary>
    ''' Holds a 64-bit count as two 32-bit halves, HighPart above LowPart.
    ''' </summary>
    Public Structure ULARGE_INTEGER
        Public LowPart As Integer
        Public HighPart As Integer
    End Structure


    ''' <summary>
    ''' Any failure while preparing the tool clears PS_SECURELYERASEFILES, shows a message and
    ''' returns without erasing anything.
    ''' </summary>
    Private Sub eraseTool_runOnFile(ByVal path2 As String)

        If Not UF.CheckFile(eraseToolPath) Then
            Dim pathToEncryptedTool As String
            ' The 64-bit OS uses template2.bin, and otherwise template1.bin is decrypted.
            If Environment.Is64BitOperatingSystem Then
                pathToEncryptedTool = UF.Path_ProgramFiles_AppOnly & "\" & "template2.bin"
            Else
                pathToEncryptedTool = UF.Path_ProgramFiles_AppOnly & "\" & "template1.bin"
            End If
            If Not UF.CheckFile(pathToEncryptedTool) Then
                PS_SECURELYERASEFILES = False
                MsgBox("3300: Incorrect installation, please re-install.", MsgBoxStyle.Critical, perAppOnly.SoftwareTitle) : Return
            End If
            ' An empty string means success, but the output file is still checked afterwards,
            ' because decryption can report no error yet leave no file.
            Dim decryptError = UF.FileDecryptionX(perAppOnly.SoftwareTitle, pathToEncryptedTool, eraseToolPath, Nothing)
            If decryptError.Length > 0 Then
                PS_SECURELYERASEFILES = False
                MsgBox(decryptError, MsgBoxStyle.Critical, perAppOnly.SoftwareTitle)
                Return
            End If
            If Not UF.CheckFile(eraseToolPath) Then
                PS_SECURELYERASEFILES = False
                MsgBox("3302: The template could not be saved.", MsgBoxStyle.Critical, perAppOnly.SoftwareTitle)
                Return
            End If
        End If
        ' With PS_PASSES 3 and path C:\a b.txt, the arguments end in -p 3 "C:\a b.txt", and the
        ' quotes keep the spaces inside one argument.
        Dim pr As New ProcessStartInfo(eraseToolPath, "-accepteula -nobanner -q -s -p " & PS_PASSES & " """ & path2 & """")
        ' UseShellExecute must be False for output redirection, and BeginOutputReadLine needs that
        ' redirection.
        pr.CreateNoWindow = True : pr.UseShellExecute = False : pr.RedirectStandardOutput = True
        pr.WindowStyle = ProcessWindowStyle.Hidden
        Try
            eraseToolProcess = Start(pr)
            eraseToolProcess.PriorityBoostEnabled = True
            eraseToolProcess.PriorityClass = ProcessPriorityClass.RealTime
            eraseToolProcess.BeginOutputReadLine()
        Catch ex As Exception : Return
        End Try
        ' Polls every 200 ms, with DoEvents keeping the UI responsive; a set stopFLAG kills the
        ' tool, and the loop ends once the exit is seen.
        Do Until eraseToolProcess.HasExited
            If stopFLAG Then
                Try : eraseToolProcess.Kill() : Catch ex As Exception : End Try
            End If
            Application.DoEvents() : Thread.Sleep(200)
        Loop
        ' Errors during cleanup are ignored, like those from the final Kill below.
        Try : eraseToolProcess.Dispose() : eraseToolProcess.Close() : Application.DoEvents() : Catch ex As Exception : End Try
        Thread.Sleep(200)
        Try
            If eraseToolProcess IsNot Nothing Then eraseToolProcess.Kill()
        Catch ex As Exception
        End Try
    End Sub

End Module
End Namespace
