' Runs each cleanup item (one checkbox of an app) through a check-then-process pipeline and keeps
' the per-item tables and the on-screen counters in step. process1 checks an item's preconditions,
' then dispatches on the prefix of its ACTION to a handler, either for one scan pass or for a
' delete pass followed by a rescan pass. updateCheckboxData accumulates the byte counts and log
' text for each item and refreshes the form at a limited rate. Shared state lives in the
' dbCheckbox* tables keyed by "app-number", in currentlyProcessingUID, and in the GRAND_DELETE_*
' totals used during a full cleanup. doREGISTRY turns a REG| action into a hive, a path and flags
' for the registry scanner, and update_forAllTheTimeLabels shows lifetime statistics.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Namespace Wipe
Partial Module WIPE



    ''' <summary>
    ''' Refreshes the lifetime-savings labels on the form and, when an app is open in AList, that
    ''' app's own lifetime line.
    ''' </summary>
    Sub update_forAllTheTimeLabels()

        ' With statistics turned off, these labels show powerInfo or translation 182 instead of
        ' totals.
        If PS_SAVESTATS = True Then
            Dim firstUsed_UNIX As Long = prefsGet_Long("Settings", "FirstUseUNIX", 0) 'always exists!
            ' Int truncates to whole days, so 172,799 elapsed seconds shows 1 day.
            Dim daysSinceFirstUsed_UNIX As Long = Int((GetUnixTimeNOW() - firstUsed_UNIX) / 86400)

            Dim bytesFromAllApps As Long = GI_statsTOTAL()
            Dim bytesFromAllApps4tooltip As String = giveCoolNumber(True, bytesFromAllApps)

            Dim bytesFromAllApps4indicator As String = bytesFromAllApps4tooltip & " (" & getTranslationApp("185") & " " & daysSinceFirstUsed_UNIX & " " & getTranslationApp("39") & ")"
            ' With zero bytes saved, the three headline labels fall back to powerInfo, while
            ' Label17 and Label14 below still show the zero total.
            If bytesFromAllApps > 0 Then
                WIPEform.Label1.Text = getTranslationApp("184") & vbCrLf & bytesFromAllApps4tooltip
                WIPEform.Label9.Text = getTranslationApp("183") & ": " & bytesFromAllApps4indicator
                WIPEform.Label16.Text = getTranslationApp("183") & ": " & bytesFromAllApps4indicator
            Else
                WIPEform.Label1.Text = powerInfo()
                WIPEform.Label9.Text = powerInfo()
                WIPEform.Label16.Text = powerInfo()
            End If

            WIPEform.Label17.Text = getTranslationApp("183") & ": " & bytesFromAllApps4indicator
            WIPEform.Label14.Text = bytesFromAllApps4indicator


        Else
            WIPEform.Label1.Text = powerInfo()
            WIPEform.Label9.Text = powerInfo()
            WIPEform.Label16.Text = getTranslationApp("182")
            WIPEform.Label17.Text = getTranslationApp("182")
            WIPEform.Label14.Text = getTranslationApp("182")
        End If

        ' Skipped while no app is selected in AList, which leaves the title empty.
        If appTitle_InAList.Length > 0 Then 'if we ever click on an element from WLIST
            If PS_SAVESTATS = True Then

                Dim bytesForThisApp As Long = 0
                ' Sums each stored stat whose key begins with the title and a dash, which is the
                ' form of the per-checkbox keys "title-1", "title-2" and so on.
                For Each stat As DictionaryEntry In dbCheckboxSTATSbytes
                    If stat.Key.ToString.StartsWith(appTitle_InAList & "-") Then
                        bytesForThisApp += stat.Value
                    End If
                Next

                ' Records the first-seen time on demand so the days calculation below has a value;
                ' a freshly added entry gives 0 days.
                If dbCheckboxSTATSdates.ContainsKey(appTitle_InAList & "-firstSeen") = False Then
                    dbCheckboxSTATSdates.Add(appTitle_InAList & "-firstSeen", GetUnixTimeNOW)
                End If

                Dim daysSinceFirstSeen_forThisApp As Long = Int((GetUnixTimeNOW() - dbCheckboxSTATSdates(appTitle_InAList & "-firstSeen")) / 86400)

                ' Row controls are looked up by the composite name "title,alist,forallthetime".
                Dim forAllTheTimeLabel As Label = WIPEform.AList.Controls(appTitle_InAList & ",alist,forallthetime")
                forAllTheTimeLabel.Text = getTranslationApp("187") & ": " & giveCoolNumber(True, bytesForThisApp) & " (" & getTranslationApp("185") & " " & daysSinceFirstSeen_forThisApp & " " & getTranslationApp("39") & ")"

            End If
        End If
    End Sub

    ''' <summary>
    ''' Processes one item, whose key is "appTitle-chkID". Checks run in order: unchecked, PRO
    ''' required, admin required, app still running, stop requested. Each failed check sets a
    ''' status, forces a UI refresh and clears currentlyProcessingUID before returning, so no early
    ''' exit leaves the item marked as in progress.
    ''' </summary>
    Sub process1(ByVal doDelete As Boolean, ByVal appTitle As String, ByVal chkID As Integer)
        Dim localUID As String = appTitle & "-" & chkID
        currentlyProcessingUID = localUID
        currentlyProcessingAPP = appTitle

        Dim dbPrefs As New Hashtable
        dbPrefs = dbCheckboxPREFS.Item(localUID)


        Dim excludeWordsList() As String = {} 'exclude lines that match these words

        ' The first-seen date is recorded even when the item is then skipped.
        If dbCheckboxSTATSdates.ContainsKey(appTitle & "-firstSeen") = False Then
            dbCheckboxSTATSdates.Add(appTitle & "-firstSeen", GetUnixTimeNOW)
        End If

        If isCheckboxChecked(localUID) = False Then
            dbCheckboxSTATUS(localUID) = CHKStatuses.A_NotSelected
            updateCheckboxData(localUID, True, 0, "", "")
            currentlyProcessingUID = ""
            Return
        End If

        If dbPrefs("PRO") = "Y" Then
            If UActivated = False Then
                dbCheckboxSTATUS(localUID) = CHKStatuses.Z_MustPRObutNotPRO
                updateCheckboxData(localUID, True, 0, "", "")
                currentlyProcessingUID = ""
                Return
            End If
        End If
        If dbPrefs("ADMIN") = "Y" Then
            If IsRunningAsAdministrator() = False Then
                dbCheckboxSTATUS(localUID) = CHKStatuses.Z_NotAdmin
                updateCheckboxData(localUID, True, 0, "", "")
                currentlyProcessingUID = ""
                Return
            End If
        End If

        ' Running instances are closed before their data is touched. If closing fails, the
        ' Z_AppIsRunning status is counted as an issue by updateCheckboxData.
        If countAllInstancesOfApp(appTitle) > 0 Then
            dbCheckboxSTATUS(localUID) = CHKStatuses.Z_ClosingApp
            updateCheckboxData(localUID, True, 0, "", "")
            If closeAllInstancesOfApp(appTitle) = False Then
                dbCheckboxSTATUS(localUID) = CHKStatuses.Z_AppIsRunning
                updateCheckboxData(localUID, True, 0, "", "")
                currentlyProcessingUID = ""
                Return
            End If
        End If

        ' stopFLAG is checked here, before any work, and again after the passes.
        If stopFLAG = True Then
            dbCheckboxSTATUS(localUID) = CHKStatuses.Z_Canceled
            updateCheckboxData(localUID, True, 0, "", "")
            currentlyProcessingUID = ""
            Return
        End If

        ' EXCLUDE holds words separated by ';'; when it is empty the exclusion list stays empty.
        If dbPrefs("EXCLUDE").length > 0 Then
            excludeWordsList = dbPrefs("EXCLUDE").Split(";")
        End If


        Dim LOG_ISSUES As String = ""
        Dim LOG_PROCESSED_OK As String = ""

        Dim deletePasses() As Boolean

        ' A scan uses {False}. A delete uses {True, False}: delete, then rescan with the same
        ' handler, so the byte count left on the item is what remains.
        If doDelete = False Then deletePasses = {False}
        If doDelete = True Then deletePasses = {True, False}
        For Each deleteThisPass In deletePasses

            ' These reset at the start of every pass, so after the handler runs dbCheckboxBYTES
            ' holds only this pass's count.
            dbCheckboxBYTES(localUID) = 0
            dbCheckboxLOGFAIL(localUID) = ""
            dbCheckboxLOGOK(localUID) = ""
            dbCheckboxSTATUS(localUID) = CHKStatuses.A_Processing
            updateCheckboxData(localUID, True, 0, "", "")

            ' The prefixes are distinct, so at most one handler runs; an unknown prefix leaves the
            ' pass at 0 bytes with empty logs.
            If dbPrefs("ACTION").StartsWith("CUTTEXT|") = True Then doCUTTEXT(deleteThisPass, localUID, dbPrefs("ACTION"), excludeWordsList)
            If dbPrefs("ACTION").StartsWith("JSON|") = True Then doJSON(deleteThisPass, localUID, dbPrefs("ACTION"), excludeWordsList)
            If dbPrefs("ACTION").StartsWith("SQL|") = True Then WIPEform.doSQL(deleteThisPass, localUID, dbPrefs("ACTION"), excludeWordsList)
            If dbPrefs("ACTION").StartsWith("SPECIAL|") = True Then doSPECIAL(deleteThisPass, localUID, dbPrefs("ACTION"))
            If dbPrefs("ACTION").StartsWith("REG|") = True Then doREGISTRY(deleteThisPass, localUID, dbPrefs("ACTION"), excludeWordsList)
            If dbPrefs("ACTION").StartsWith("FS|") = True Then WIPEform.doFILESYSTEM(deleteThisPass, localUID, dbPrefs("ACTION"), excludeWordsList)

            ' Only the delete pass feeds lifetime statistics, and its logs are saved because the
            ' rescan's reset would wipe them. Example during a full cleanup: the delete pass
            ' reports 500 bytes, adding 500; the rescan reports 20, adding 20; the subtraction
            ' removes 20, so the net is 500 and the item shows 20.
            If deleteThisPass = True Then
                GI_statsADD(appTitle, chkID, dbCheckboxBYTES(localUID))
                LOG_ISSUES = dbCheckboxLOGFAIL(localUID)
                LOG_PROCESSED_OK = dbCheckboxLOGOK(localUID)
            ElseIf doDelete And GRAND_DELETE_PROCESS Then
                ' The rescan measures what is left, which was not deleted.
                GRAND_DELETE_BYTES -= dbCheckboxBYTES(localUID)
            End If

        Next


        ' Puts back the delete-pass logs; the byte count deliberately stays at the rescan's
        ' figure.
        If doDelete = True Then
            dbCheckboxLOGFAIL(localUID) = LOG_ISSUES
            dbCheckboxLOGOK(localUID) = LOG_PROCESSED_OK
        End If

        ' Issues take priority over a cancel, and a cancel over done.
        If dbCheckboxLOGFAIL(localUID).ToString.Length > 0 Then
            dbCheckboxSTATUS(localUID) = CHKStatuses.Z_Issues
            updateCheckboxData(localUID, True, 0, "", "")
            currentlyProcessingUID = ""
        Else
            If stopFLAG = True Then
                dbCheckboxSTATUS(localUID) = CHKStatuses.Z_Canceled
                updateCheckboxData(localUID, True, 0, "", "")
                currentlyProcessingUID = ""
            Else
                dbCheckboxSTATUS(localUID) = CHKStatuses.A_DoneReady
                updateCheckboxData(localUID, True, 0, "", "")
                currentlyProcessingUID = ""
            End If
        End If

    End Sub

    ''' <summary>
    ''' Always accumulates into the item's tables. Calling with 0 and empty strings and mustUpdate
    ''' True, as process1 does, forces a refresh after a status change without altering any data.
    ''' </summary>
    Sub updateCheckboxData(ByVal uid As String, ByVal mustUpdate As Boolean, ByVal addNumberOfBytes As Long, ByVal addOKlog As String, ByVal addFAILlog As String)

        dbCheckboxBYTES(uid) += addNumberOfBytes
        dbCheckboxLOGOK(uid) += addOKlog
        dbCheckboxLOGFAIL(uid) += addFAILlog


        ' Counts toward the cleanup total only while a full cleanup is running; process1 takes
        ' back what its rescan pass adds.
        If GRAND_DELETE_PROCESS Then GRAND_DELETE_BYTES += addNumberOfBytes


        ' Unforced calls refresh the form at most once per 400 ms; the accumulation above still
        ' happens when the refresh is skipped.
        If mustUpdate = False Then
            If UPD_CHK_STATUS_STOPWATCH.ElapsedMilliseconds > (400) Then
                mustUpdate = True
            End If
        End If

        If mustUpdate = True Then
            UPD_CHK_STATUS_STOPWATCH.Restart()

            ' The app title is the text before the first dash, so "Foo-3" gives "Foo".
            Dim appTitle As String = uid.Split("-")(0)
            ' The fourth '|' field of dbFilesH is the app's checkbox count; items are numbered
            ' from 1 up to that count.
            Dim howManyChk As Integer = dbFilesH(appTitle).Split("|")(3)

            Dim withIssues As Boolean = False
            Dim totalForApp As Long = 0

            ' Unselected items add nothing to the total and cannot raise the issue flag.
            For k = 1 To howManyChk
                If dbCheckboxSTATUS(appTitle & "-" & k) <> CHKStatuses.A_NotSelected Then
                    totalForApp += dbCheckboxBYTES(appTitle & "-" & k)
                    If dbCheckboxLOGFAIL(appTitle & "-" & k).ToString.Length > 0 Then withIssues = True
                    If dbCheckboxSTATUS(appTitle & "-" & k) = CHKStatuses.Z_AppIsRunning Then withIssues = True
                End If
            Next
            dbFilesBYTES(appTitle) = totalForApp

            Dim grandTotal As Long = 0
            ' The grand total sums every app's last stored total, so other apps contribute the
            ' value from their own last refresh.
            For Each appBytes As DictionaryEntry In dbFilesBYTES
                grandTotal += appBytes.Value
            Next

            ' Icons are switched off as well as on, so stale alert and trash markers clear.
            If withIssues = True And PS_SHOWALERTICONOVERAPP = True Then
                switchIMGonWList(True, "alert", appTitle)
            Else
                switchIMGonWList(False, "alert", appTitle)
            End If
            If totalForApp > 0 And PS_SHOWTRASHICONOVERAPP = True Then
                switchIMGonWList(True, "trash", appTitle)
            Else
                switchIMGonWList(False, "trash", appTitle)
            End If

            '/// wlist
            Dim gengarLink As LinkLabel = WIPEform.WList.Controls(appTitle & ",gengar")
            If totalForApp > 0 Then
                gengarLink.Text = giveCoolNumber(False, totalForApp)
            Else
                gengarLink.Text = ""
            End If

            ' Colors are changed only while this option is on; otherwise the link keeps its
            ' current colors.
            If PS_REDOVERZERO = True Then
                If totalForApp > 0 Then
                    gengarLink.LinkColor = Color.Red
                    gengarLink.BackColor = Color.MistyRose
                Else
                    gengarLink.LinkColor = Color.Black
                    gengarLink.BackColor = Color.Transparent
                End If
            End If
            '/// wlist statistics

            WIPEform.grandTotalBytes.Text = giveCoolNumber(False, grandTotal)
            WIPEform.grandTotalBytes2.Text = giveCoolNumber(False, grandTotal)

            ' During a full cleanup, this shows the running cleaned total and the icon of the app
            ' being processed.
            If GRAND_DELETE_PROCESS Then
                WIPEform.grandTotalBytes3.Text = giveCoolNumber(False, GRAND_DELETE_BYTES)

                If PS_NOICONSDURINGCLEANUP = False Then WIPEform.PictureBoxDELETING.Image = getPictureFromFile_OrFromCache(pluginsFolder, dbFiles_SHORTPATHS(appTitle) & ".png", 100, 100)
            End If

            ' Row controls exist only for the app currently shown in AList.
            If appTitle_InAList = appTitle Then
                Dim garcounter As LinkLabel = WIPEform.AList.Controls(uid & ",alist,garcounter")
                garcounter.Text = checkboxCounterLinkText(uid)
                If dbCheckboxSTATUS(uid) = CHKStatuses.A_Processing Then
                    garcounter.LinkColor = Color.Red
                Else
                    garcounter.LinkColor = Color.Black
                End If

                Dim rowCheckBox As CheckBox = WIPEform.AList.Controls(uid & ",alist,chk")
                If dbCheckboxSTATUS(uid) = CHKStatuses.A_Processing Then
                    rowCheckBox.Enabled = False
                Else
                    rowCheckBox.Enabled = True
                End If

                Dim rowTrash As PictureBox = WIPEform.AList.Controls(uid & ",alist,trash")
                ' The trash icon is hidden while the item is busy, unselected, waiting or blocked,
                ' and shown for results such as done, canceled or issues.
                If dbCheckboxSTATUS(uid) = CHKStatuses.A_Processing Or dbCheckboxSTATUS(uid) = CHKStatuses.A_NotSelected Or dbCheckboxSTATUS(uid) = CHKStatuses.A_Waiting Or dbCheckboxSTATUS(uid) = CHKStatuses.Z_AppIsRunning Or dbCheckboxSTATUS(uid) = CHKStatuses.Z_ClosingApp Or dbCheckboxSTATUS(uid) = CHKStatuses.Z_NotAdmin Or dbCheckboxSTATUS(uid) = CHKStatuses.Z_MustPRObutNotPRO Then
                    rowTrash.Visible = False
                Else
                    rowTrash.Visible = True
                End If

                Dim appTotalLabel As Label = WIPEform.AList.Controls(appTitle & ",alist,gentrackc")
                appTotalLabel.Text = giveCoolNumber(True, totalForApp)

            End If
        End If

        ' DoEvents runs at most every 150 ms, separately from the refresh throttle, so the form
        ' handles pending input and painting during long runs.
        If UPD_CHK_STATUS_STOPWATCH2.ElapsedMilliseconds > 150 Then
            Application.DoEvents()
            UPD_CHK_STATUS_STOPWATCH2.Restart()

        End If

    End Sub

    ''' <summary>
    ''' Returns blank for an unselected item, the byte count while the item is processing or done,
    ''' and otherwise the translated status text; a status with no text here gives "NA".
    ''' </summary>
    Function checkboxCounterLinkText(ByVal uid As String) As String

        If dbCheckboxSTATUS(uid) = CHKStatuses.A_NotSelected Then
            Return ""
        ElseIf dbCheckboxSTATUS(uid) = CHKStatuses.A_Processing Or dbCheckboxSTATUS(uid) = CHKStatuses.A_DoneReady Then
            Return giveCoolNumber(False, dbCheckboxBYTES(uid))
        Else
            Dim statusText As String = "NA"
            If dbCheckboxSTATUS(uid) = CHKStatuses.A_Waiting Then statusText = getTranslationApp("188")
            If dbCheckboxSTATUS(uid) = CHKStatuses.Z_AppIsRunning Then statusText = getTranslationApp("189")
            If dbCheckboxSTATUS(uid) = CHKStatuses.Z_Canceled Then statusText = getTranslationApp("190")
            If dbCheckboxSTATUS(uid) = CHKStatuses.Z_ClosingApp Then statusText = getTranslationApp("191")
            If dbCheckboxSTATUS(uid) = CHKStatuses.Z_Issues Then statusText = getTranslationApp("192")
            If dbCheckboxSTATUS(uid) = CHKStatuses.Z_NotAdmin Then statusText = getTranslationApp("193")
            If dbCheckboxSTATUS(uid) = CHKStatuses.Z_MustPRObutNotPRO Then statusText = getTranslationApp("194")
            Return statusText
        End If
    End Function


    ''' <summary>
    ''' Reads an action of the form "REG|key|names|flags", taking parts 1 to 3 from the array built
    ''' by createArray_fixMissingItems with a count of 4.
    ''' </summary>
    Private Sub doREGISTRY(ByVal doDelete As Boolean, ByVal uid As String, ByVal action As String, ByVal exludeWordsList() As String)

        Dim infoPARTS As String() = createArray_fixMissingItems(action, "|", 4)
        Dim k_regkey As String = infoPARTS(1)
        Dim listOfKeys As String() = {}
        ' "*" or an empty names field means killAllFLAG is True with an empty list; otherwise the
        ' names are split on ';'.
        If infoPARTS(2) = "*" Then infoPARTS(2) = ""
        If infoPARTS(2).Length > 0 Then listOfKeys = infoPARTS(2).Split(";")

        Dim fflags As String = infoPARTS(3)

        ' Only a HKEY_LOCAL_MACHINE prefix selects LocalMachine; every other prefix falls back to
        ' CurrentUser.
        Dim HKAREA As RegistryKey = Microsoft.Win32.Registry.CurrentUser
        If k_regkey.StartsWith("HKEY_LOCAL_MACHINE") Then HKAREA = Microsoft.Win32.Registry.LocalMachine

        Dim allPathList() As String = k_regkey.Split("\")

        ' Strips the hive segment, so "HKEY_CURRENT_USER\Software\App" gives "Software\App". The
        ' key needs at least one backslash, or Substring throws.
        Dim path As String = k_regkey.Substring(Len(allPathList(0)) + 1)

        Dim dive2subdirs As Boolean = False
        Dim allowROOTdelete As Boolean = False


        ' Flags are matched with Contains, so they can appear anywhere in the flags field.
        If fflags.Contains("DIVE") Then dive2subdirs = True
        If fflags.Contains("DELTOP") Then allowROOTdelete = True


        ' Array.Resize gives this ByVal parameter a new array, so the caller's list is unchanged.
        ' As a result, process1's delete and rescan passes do not pile up duplicate entries.
        If PS_MANUALLY_EXCLUDED_ITEMS.Count > 0 Then
            For i = 0 To PS_MANUALLY_EXCLUDED_ITEMS.Length - 1
                Array.Resize(exludeWordsList, exludeWordsList.Length + 1)
                exludeWordsList(exludeWordsList.Length - 1) = PS_MANUALLY_EXCLUDED_ITEMS(i)
            Next
        End If

        Dim regscannerSTARTOBJECT As New REGobject
        regscannerSTARTOBJECT.HKAREA = HKAREA
        regscannerSTARTOBJECT.PATH = path
        Dim killAllFLAG As Boolean = False
        If infoPARTS(2) = "" Then killAllFLAG = True

        WIPEform.doREGISTRY_RegScanner(doDelete, uid, regscannerSTARTOBJECT, listOfKeys, fflags, exludeWordsList, dive2subdirs, True, allowROOTdelete, killAllFLAG)

    End Sub

End Module
End Namespace
