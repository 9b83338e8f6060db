' Keeps running tallies of bytes, OK log text and failure log text for each cleanup checkbox row,
' and refreshes the form's labels and icons from those tallies. It also scans registry keys and
' values described by an action string and can delete them. doREGISTRY parses the action and
' starts the recursive doREGISTRY_RegScanner. For each key, the scanner first lets
' doREGISTRY_RegScanner_OnlyValues handle the values, then descends into subkeys and removes
' emptied keys on the way back up. Every finding, deletion and failure is reported through
' updateCheckboxData, which writes to the shared dbCheckbox* and dbFilesBYTES dictionaries keyed
' by uid strings of the form "appID-index".
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Management
Imports System.Data

Namespace Wipe
Partial Public Class WIPEform
    Inherits System.Windows.Forms.Form

    ' *****************************************************************************************************************************************
    ' GLOBAL PLUGINS STUFF
    ' DELETING VAFRIABLES....
    ' MANAGING ITEMS DATABASE (checkboxes)
    ' MANAGING CUSTOM SETTINGS FOR PLUGINS IN SETTINGS
    ' THE ADVANCE LIST
    ' LIVE UPDATES UI
    ' stopwatch to be used in "updateCheckboxData"....

    Private Sub updateCheckboxData(ByVal uid As String, ByVal mustUpdate As Boolean,
                                       ByVal addNumberOfBytes As Long, ByVal addOKlog As String, ByVal addFAILlog As String)
        ' The tallies are added before any throttling check, so every call's contribution is kept
        ' even when the UI refresh is skipped; a negative addNumberOfBytes takes back bytes
        ' counted earlier, which is how failed deletions are undone.
        dbCheckboxBYTES(uid) += addNumberOfBytes
        dbCheckboxLOGOK(uid) += addOKlog
        dbCheckboxLOGFAIL(uid) += addFAILlog
        ' DECLARATIONS for appID and total number of files under that appID....
        Dim appID As String
        Dim countTot As Integer
        ' FOREACH ITEM CHECK THE VALUE AND SUM TOGETHER....
        ' GO THROUGH ALL ITEMS AND CONT HOW MANY ROWS ARE SELECTED OR NOT (1,2,3,4,) etc.....
        ' values from 5 to .... CAN BE COUNTERS OR SOMETHING ELSE.....
        If GRAND_DELETE_PROCESS Then GRAND_DELETE_BYTES += addNumberOfBytes
        ' A call that does not force a refresh only redraws when more than 400 ms have passed
        ' since the last redraw; passing mustUpdate True always redraws.
        If Not mustUpdate Then If UPD_CHK_STATUS_STOPWATCH.ElapsedMilliseconds > 400 Then mustUpdate = True
        ' if it's time to update the lab.....
        If mustUpdate Then
            UPD_CHK_STATUS_STOPWATCH.Restart()
            ' The app part is the text before the first dash, e.g. uid "12-3" gives appID "12".
            appID = uid.Split("-")(0)
            ' The fourth "|" field of the app's dbFilesH entry holds its number of rows, and the
            ' rows are numbered 1 to countTot.
            countTot = dbFilesH(appID).Split("|")(3)
            ' variable for checking existence of alert/warning icons...
            Dim gotError As Boolean = False
            ' and tot SIZE>0 or "processing" or "done" or "freed xyx bytes"
            Dim totSIZEfromSubCheckboxes As Long = 0
            ' Only selected rows are summed. Example: row 1 selected with 500 bytes, row 2 not
            ' selected with 300, row 3 selected with 200 and some fail log text gives a total of
            ' 700 and gotError True.
            For k = 1 To countTot
                If dbCheckboxSTATUS(appID & "-" & k) <> CHKStatuses.A_NotSelected Then
                    totSIZEfromSubCheckboxes += dbCheckboxBYTES(appID & "-" & k)
                    If dbCheckboxLOGFAIL(appID & "-" & k).ToString.Length > 0 Then gotError = True
                    If (dbCheckboxSTATUS(appID & "-" & k) = CHKStatuses.Z_AppIsRunning) Then gotError = True ' ok NOW SHOW IT.....
                End If
            Next
            ' total SIZE for appID
            dbFilesBYTES(appID) = totSIZEfromSubCheckboxes
            ' TOTAL GRAND BYTES (ONLY FOR APPS AND MAIN CHECKBOXES.....
            Dim totBYTES As Long = 0
            ' also, set the TOT SIZE IN LABEL AT TOP......
            For Each item As DictionaryEntry In dbFilesBYTES
                ' The grand total adds every app's stored total, so apps not refreshed lately
                ' contribute their last computed value.
                totBYTES += item.Value
            Next
            ' SHOW OR NOT THE "alert" plugin icon.....
            If gotError And PS_SHOWALERTICONOVERAPP Then
                ' The alert icon appears only when the preference allows it; otherwise it is
                ' always switched off, even with errors.
                switchIMGonWList(True, "alert", appID)
            Else
                switchIMGonWList(False, "alert", appID)
            End If
            ' SHOW OR NOT THE "trash" plugin icon.....
            If totSIZEfromSubCheckboxes > 0 And PS_SHOWTRASHICONOVERAPP Then
                switchIMGonWList(True, "trash", appID)
            Else
                switchIMGonWList(False, "trash", appID)
            End If
            ' NOW UPDATE THE SIZE INFO UNDER APPLICATION ICON/NAME.....
            Try
                ' The ControlCollection string indexer returns Nothing for an unknown name, so a
                ' missing link label makes the next line throw, and the empty Catch skips the
                ' whole size update for that app.
                Dim gengarLink As Windows.Forms.LinkLabel = WList.Controls(appID & ",gengar")
                If totSIZEfromSubCheckboxes > 0 Then
                    gengarLink.Text = giveCoolNumber(False, totSIZEfromSubCheckboxes)
                Else
                    gengarLink.Text = ""
                End If
                ' ==========================================
                If PS_REDOVERZERO Then
                    If totSIZEfromSubCheckboxes > 0 Then
                        ' With PS_REDOVERZERO on, any app holding bytes is highlighted in red and
                        ' a zero total resets to black on transparent.
                        gengarLink.LinkColor = Color.Red : gengarLink.BackColor = Color.MistyRose
                    Else
                        gengarLink.LinkColor = Color.Black : gengarLink.BackColor = Color.Transparent
                    End If
                Else
                    ' gotta DO NOTHING HERE as colours change in "switvhIMGonWList".......
                End If
                ' ==========================================
            Catch ex As Exception
            End Try
            ' NOW UPDATE THE SIZE INFO ON TOP-RIGHT LABELS....
            If totBYTES >= 0 Then
                ' Negative totals, which can arise after rollbacks, are not shown and the labels
                ' keep their previous text.
                grandTotalBytes.Text = giveCoolNumber(False, totBYTES)
                grandTotalBytes2.Text = giveCoolNumber(False, totBYTES)
            End If
            ' FOR CLEANUP ONLY..........
            If GRAND_DELETE_PROCESS Then
                If GRAND_DELETE_BYTES >= 0 Then
                    ' GRAND_DELETE_BYTES only grows while GRAND_DELETE_PROCESS is set; a negative
                    ' running value is shown as "0".
                    grandTotalBytes3.Text = giveCoolNumber(False, GRAND_DELETE_BYTES)
                Else
                    grandTotalBytes3.Text = "0"
                End If
                ' UPDATE the appIcon in the middle of the screen.....
                If Not PS_NOICONSDURINGCLEANUP Then PictureBoxDELETING.Image = getPictureFromFile_OrFromCache(pluginsFolder, dbFiles_SHORTPATHS(appID) & ".png", 100, 100)
            End If
            ' The AList row controls belong only to the app currently opened there, so row-level
            ' updates run only when that app is the one being reported.
            If appTitle_InAList = appID Then
                ' CHECKBOXES.......
                Try
                    ' The lookup uses the full uid, so only the row that made this call is
                    ' refreshed, not its sibling rows.
                    Dim garcounter As Windows.Forms.LinkLabel = AList.Controls(uid & ",alist,garcounter")
                    garcounter.Text = checkboxCounterLinkText(uid)
                    If dbCheckboxSTATUS(uid) = CHKStatuses.A_Processing Then
                        garcounter.LinkColor = Color.Red
                    Else
                        garcounter.LinkColor = Color.Black
                    End If
                Catch ex As Exception
                End Try
                Try
                    Dim rowCheckBox As Windows.Forms.CheckBox = AList.Controls(uid & ",alist,chk")
                    ' The checkbox is locked while its row is being processed, so the user cannot
                    ' change the selection mid-run.
                    If dbCheckboxSTATUS(uid) = CHKStatuses.A_Processing Then
                        rowCheckBox.Enabled = False
                    Else
                        rowCheckBox.Enabled = True
                    End If
                Catch ex As Exception
                End Try
                ' TRASH.......
                Try
                    Dim rowTrash As Windows.Forms.PictureBox = AList.Controls(uid & ",alist,trash")
                    ' The trash icon shows only for statuses not in this list, such as
                    ' A_DoneReady, Z_Canceled and Z_Issues.
                    If dbCheckboxSTATUS(uid) = CHKStatuses.A_Processing Or
                    dbCheckboxSTATUS(uid) = CHKStatuses.A_NotSelected Or
                    dbCheckboxSTATUS(uid) = CHKStatuses.A_Waiting Or
                    dbCheckboxSTATUS(uid) = CHKStatuses.Z_AppIsRunning Or
                    dbCheckboxSTATUS(uid) = CHKStatuses.Z_ClosingApp Or
                    dbCheckboxSTATUS(uid) = CHKStatuses.Z_NotAdmin Or
                    dbCheckboxSTATUS(uid) = CHKStatuses.Z_MustPRObutNotPRO Then
                        rowTrash.Visible = False
                    Else
                        rowTrash.Visible = True
                    End If
                Catch ex As Exception
                End Try
                ' NOW UPDATE THE "TARGET SIZE LABEL..... GARGAE LABEL SIZE INFO BECOMES "TOTAL..."
                Try
                    ' The app's total label in AList is keyed by appID, so it reflects the sum
                    ' over all selected rows computed above.
                    Dim appTotalLabel As Windows.Forms.Label = AList.Controls(appID & ",alist,gentrackc")
                    appTotalLabel.Text = giveCoolNumber(True, totSIZEfromSubCheckboxes)
                Catch ex As Exception
                End Try
            End If
        End If
        ' keep UI live.......
        If UPD_CHK_STATUS_STOPWATCH2.ElapsedMilliseconds > 150 Then
            ' Pumping messages every 150 ms keeps the window painting and accepting input during
            ' long scans on the UI thread, independently of the 400 ms redraw throttle; other
            ' event handlers can therefore run in the middle of this call.
            Application.DoEvents() : UPD_CHK_STATUS_STOPWATCH2.Restart()
        End If
    End Sub

    ''' <summary>
    ''' Returns "" for unselected rows, the byte count while processing or when done, a translated
    ''' status text for the other known statuses, and "NA" for any status not matched.
    ''' </summary>
    Private Function checkboxCounterLinkText(ByVal uid As String) As String
        If dbCheckboxSTATUS(uid) = CHKStatuses.A_NotSelected Then Return ""
        If dbCheckboxSTATUS(uid) = CHKStatuses.A_Processing Or dbCheckboxSTATUS(uid) = CHKStatuses.A_DoneReady Then Return giveCoolNumber(False, dbCheckboxBYTES(uid))
        Dim statusText As String = "NA"
        ' At most one of these checks matches, because each tests a different status.
        If dbCheckboxSTATUS(uid) = CHKStatuses.A_Waiting Then statusText = UF.getTranslationApp("188")
        If dbCheckboxSTATUS(uid) = CHKStatuses.Z_AppIsRunning Then statusText = UF.getTranslationApp("189")
        If dbCheckboxSTATUS(uid) = CHKStatuses.Z_Canceled Then statusText = UF.getTranslationApp("190")
        If dbCheckboxSTATUS(uid) = CHKStatuses.Z_ClosingApp Then statusText = UF.getTranslationApp("191")
        If dbCheckboxSTATUS(uid) = CHKStatuses.Z_Issues Then statusText = UF.getTranslationApp("192")
        If dbCheckboxSTATUS(uid) = CHKStatuses.Z_NotAdmin Then statusText = UF.getTranslationApp("193")
        If dbCheckboxSTATUS(uid) = CHKStatuses.Z_MustPRObutNotPRO Then statusText = UF.getTranslationApp("194")
        Return statusText
    End Function

    '#########################################################################################################################################################################
    '##########     DO THE NEW REGISTRY NEW ACTION TYPE.........................
    Private Sub doREGISTRY(ByVal doDelete As Boolean, ByVal uid As String, ByVal action As String, ByVal exludeWordsList As String())
        ' sample: REGISTRY|HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft|Windows|DIVE ; or
        '          REGISTRY|HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft|*|DIVE ; or
        '          REGISTRY|HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft|Windows; or
        '          REGISTRY|HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft| ; or               DO JUST THE KEY ITSELF ....
        Dim infoPARTS As String() = createArray_fixMissingItems(action, "|", 4)
        Dim k_regkey As String = infoPARTS(1)
        ' "*" is treated the same as an empty value filter.
        If infoPARTS(2) = "*" Then infoPARTS(2) = ""
        ' ====================================================
        Dim listOfKeys() As String = {}
        ' Value filters are separated by semicolons, e.g. "Windows;Run" gives {"Windows", "Run"}.
        If infoPARTS(2).Length > 0 Then listOfKeys = infoPARTS(2).Split(";")
        ' ====================================================
        Dim flags As String = infoPARTS(3)
        ' ====================================================
        Dim HKAREA As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
        ' Only paths beginning with HKEY_LOCAL_MACHINE switch hives; any other prefix is opened
        ' under CurrentUser.
        If k_regkey.StartsWith("HKEY_LOCAL_MACHINE") Then HKAREA = Microsoft.Win32.Registry.LocalMachine
        Dim allPathList() As String = k_regkey.Split("\")
        ' Removes the hive name and its backslash, e.g. "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft"
        ' becomes "SOFTWARE\Microsoft".
        Dim rpath As String = k_regkey.Substring(Len(allPathList(0)) + 1)
        ' PATH PRONTA
        ' ====================================================
        Dim dive2subdirs As Boolean = False
        Dim deleteTopFolder As Boolean = False
        ' The flags are matched as substrings, so "DIVE,DELTOP" sets both options.
        If flags.Contains("DIVE") Then dive2subdirs = True
        If flags.Contains("DELTOP") Then deleteTopFolder = True
        ' *************************************************************
        If PS_MANUALLY_EXCLUDED_ITEMS.Count > 0 Then
            For Each itm As String In PS_MANUALLY_EXCLUDED_ITEMS
                ' ReDim Preserve makes a new array one item longer for each manual exclusion, so
                ' the caller's array is left untouched and the extended copy is used from here on.
                ReDim Preserve exludeWordsList(exludeWordsList.Length) : exludeWordsList(exludeWordsList.Length - 1) = itm
            Next
        End If
        ' *************************************************************
        Dim regscannerSTARTOBJECT As New REGobject With {
            .HKAREA = HKAREA,
            .PATH = rpath
        }
        ' *************************************************************
        Dim killAllFLAG As Boolean = False : If infoPARTS(2) = "" Then killAllFLAG = True
        ' killAllFLAG is true only when no value filter was given; it allows counting and deleting whole
        ' keys.
        doREGISTRY_RegScanner(doDelete, uid, regscannerSTARTOBJECT, listOfKeys, flags, exludeWordsList, dive2subdirs, True, deleteTopFolder, killAllFLAG)
    End Sub

    ''' <summary>
    ''' Recursive walk over one key. isIt1stLevel is True only for the starting key, and
    ''' selected_ALL_ITEMS means no value filter was given.
    ''' </summary>
    Friend Sub doREGISTRY_RegScanner(ByVal doDelete As Boolean, ByVal uid As String, ByVal ro As REGobject, ByVal includeTheseKeys As String(),
                                      ByVal flags As String, ByVal exludeWordsList As String(),
                                      ByVal dive2subdirs As Boolean,
                                      ByVal isIt1stLevel As Boolean, ByVal deleteTopFolder As Boolean, ByVal selected_ALL_ITEMS As Boolean)
        ' The stop flag is checked once per key, so a stop request takes effect before the next
        ' key rather than partway through a key's values.
        If stopFLAG Then Return

        ' The values of this key are handled first whether or not subkeys will be visited.
        doREGISTRY_RegScanner_OnlyValues(doDelete, uid, ro, includeTheseKeys, flags, exludeWordsList)

        If dive2subdirs Then
            ' Counts the characters of the full key name, e.g. "HKEY_CURRENT_USER" (17) + 1 +
            ' "Software\X" (10) = 28.
            Dim totalNumberOfBytes As Long = ro.HKAREA.ToString.Length + 1 + ro.PATH.Length
            Dim regKey As Microsoft.Win32.RegistryKey = Nothing
            Try
                ' The key is opened writable only when deleting, since DeleteSubKey and the
                ' emptiness check need this handle.
                regKey = ro.HKAREA.OpenSubKey(ro.PATH, doDelete)
            Catch ex As Exception
                Return
            End Try
            If regKey Is Nothing Then Return
            ' =============================================
            ' TOP FOLDER AND JUST-COUNT-NUMBER-OF-LETTERS STUFF
            ' =============================================
            If ((Not isIt1stLevel) Or (isIt1stLevel And deleteTopFolder)) And selected_ALL_ITEMS And exludeWordsList.Count = 0 And includeTheseKeys.Count = 0 Then
                If PS_COUNTNAMES Then
                    ' PS_COUNTNAMES decides whether the key name's length is added to the byte
                    ' tally or only logged.
                    updateCheckboxData(uid, False, totalNumberOfBytes, ro.HKAREA.ToString & "\" & ro.PATH & vbCrLf, "")
                Else
                    updateCheckboxData(uid, False, 0, ro.HKAREA.ToString & "\" & ro.PATH & vbCrLf, "")
                End If
            End If
            ' =============================================
            Try
                ' A subkey is skipped when its name contains any exclusion word (case-sensitive),
                ' together with everything under it.
                For Each k As String In regKey.GetSubKeyNames
                    Dim okToInclude As Boolean = True
                    For Each jx As String In exludeWordsList
                        If k.Contains(jx) Then okToInclude = False
                    Next
                    If okToInclude = False Then Continue For
                    Dim newObj As New REGobject With {
                        .HKAREA = ro.HKAREA,
                        .PATH = ro.PATH & "\" & k
                    }
                    ' now do again, for each new path.......
                    doREGISTRY_RegScanner(doDelete, uid, newObj, includeTheseKeys, flags, exludeWordsList, dive2subdirs, False, deleteTopFolder, selected_ALL_ITEMS)
                Next
            Catch ex As Exception
            End Try
            ' =============================================
            ' TOP FOLDER AND JUST-COUNT-NUMBER-OF-LETTERS STUFF
            ' =============================================
            If doDelete And selected_ALL_ITEMS Then
                ' Deletion happens after the children have been visited, so a key is removed only
                ' once recursion has emptied it; keys still holding values or subkeys are kept and
                ' not reported.
                If (Not isIt1stLevel) Or (isIt1stLevel And deleteTopFolder) Then
                    ' ==== TOP FOLDER   ==================================
                    ' ==== IF NO MORE VAULES OR SUBKEYS  =================
                    If regKey.GetValueNames.Count = 0 And regKey.GetSubKeyNames.Count = 0 Then
                        Try
                            ' DeleteSubKey takes the path relative to the hive root.
                            ro.HKAREA.DeleteSubKey(ro.PATH)
                            updateCheckboxData(uid, False, 0, "DELETED OK: " & ro.HKAREA.ToString & "\" & ro.PATH & vbCrLf, "")
                        Catch ex As Exception
                            If PS_COUNTNAMES And exludeWordsList.Count = 0 And includeTheseKeys.Count = 0 Then
                                ' The bytes are taken back under the same conditions in which they
                                ' were counted above, so the tally stays consistent after a failed
                                ' deletion.
                                updateCheckboxData(uid, False, (totalNumberOfBytes * -1), "", "FAILED TO DELETE: " & ro.HKAREA.ToString & "\" & ro.PATH & " - " & ex.Message & vbCrLf)
                            Else
                                updateCheckboxData(uid, False, 0, "", "FAILED TO DELETE: " & ro.HKAREA.ToString & "\" & ro.PATH & " - " & ex.Message & vbCrLf)
                            End If
                        End Try
                    End If
                End If
            End If
            ' Closes the handle opened for the scan; the early returns above happen before any
            ' handle is held.
            regKey.Close()
        End If
    End Sub

    ''' <summary>
    ''' Reports, and optionally deletes, the values directly inside one key without visiting its
    ''' subkeys.
    ''' </summary>
    Private Sub doREGISTRY_RegScanner_OnlyValues(ByVal doDelete As Boolean, ByVal uid As String, ByVal ro As REGobject, ByVal includeTheseKeys As String(),
                                             ByVal flags As String, ByVal exludeWordsList As String())
        ' REGISTRY|HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft|Windows|DIVE 
        ' ----    did not add DELTOP as with DIVE it does the top KEY as well....
        Dim rK As Microsoft.Win32.RegistryKey = Nothing
        Try
            ' As in the scanner, write access is requested only when deleting; a key that cannot
            ' be opened is skipped silently.
            rK = ro.HKAREA.OpenSubKey(ro.PATH, doDelete)
        Catch ex As Exception
            Return
        End Try
        If rK Is Nothing Then Return
        ' execute only if VALUES in theKEY ==========================================================
        For Each rValue As String In rK.GetValueNames()
            ' NOW EXCLUDE THE <EXCLUDE> keys.
            ' now we have all keys insode the path. IF WE MUST INCLUDE ONLY SPECIFIC KEYS THEN SKIP THEM...
            Dim okToInclude As Boolean = True
            ' Exclusion wins: a value whose name contains any exclusion word is skipped even if it
            ' also matches a filter.
            For Each jx As String In exludeWordsList
                If rValue.Contains(jx) Then okToInclude = False
            Next
            If okToInclude = False Then Continue For
            ' ------ include JUST keys specified and continue only if we found one....
            If includeTheseKeys.Length > 0 Then
                Dim matched As Boolean = False
                ' Filters match by substring, e.g. "Recent" matches both "RecentDocs" and
                ' "MyRecentList".
                For Each jx As String In includeTheseKeys
                    If rValue.Contains(jx) Then matched = True
                Next
                If matched = False Then Continue For
            End If
            ' ------ get the VALUE for the key
            Dim totalNumberOfBytes As Long = 0
            Dim valueGOTFROMREGL As String = ""
            Try
                ' ACCORDING TO THE ACTUAL VALUE TYPE DO THINGS......
                Dim vK As Microsoft.Win32.RegistryValueKind = rK.GetValueKind(rValue)
                ' STRING STUFF
                If vK = Microsoft.Win32.RegistryValueKind.ExpandString Or vK = Microsoft.Win32.RegistryValueKind.String Then
                    valueGOTFROMREGL = CType(rK.GetValue(rValue), String)
                    totalNumberOfBytes += Len(valueGOTFROMREGL)
                End If
                ' MULTIPLE STRINGS...
                If vK = Microsoft.Win32.RegistryValueKind.MultiString Then
                    For Each elem As String In CType(rK.GetValue(rValue), String())
                        totalNumberOfBytes += Len(elem)
                        valueGOTFROMREGL &= elem
                    Next
                End If
                ' BINARY STUFF
                If vK = Microsoft.Win32.RegistryValueKind.Binary Then
                    Dim binaryValue As Byte()
                    binaryValue = rK.GetValue(rValue)
                    ' The byte estimate counts the full binary length even when the printed text
                    ' is replaced below.
                    totalNumberOfBytes += (binaryValue.Length * 2)
                    If Not binaryValue Is Nothing Then
                        ' Binary data over 2000 bytes is not printed as hex, which keeps the log
                        ' line short.
                        If binaryValue.Count > 2000 Then
                            valueGOTFROMREGL = "[Too big value to print]"
                        Else
                            For i As Integer = 0 To binaryValue.Count - 1
                                valueGOTFROMREGL &= Hex(binaryValue(i)).PadLeft(2, "0"c) & " "
                            Next
                        End If
                    End If
                End If
                ' THE INTEGER STUFF
                If vK = Microsoft.Win32.RegistryValueKind.DWord Then totalNumberOfBytes += 4 : valueGOTFROMREGL = rK.GetValue(rValue).ToString
                If vK = Microsoft.Win32.RegistryValueKind.QWord Then totalNumberOfBytes += 8 : valueGOTFROMREGL = rK.GetValue(rValue).ToString
                ' OK, WE FINISHED. JUST CONT THE SIZE AND BEFINE WHAT WE ARE GOING TO SHOW IN BREDASTINO......
                ' IF VALUE IS UNDEFINED OR UKNOWN DO THE BETTER WE GET, A TOSTRING RESULT.....
                If vK = Microsoft.Win32.RegistryValueKind.Unknown Or vK = Microsoft.Win32.RegistryValueKind.None Then
                    ' For other kinds, the length of the value's ToString text is used as its
                    ' size.
                    Dim rawValue As String = rK.GetValue(rValue).ToString : totalNumberOfBytes += rawValue.Length : valueGOTFROMREGL = rawValue
                End If
                totalNumberOfBytes += rValue.Length
            Catch ex As Exception
                ' After a read error the loop still goes on to log the value as found with
                ' whatever was gathered, and still tries to delete it.
                updateCheckboxData(uid, False, 0, "", "ERROR GETTING INFO: " & ro.HKAREA.ToString & "\" & ro.PATH & "\" & rValue & " - " & ex.Message & vbCrLf)
            End Try
            updateCheckboxData(uid, False, totalNumberOfBytes, ro.HKAREA.ToString & "\" & ro.PATH & "\" & rValue & " : " & valueGOTFROMREGL & vbCrLf, "")

            If doDelete Then
                Try
                    ' Passing False means a value that is already gone does not throw, so it is
                    ' logged as deleted.
                    rK.DeleteValue(rValue, False)
                    updateCheckboxData(uid, False, 0, "DELETED OK: " & ro.HKAREA.ToString & "\" & ro.PATH & "\" & rValue & vbCrLf, "")
                Catch ex As Exception
                    ' A failed delete takes back the bytes counted for this value, so the tally
                    ' only keeps what was actually removed.
                    updateCheckboxData(uid, False, (totalNumberOfBytes * -1), "", "ERROR DELETING: " & ro.HKAREA.ToString & "\" & ro.PATH & "\" & rValue & " - " & ex.Message & vbCrLf)
                End Try
            End If
        Next
        ' Closed after all values are processed; deleting values needed the writable handle opened
        ' above.
        rK.Close()
    End Sub

End Class
End Namespace
