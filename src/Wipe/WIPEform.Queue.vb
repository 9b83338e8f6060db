Imports System.IO
Imports Newtonsoft.Json
Imports System.Security.Cryptography
Imports System.Data.SQLite

Namespace Wipe
Partial Public Class WIPEform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both tables are cleared even when stats are off, so no old stats survive a settings change.
    ''' Each line is "key|value". A line without "|" is skipped. A key repeated in the file makes
    ''' Add throw.
    ''' </summary>
    Private Sub GI_statsLOAD()
        dbCheckboxSTATSbytes.Clear()
        dbCheckboxSTATSdates.Clear()

        If PS_SAVESTATS = False Then Exit Sub

        If UF.CheckFile(perAppOnly.Path_AppData & "\StatsBytes.txt") Then
            Dim lines As String() = File.ReadAllLines(perAppOnly.Path_AppData & "\StatsBytes.txt")
            For Each data As String In lines
                Dim parts As String() = data.Split("|")
                If parts.Length > 1 Then dbCheckboxSTATSbytes.Add(parts(0), parts(1))
            Next
        End If

        If UF.CheckFile(perAppOnly.Path_AppData & "\StatsDates.txt") Then
            Dim lines As String() = File.ReadAllLines(perAppOnly.Path_AppData & "\StatsDates.txt")
            For Each data As String In lines
                Dim parts As String() = data.Split("|")
                If parts.Length > 1 Then dbCheckboxSTATSdates.Add(parts(0), parts(1))
            Next
        End If
    End Sub

    Private Sub GI_statsADD(ByVal appTitle As String, ByVal checkboxID As Integer, ByVal bytes2add As Long)
        Dim cuid As String = appTitle & "-" & checkboxID.ToString 'create a unique ID to be used as a key
        Dim lightPrefs As Hashtable = dbCheckboxPREFS(cuid)
        ' Hashing ACTION means an edited action gets a new key, so its stats start again from
        ' zero. Entries under the old hash stay in the table.
        Dim action_MD5 = UF.getMD5string(lightPrefs("ACTION")) 'must create UNIQUE ID for every CHECKBOX by hashing latest ACTION that was run (so if user updates the checkbox, the stats are reset --hence ACTION is included to calc)
        Dim statsKey As String = appTitle & "-" & action_MD5 'create a unique ID to be used as a key

        If dbCheckboxSTATSbytes.ContainsKey(statsKey) Then
            dbCheckboxSTATSbytes(statsKey) += bytes2add 'updates the BYTES (meaning MORE than 0 apps were found and deleted!)
        Else
            dbCheckboxSTATSbytes.Add(statsKey, bytes2add) 'updates the BYTES (meaning MORE than 0 apps were found and deleted!)
        End If
        ' The date records the last real clean, so a run that freed 0 bytes leaves the date
        ' unchanged.
        If bytes2add > 0 Then 'only updates the stat date WHEN actually SOMETHING WAS CLEANED!
            If dbCheckboxSTATSdates.ContainsKey(statsKey) Then
                dbCheckboxSTATSdates(statsKey) = UF.GetUnixTimeNOW()
            Else
                dbCheckboxSTATSdates.Add(statsKey, UF.GetUnixTimeNOW())
            End If
        End If
    End Sub

    Private Sub WIPE_addCheckbox2Queue(ByVal doDelete As Boolean, ByVal appTitle As String, ByVal chkID As Integer, ByVal toBeginningOfQueue As Boolean)
        Dim cuid As String = appTitle & "-" & chkID 'get the complete UNIQUE ID
        ' The item in progress is not in the queue, so re-adding it here would run it twice.
        If cuid = currentlyProcessingUID Then Exit Sub 'is the UID is already processing DONT DO ANYTHING FOR THIS CALL!
        'remove it from queue (in its previous position)
        WIPE_removeCheckboxFromQueue(cuid)

        'add it to the back of the queue
        ReDim Preserve theHeart_QUEUE(theHeart_QUEUE.Length)
        theHeart_QUEUE(theHeart_QUEUE.Length - 1) = cuid & "|" & Int(doDelete)

        ' This swaps rather than shifts: whatever was in slot 0 moves to the back. A blank slot 0
        ' simply ends up blank at the back.
        If toBeginningOfQueue Then 'if the call is a forced start from start... then put in front of queue cause it will be run first
            If theHeart_QUEUE.Length > 1 Then 'if the QUEUE has more than 1 items then switch the last adde item with the first one!
                Dim tmp As String = theHeart_QUEUE(0)
                theHeart_QUEUE(0) = theHeart_QUEUE(theHeart_QUEUE.Length - 1)
                theHeart_QUEUE(theHeart_QUEUE.Length - 1) = tmp
            End If
        End If

        dbCheckboxBYTES(cuid) = 0
        dbCheckboxLOGFAIL(cuid) = ""
        dbCheckboxLOGOK(cuid) = ""
        dbCheckboxSTATUS(cuid) = CHKStatuses.A_Waiting
    End Sub
    Private Sub WIPE_removeCheckboxFromQueue(ByVal uid As String)
        For i = 0 To theHeart_QUEUE.Length - 1 'see if UID is in the QUEUE
            ' The "|" suffix keeps "App-1" from matching "App-10".
            If theHeart_QUEUE(i).StartsWith(uid + "|") Then theHeart_QUEUE(i) = ""
        Next
    End Sub
    Private Sub WIPE_TheHeart_START()
        theHeart = New Timer
        ' The 5 ms interval makes the queue drain almost back-to-back. Each tick handles at most
        ' one item.
        theHeart.Interval = 5
        AddHandler theHeart.Tick, AddressOf WIPE_theHeart_Tick
        theHeart.Enabled = True
    End Sub
    Private Sub WIPE_TheHeart_STOP()
        theHeart.Enabled = False
        theHeart = Nothing
    End Sub
    Private Sub WIPE_theHeart_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' This guards against a tick starting while an item is still being processed.
        If theHeart_Processing.Length > 0 Then Exit Sub

        'if the processingImg is set to visible=TRUE for an APP, then we have to do something about it
        If PS_INDICATEPROCESSING Then turnONOFFprocessingImg()

        'find out if there is something in the QUEUE
        Dim nextToProcessID As Integer = -1
        ' The first non-blank slot wins, so order follows array position, not insertion time.
        For i = 0 To theHeart_QUEUE.Length - 1
            If theHeart_QUEUE(i).Length > 0 Then
                nextToProcessID = i
                Exit For
            End If
        Next

        ' These UI changes happen only on an idle/busy transition. Stats are therefore saved once
        ' per drained queue, not once per item.
        If previousQueueSelectedID = -1 And nextToProcessID > -1 Then turnONOFFprogressbar(True)
        If previousQueueSelectedID > -1 And nextToProcessID = -1 Then
            turnONOFFprogressbar(False)
            ' Resetting here is what stops the queue array from growing without limit across runs.
            theHeart_QUEUE = {} 'reset the QUEUE
            currentlyProcessingAPP = ""
            GI_statsSAVE()
            update_forAllTheTimeLabels()
        End If
        previousQueueSelectedID = nextToProcessID

        If nextToProcessID = -1 Then Exit Sub

        ' Mark the item as processing before blanking its slot, so it is never out of both places
        ' at once.
        theHeart_Processing = theHeart_QUEUE(nextToProcessID) 'marks the one we will process (so that event keeps letting go FALSE while this happens)
        theHeart_QUEUE(nextToProcessID) = "" 'removes it from queue

        'process the item
        Dim cuid As String = theHeart_Processing.Split("|")(0)
        ' "-1" or "0" becomes an Integer, and process1 turns it into True or False.
        Dim doDelete As Integer = theHeart_Processing.Split("|")(1)

        ' This assumes the app title contains no "-" or "|". Everything after the first "-" is
        ' read as the checkbox number.
        Dim appTitle As String = cuid.Split("-")(0)
        Dim chkID As Integer = cuid.Split("-")(1)

        process1(doDelete, appTitle, chkID) 'THE FUNCTION THAT DOES ALL THE MAGIC!!!!!!!!!!

        theHeart_Processing = "" 'marks PROCESSING AS DONE

    End Sub
    ''' <summary>
    ''' Only queued entries are marked canceled. The item already running is stopped through
    ''' stopFLAG inside process1.
    ''' </summary>
    Private Sub WIPE_cancelAllQueue()
        For i = 0 To theHeart_QUEUE.Length - 1
            Dim splitted() As String = theHeart_QUEUE(i).Split("|")
            theHeart_QUEUE(i) = ""
            dbCheckboxSTATUS(splitted(0)) = CHKStatuses.Z_Canceled
        Next
        theHeart_QUEUE = {} 'reset the QUEUE
        currentlyProcessingAPP = ""
    End Sub

    Private Sub WIPE_all2queue(ByVal resetWListIcondsAndData As Boolean)
        For Each dbFilesA_Item In dbFilesA
            ' Entries are "|"-separated. Field 1 is the app title and field 3 is the checkbox
            ' count. Checkboxes are numbered from 1 to that count.
            Dim appTitle As String = dbFilesA_Item.Split("|")(1)
            dbFilesBYTES(appTitle) = 0
            Dim FoundCheckboxes As Integer = dbFilesA_Item.Split("|")(3)

            'updateSTATS the total number of CHECKBOXES + vars to fake a RESELECT from each app
            For i = 1 To FoundCheckboxes
                ' These are queued with doDelete False, so runs started here never reach the
                ' stats-recording pass.
                If isCheckboxChecked(appTitle & "-" & i) Then WIPE_addCheckbox2Queue(False, appTitle, i, False)
                ' The UI reset happens once per app, on its last checkbox. An app with 0
                ' checkboxes is not reset.
                If i = FoundCheckboxes And resetWListIcondsAndData = True Then
                    Try
                        ' Controls are found by the key "appTitle,suffix". A missing one gives
                        ' Nothing, and the resulting exception is swallowed.
                        Dim gengar As LinkLabel = WList.Controls(appTitle + ",gengar")
                        gengar.Text = "" 'resets the KIBBUTZ text with nothing "" meaning the program just started or was just cleaned
                        gengar.LinkColor = Color.Black 'resets the KIBBUTZ text color
                        gengar.BackColor = Color.Transparent
                        Dim alert As PictureBox = WList.Controls(appTitle + ",alert")
                        alert.Visible = False 'hides the ALERT sign
                        Dim trash As PictureBox = WList.Controls(appTitle + ",trash")
                        trash.Visible = False 'hides the TRASH sign
                    Catch ex As Exception

                    End Try
                End If
            Next
        Next
    End Sub


    Private Sub turnONOFFprogressbar(ByVal newStatus As Boolean)
        ' In VB, And binds tighter than Or, so this is true only when the status actually changes.
        If newStatus = True And statusOfProgressBars = False Or newStatus = False And statusOfProgressBars = True Then
            statusOfProgressBars = newStatus
            ProgressBar1.Visible = newStatus
            ProgressBar2.Visible = newStatus
        End If
    End Sub
    Private Sub turnONOFFprocessingImg()
        Dim imgON As String = "" 'the img of the APP that should show
        Dim imgOFF As String = "" 'the img of the APP that should hide
        If processingImageEnabledForAPP.Length = 0 And currentlyProcessingAPP.Length > 0 Then imgON = currentlyProcessingAPP 'IMG is now for this new APP
        If processingImageEnabledForAPP.Length > 0 And currentlyProcessingAPP.Length = 0 Then imgOFF = processingImageEnabledForAPP 'IMG is hidden for the APP

        If processingImageEnabledForAPP.Length > 0 And currentlyProcessingAPP.Length > 0 And (Not processingImageEnabledForAPP = currentlyProcessingAPP) Then 'the IMG is IN an app and it has to move to another app
            imgOFF = processingImageEnabledForAPP
            imgON = currentlyProcessingAPP
        End If

        If processingImageEnabledForAPP.Length > 0 And currentlyProcessingAPP.Length > 0 And processingImageEnabledForAPP = currentlyProcessingAPP Then
            'just ignore if we are processing the img in the app that is active!
        End If

        Try
            If imgOFF.Length > 0 Then 'turns previous PROCESSING IMG OFF
                Dim processingPIC As PictureBox = WList.Controls(imgOFF + ",processing")
                processingPIC.Visible = False 'turns it off
                processingImageEnabledForAPP = ""
            End If

            If imgON.Length > 0 Then 'turns new PROCESSING IMG ON
                Dim processingPIC As PictureBox = WList.Controls(imgON + ",processing")
                processingPIC.Visible = True 'turns it on
                processingImageEnabledForAPP = imgON
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub turnONOFFnothselImg(ByVal appTitle As String)
        If Not PS_SHOW_NOTHSEL_IMG Then Exit Sub

        Dim ANYTHINGChecked As Boolean = False 'first of all we assume that there is NO CHECK in ANY of the CHECKBOXES (of same app)
        For Each p As DictionaryEntry In dbCheckboxPREFS
            If p.Key.ToString.StartsWith(appTitle & "-") Then
                If isCheckboxChecked(p.Key.ToString) Then ANYTHINGChecked = True
            End If
        Next

        Try
            Dim pictureNOTHselBOX As PictureBox = WList.Controls(appTitle + ",nothsel")
            If ANYTHINGChecked = True Then
                pictureNOTHselBOX.Visible = False 'true means there is something SELECTED so DONT show NOTHSEL
            Else
                pictureNOTHselBOX.Visible = True 'false means there is nothing SELECTED so show NOTHSEL
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Function powerInfo() As String
        If dbCheckboxPREFS.Count > 0 Then Return UF.getTranslationApp("180") & " " & dbCheckboxPREFS.Count & " " & UF.getTranslationApp("181")
        Return "" 'shows nothing!
    End Function
    Private Sub update_forAllTheTimeLabels()
        If PS_SAVESTATS Then 'forallthetime INFO FOR STORED BYTES
            Dim firstUsed_UNIX As Long = UF.prefsGet_Long("Settings", "FirstUseUNIX", 0)
            ' Unix seconds are divided by 86400 and truncated. For example, 200000 s gives
            ' Int(2.31), which is 2 days. With no stored FirstUseUNIX, the default 0 counts days
            ' since the Unix epoch.
            Dim daysSinceFirstUsed_UNIX As Long = Int((UF.GetUnixTimeNOW - firstUsed_UNIX) / 86400)

            Dim bytesFromAllApps As Long = GI_statsTOTAL() 'get stats for all apps!
            Dim bytesFromAllApps4tooltip As String = giveCoolNumber(True, bytesFromAllApps)
            Dim bytesFromAllApps4indicator As String = bytesFromAllApps4tooltip & " (" & UF.getTranslationApp("185") & " " & daysSinceFirstUsed_UNIX & " " & UF.getTranslationApp("39") & ")"

            ' The side labels show the total only once something has been cleaned. Otherwise they
            ' fall back to the number of options.
            If bytesFromAllApps > 0 Then
                Label1.Text = UF.getTranslationApp("184") & vbCrLf & bytesFromAllApps4tooltip 'UPPER LEFT
                Label9.Text = UF.getTranslationApp("183") & ": " & bytesFromAllApps4indicator 'WLIST
                Label16.Text = UF.getTranslationApp("183") & ": " & bytesFromAllApps4indicator 'ALIST
            Else
                Label1.Text = powerInfo() 'AT LEAST simple number selected
                Label9.Text = powerInfo() 'AT LEAST simple number selected
                Label16.Text = powerInfo() 'AT LEAST simple number selected
            End If
            ' The top labels always show the total, even when it is 0.
            Label17.Text = UF.getTranslationApp("183") & ": " & bytesFromAllApps4indicator 'TOP
            Label14.Text = bytesFromAllApps4indicator 'TOP
        Else
            Label1.Text = powerInfo() 'AT LEAST simple number selected
            Label9.Text = powerInfo() 'AT LEAST simple number selected
            Label16.Text = UF.getTranslationApp("182") 'cant save STATS as they are turned OFF in PS
            Label17.Text = UF.getTranslationApp("182") 'cant save STATS as they are turned OFF in PS
            Label14.Text = UF.getTranslationApp("182") '"N/A"
        End If


        If appTitle_InAList.Length > 0 Then 'if there is an app selected in the ALIST then also update the ALIST label
            If PS_SAVESTATS Then
                Dim bytesForThisApp As Long = 0
                For Each p As DictionaryEntry In dbCheckboxSTATSbytes
                    ' Stats keys are "appTitle-MD5", so this prefix sums every action ever
                    ' recorded for the app.
                    If p.Key.ToString.StartsWith(appTitle_InAList + "-") Then bytesForThisApp += p.Value
                Next
                ' firstSeen lives in the dates table, so it is saved along with the date stats.
                If Not dbCheckboxSTATSdates.ContainsKey(appTitle_InAList & "-firstSeen") Then dbCheckboxSTATSdates.Add(appTitle_InAList & "-firstSeen", UF.GetUnixTimeNOW())
                Dim daysSinceFirstSeen_forThisApp As Long = Int((UF.GetUnixTimeNOW - dbCheckboxSTATSdates(appTitle_InAList & "-firstSeen")) / 86400)

                Try
                    Dim forAllTheTimeLabel As Label = AList.Controls(appTitle_InAList + ",alist,forallthetime")
                    forAllTheTimeLabel.Text = UF.getTranslationApp("187") & ": " & giveCoolNumber(True, bytesForThisApp) & " (" & UF.getTranslationApp("185") & " " & daysSinceFirstSeen_forThisApp & " " & UF.getTranslationApp("39") & ")"
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order: selected, PRO, ADMIN, close app, stop. Every exit must clear
    ''' currentlyProcessingUID, or the same checkbox could never be queued again.
    ''' </summary>
    Private Sub process1(ByVal doDelete As Boolean, ByVal appTitle As String, ByVal chkID As Integer)
        Dim cuid As String = appTitle & "-" & chkID 'get the complete UNIQUE ID
        currentlyProcessingUID = cuid 'properly inform that this UNIQUE CHECKBOX is now processing!
        currentlyProcessingAPP = appTitle 'inform which APP is processing right now (to show the working gif)

        Dim lprefs As New Hashtable
        lprefs = dbCheckboxPREFS(cuid)

        If Not dbCheckboxSTATSdates.ContainsKey(appTitle & "-firstSeen") Then dbCheckboxSTATSdates.Add(appTitle & "-firstSeen", UF.GetUnixTimeNOW())


        If isCheckboxChecked(cuid) = False Then
            dbCheckboxSTATUS(cuid) = CHKStatuses.A_NotSelected
            updateCheckboxData(cuid, True, 0, "", "")
            currentlyProcessingUID = "" 'reset it!
        Else
            'SELECTED

            If lprefs("PRO") = "Y" Then
                If Not UF.UActivated Then
                    dbCheckboxSTATUS(cuid) = CHKStatuses.Z_MustPRObutNotPRO
                    updateCheckboxData(cuid, True, 0, "", "")
                    currentlyProcessingUID = "" 'reset it!
                    Exit Sub
                End If
            End If
            If lprefs("ADMIN") = "Y" Then
                If Not UF.IsRunningAsAdministrator Then
                    dbCheckboxSTATUS(cuid) = CHKStatuses.Z_NotAdmin
                    updateCheckboxData(cuid, True, 0, "", "")
                    currentlyProcessingUID = "" 'reset it!
                    Exit Sub
                End If
            End If

            'close the app! DO IT ONLY ONCE!!! do it before running the first checkbox
            If countAllInstancesOfApp(appTitle) > 0 Then
                dbCheckboxSTATUS(cuid) = CHKStatuses.Z_ClosingApp
                updateCheckboxData(cuid, True, 0, "", "")
                If closeAllInstancesOfApp(appTitle) = False Then
                    dbCheckboxSTATUS(cuid) = CHKStatuses.Z_AppIsRunning
                    updateCheckboxData(cuid, True, 0, "", "")
                    currentlyProcessingUID = "" 'reset it!
                    Exit Sub
                End If
            End If

            If stopFLAG = True Then
                dbCheckboxSTATUS(cuid) = CHKStatuses.Z_Canceled
                updateCheckboxData(cuid, True, 0, "", "")
                currentlyProcessingUID = "" 'reset it!
                Exit Sub
            End If

            Dim excludeWordsList() As String = {} 'process the EXCLUDE paths into an array of paths
            If lprefs("EXCLUDE").length > 0 Then
                ' EXCLUDE is a ";"-separated list of paths.
                excludeWordsList = lprefs("EXCLUDE").Split(";")
            End If

            Dim LOCALlogFAIL As String = ""
            Dim LOCALlogOK As String = ""

            'roll the ACTION IF ANY
            Dim deletePasses As Boolean()
            ' A delete run does the action twice: first the counted pass (True), then a pass with
            ' False.
            If Not doDelete Then
                deletePasses = {False}
            Else
                deletePasses = {True, False}
            End If

            For Each deleteThisPass As Boolean In deletePasses
                ' Each pass starts with empty bytes and logs, so the second pass would overwrite
                ' the first pass's results.
                dbCheckboxBYTES(cuid) = 0
                dbCheckboxLOGFAIL(cuid) = ""
                dbCheckboxLOGOK(cuid) = ""
                dbCheckboxSTATUS(cuid) = CHKStatuses.A_Processing
                updateCheckboxData(cuid, True, 0, "", "")

                ' The ACTION prefix picks the handler. SPECIAL gets no exclude list. An unknown
                ' prefix runs nothing and still ends as DoneReady.
                If lprefs("ACTION").startswith("CUTTEXT|") Then doCUTTEXT(deleteThisPass, cuid, lprefs("ACTION"), excludeWordsList)
                If lprefs("ACTION").startswith("JSON|") Then doJSON(deleteThisPass, cuid, lprefs("ACTION"), excludeWordsList)
                If lprefs("ACTION").startswith("SQL|") Then doSQL(deleteThisPass, cuid, lprefs("ACTION"), excludeWordsList)
                If lprefs("ACTION").startswith("SPECIAL|") Then doSPECIAL(deleteThisPass, cuid, lprefs("ACTION"))
                If lprefs("ACTION").startswith("REG|") Then doREGISTRY(deleteThisPass, cuid, lprefs("ACTION"), excludeWordsList)
                If lprefs("ACTION").startswith("FS|") Then doFILESYSTEM(deleteThisPass, cuid, lprefs("ACTION"), excludeWordsList)

                ' Only this pass adds to stats, and its logs are kept for the final status.
                If deleteThisPass Then 'only count BYTES SAVED when the action was defined as DELETE (not run only ONCE!)
                    'UPDATE APP STATS
                    GI_statsADD(appTitle, chkID, dbCheckboxBYTES(cuid)) 'update the latest BYTES cleaned to the REALTIME STATS collection

                    LOCALlogFAIL = dbCheckboxLOGFAIL(cuid)
                    LOCALlogOK = dbCheckboxLOGOK(cuid)
                ElseIf doDelete And GRAND_DELETE_PROCESS Then
                    ' The rescan measures what is left, which was not deleted.
                    GRAND_DELETE_BYTES -= dbCheckboxBYTES(cuid)
                End If

            Next

            ' Restore the first pass's logs, which the second pass cleared.
            If doDelete Then
                dbCheckboxLOGFAIL(cuid) = LOCALlogFAIL
                dbCheckboxLOGOK(cuid) = LOCALlogOK
            End If


            ' A failure log takes precedence over a stop request.
            If dbCheckboxLOGFAIL(cuid).ToString.Length > 0 Then
                dbCheckboxSTATUS(cuid) = CHKStatuses.Z_Issues
                updateCheckboxData(cuid, True, 0, "", "")
                currentlyProcessingUID = "" 'reset it!

            Else

                ' A stop request seen after the action ran still reports Canceled, although the
                ' work was done.
                If stopFLAG = True Then
                    dbCheckboxSTATUS(cuid) = CHKStatuses.Z_Canceled
                    updateCheckboxData(cuid, True, 0, "", "")
                    currentlyProcessingUID = "" 'reset it!
                    Exit Sub
                End If


                dbCheckboxSTATUS(cuid) = CHKStatuses.A_DoneReady
                updateCheckboxData(cuid, True, 0, "", "")
                currentlyProcessingUID = "" 'reset it!
            End If
        End If
    End Sub

End Class
End Namespace
