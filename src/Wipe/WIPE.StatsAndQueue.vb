Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Security.Cryptography

Namespace Wipe
Partial Module WIPE

    Function WIPE_Cryptoz(ByVal strPassword As String, ByVal strInputFile As String, ByVal strOutputFile As String, ByVal Direction As Int32) As String
        Dim sPassword As Char() = strPassword.ToCharArray     ' Get password characters
        Dim passwordUpperBound As Integer = sPassword.GetUpperBound(0)   ' Get the last index of the password
        Dim SHA512 As New SHA512Managed   ' Create hash instance
        Dim passwordBytes() As Byte = New Byte(passwordUpperBound) {}
        For i = 0 To sPassword.GetUpperBound(0)
            passwordBytes(i) = Asc(sPassword(i))
        Next
        Dim hash() As Byte = SHA512.ComputeHash(passwordBytes)
        Dim key(31) As Byte
        For i = 0 To 31
            key(i) = hash(i)
        Next

        Dim passwordBytesB() As Byte = New Byte(passwordUpperBound) {}
        For i = 0 To sPassword.GetUpperBound(0)
            passwordBytesB(i) = Asc(sPassword(i))
        Next
        Dim hashB() As Byte = SHA512.ComputeHash(passwordBytesB)
        Dim IV(15) As Byte
        For i = 32 To 47
            IV(i - 32) = hashB(i)
        Next

        Dim errorText As String = ""
        Dim InFile As FileStream = Nothing
        Dim OutFile As FileStream = Nothing
        Try
            InFile = New FileStream(strInputFile, FileMode.Open, FileAccess.Read)
            OutFile = New FileStream(strOutputFile, FileMode.OpenOrCreate, FileAccess.Write)
        Catch ex As Exception
            If InFile IsNot Nothing Then InFile.Close()
            Return "ERROR: Cant setup stream (" & ex.Message & ")"
        End Try

        Try
            OutFile.SetLength(0)

            Dim Buffer(4096) As Byte
            Dim BytesWritten As Long = 0
            Dim FileLength As Long = InFile.Length

            Dim cipherStream As CryptoStream = Nothing
            Dim RMCrypto As RijndaelManaged = New RijndaelManaged()


            Select Case Direction
                Case 1
                    cipherStream = New CryptoStream(OutFile, RMCrypto.CreateEncryptor(key, IV), CryptoStreamMode.Write)
                Case -1
                    cipherStream = New CryptoStream(OutFile, RMCrypto.CreateDecryptor(key, IV), CryptoStreamMode.Write)
            End Select

            Dim BytesRead As Integer
            Do Until BytesWritten >= FileLength
                BytesRead = InFile.Read(Buffer, 0, 4096)
                cipherStream.Write(Buffer, 0, BytesRead)
                BytesWritten += BytesRead
            Loop

            cipherStream.Close()
            errorText = ""
        Catch ex As Exception
            errorText = "ERROR: " & ex.Message
        End Try

        Try
            InFile.Close()
            OutFile.Close()
        Catch ex As Exception
        End Try

        Return errorText
    End Function

    Private Function autoDescription(ByVal originalDescription As String, ByVal action As String, ByVal selectedByDefault As String, ByVal xAdmin As String, ByVal excluding As String, ByVal proOnly As String) As Tuple(Of String, String, String)
        Dim splitted() As String = action.Split(New Char() {"|"c})
        Dim actionTypeLabel As String = ""

        Select Case splitted(0) : Case "REG" : actionTypeLabel = getTranslationApp("152") : Case "FS" : actionTypeLabel = getTranslationApp("153") : Case "CUTTEXT" : actionTypeLabel = getTranslationApp("154") : Case "SPECIAL" : actionTypeLabel = getTranslationApp("155") : Case "JSON" : actionTypeLabel = getTranslationApp("156") : Case "SQL" : actionTypeLabel = getTranslationApp("157") : End Select
        Do While splitted.Length < 4
            ReDim Preserve splitted(splitted.Length)
            splitted(splitted.Length - 1) = ""
        Loop

        Dim additonalInfo As String = ""
        Dim specialInfoDES As String = ""

        Dim specialInfo As String = ""
        If selectedByDefault = "N" Then specialInfo &= getTranslationApp("158") & vbCrLf
        If xAdmin = "Y" Then specialInfo &= getTranslationApp("159") & vbCrLf
        If proOnly = "Y" Then specialInfo &= getTranslationApp("160") & vbCrLf

        If excluding.Length > 0 Then specialInfo &= UCase(getTranslationApp("161")) & ": " & excluding & vbCrLf


        Dim extractedPATH() As String = allPossiblePathInPath_AlsoExpandingENVvars(splitted(1))
        If extractedPATH.Length = 0 Then ReDim Preserve extractedPATH(extractedPATH.Length) : extractedPATH(extractedPATH.Length - 1) = splitted(1)


        Dim lastFolderName As String = extractedPATH(0).Split(New Char() {"\"c})(extractedPATH(0).Split(New Char() {"\"c}).Length - 1)

        Dim allEXT As String = splitted(2)
        Dim specCMD As String = splitted(3)

        If splitted(0) = "CUTTEXT" Then additonalInfo &= specCMD & " " & getTranslationApp("163") & " " : specialInfoDES &= UCase(getTranslationApp("162")) & ": " & specCMD & vbCrLf
        If splitted(0) = "JSON" Then additonalInfo &= specCMD & " " & getTranslationApp("163") & " " : specialInfoDES &= UCase(getTranslationApp("164")) & ": " & specCMD & vbCrLf
        If splitted(0) = "SQL" Then additonalInfo &= specCMD & " table in db " : specialInfoDES &= "SQL TABLE: " & specCMD & vbCrLf


        Dim valueType As String = UCase(getTranslationApp("210"))
        If splitted(0) = "REG" Then valueType = UCase(getTranslationApp("211"))

        If allEXT.Contains(";") Then
            additonalInfo &= allEXT.Split(New Char() {";"c})(0) & " " & getTranslationApp("165") & " "
            specialInfoDES &= valueType & ": " & allEXT.Replace(";", "; ") & vbCrLf
        Else
            If allEXT = "*" Or allEXT = "*.*" Or allEXT.Length = 0 Then
                additonalInfo &= getTranslationApp("166") & " "
                specialInfoDES &= valueType & ": " & getTranslationApp("166") & vbCrLf
            Else
                additonalInfo &= allEXT & " "
                specialInfoDES &= valueType & ": " & allEXT & vbCrLf
            End If
        End If

        additonalInfo &= getTranslationApp("167") & " " & lastFolderName & " "


        Dim pathCount As Integer = 0
        For Each eachPath In extractedPATH
            pathCount += 1
            specialInfoDES &= UCase(getTranslationApp("168")) & " " & pathCount & ": " & eachPath & vbCrLf
        Next

        If specCMD.Contains("DIVE") Then
            If splitted(0) = "REG" Then specialInfoDES &= getTranslationApp("169") & vbCrLf
            If splitted(0) = "FS" Then specialInfoDES &= getTranslationApp("170") & vbCrLf
        End If

        specialInfoDES &= specialInfo

        If splitted(0) = "SPECIAL" Then
            additonalInfo = "Special script " & splitted(1)
            specialInfoDES = "SCRIPT NAME: " & splitted(1) & vbCrLf
        End If

        If originalDescription.Length > 0 Then
            Return New Tuple(Of String, String, String)(actionTypeLabel, originalDescription, specialInfoDES)
        Else
            Return New Tuple(Of String, String, String)(actionTypeLabel, additonalInfo, specialInfoDES)
        End If

    End Function

    Function GI_statsTOTAL() As Long
        Dim TOTALBYTES As Long = 0
        For Each stat As DictionaryEntry In dbCheckboxSTATSbytes
            TOTALBYTES += stat.Value
        Next
        Return TOTALBYTES
    End Function

    Function GI_statsTOTAL_forOneUID(ByVal appTitle As String, ByVal checkboxID As Integer) As Long
        Dim chkHashtbl As Hashtable = dbCheckboxPREFS(appTitle & "-" & checkboxID.ToString)
        Dim chkMD5stringID As String = GetMD5string(chkHashtbl("ACTION"))

        Dim TOTALBYTES As Long = 0
        For Each stat As DictionaryEntry In dbCheckboxSTATSbytes
            If stat.Key.ToString = appTitle & "-" & chkMD5stringID Then TOTALBYTES += stat.Value
        Next

        Return TOTALBYTES
    End Function

    Function GI_statsDATE_forOneUID(ByVal appTitle As String, ByVal checkboxID As Integer) As Long
        Dim chkHashtbl As Hashtable = dbCheckboxPREFS(appTitle & "-" & checkboxID.ToString)
        Dim chkMD5stringID As String = GetMD5string(chkHashtbl("ACTION"))

        Dim statsKey As String = appTitle & "-" & chkMD5stringID
        If dbCheckboxSTATSdates.ContainsKey(statsKey) Then
            Return dbCheckboxSTATSdates(statsKey)
        Else
            Return 0
        End If
    End Function

    Sub GI_statsSAVE()
        If PS_SAVESTATS = False Then Exit Sub
        Dim toFileBytes() As String = {}
        For Each stat As DictionaryEntry In dbCheckboxSTATSbytes
            ReDim Preserve toFileBytes(toFileBytes.Length)
            toFileBytes(toFileBytes.Length - 1) = stat.Key & "|" & stat.Value
        Next

        Dim toFileDates() As String = {}
        For Each stat As DictionaryEntry In dbCheckboxSTATSdates
            ReDim Preserve toFileDates(toFileDates.Length)
            toFileDates(toFileDates.Length - 1) = stat.Key & "|" & stat.Value
        Next

        If toFileBytes.Count > 0 Then
            IO.File.WriteAllLines(Path_AppData & "\StatsBytes.txt", toFileBytes)
        Else
            KillFileIfExists(Path_AppData & "\StatsBytes.txt")
        End If

        If toFileDates.Count > 0 Then
            IO.File.WriteAllLines(Path_AppData & "\StatsDates.txt", toFileDates)
        Else
            KillFileIfExists(Path_AppData & "\StatsDates.txt")
        End If
    End Sub

    Sub GI_statsLOAD()
        dbCheckboxSTATSbytes.Clear()
        dbCheckboxSTATSdates.Clear()
        If PS_SAVESTATS = False Then Exit Sub

        If CheckFile(Path_AppData & "\StatsBytes.txt") = True Then
            For Each singleLine As String In IO.File.ReadAllLines(Path_AppData & "\StatsBytes.txt")
                Dim splitted() As String = singleLine.Split(New Char() {"|"c})

                dbCheckboxSTATSbytes.Add(splitted(0), splitted(1))
            Next
        End If

        If CheckFile(Path_AppData & "\StatsDates.txt") = True Then
            For Each singleLine As String In IO.File.ReadAllLines(Path_AppData & "\StatsDates.txt")
                Dim splitted() As String = singleLine.Split(New Char() {"|"c})

                dbCheckboxSTATSdates.Add(splitted(0), splitted(1))
            Next
        End If
    End Sub

    Sub GI_statsADD(ByVal appTitle As String, ByVal checkboxID As Integer, ByVal bytes2add As Long)
        Dim chkHashtbl As Hashtable = dbCheckboxPREFS(appTitle & "-" & checkboxID.ToString)
        Dim chkMD5stringID As String = GetMD5string(chkHashtbl("ACTION"))

        Dim statsKey As String = appTitle & "-" & chkMD5stringID
        If dbCheckboxSTATSbytes.ContainsKey(statsKey) Then
            dbCheckboxSTATSbytes(statsKey) += bytes2add
        Else
            dbCheckboxSTATSbytes.Add(statsKey, bytes2add)
        End If

        If bytes2add > 0 Then
            If dbCheckboxSTATSdates.ContainsKey(statsKey) Then
                dbCheckboxSTATSdates(statsKey) = GetUnixTimeNOW()
            Else
                dbCheckboxSTATSdates.Add(statsKey, GetUnixTimeNOW)
            End If
        End If
    End Sub

    Sub WIPE_addCheckbox2Queue(ByVal doDelete As Boolean, ByVal appTitle As String, ByVal chkID As Integer, ByVal toBeginningOfQueue As Boolean)
        Dim targetCHK As String = appTitle & "-" & chkID

        If targetCHK = currentlyProcessingUID Then Exit Sub

        WIPE_removeCheckboxFromQueue(targetCHK)

        ReDim Preserve theHeart_QUEUE(theHeart_QUEUE.Length)
        theHeart_QUEUE(theHeart_QUEUE.Length - 1) = targetCHK & "|" & Int(doDelete)

        If toBeginningOfQueue = True Then
            If theHeart_QUEUE.Length > 1 Then
                Dim tmpFront As String = theHeart_QUEUE(0)
                theHeart_QUEUE(0) = theHeart_QUEUE(theHeart_QUEUE.Length - 1)
                theHeart_QUEUE(theHeart_QUEUE.Length - 1) = tmpFront
            End If
        End If

        dbCheckboxBYTES(targetCHK) = 0
        dbCheckboxLOGFAIL(targetCHK) = ""
        dbCheckboxLOGOK(targetCHK) = ""
        dbCheckboxSTATUS(targetCHK) = CHKStatuses.A_Waiting

    End Sub

    Sub WIPE_removeCheckboxFromQueue(ByVal uid As String)
        For i = 0 To theHeart_QUEUE.Length - 1
            If theHeart_QUEUE(i).StartsWith(uid & "|") = True Then theHeart_QUEUE(i) = ""
        Next
    End Sub

    Sub WIPE_TheHeart_START()
        theHeart = New Timer
        theHeart.Interval = 5
        AddHandler theHeart.Tick, AddressOf WIPE_theHeart_Tick
        theHeart.Enabled = True
    End Sub

    Sub WIPE_TheHeart_STOP()
        theHeart.Enabled = False
        theHeart = Nothing
    End Sub

    Sub WIPE_theHeart_Tick(ByVal sender As Object, ByVal e As EventArgs)
        If theHeart_Processing.Length > 0 Then Exit Sub
        If PS_INDICATEPROCESSING = True Then turnONOFFprocessingImg()

        Dim indexQueue As Integer = -1
        For i = 0 To theHeart_QUEUE.Length - 1
            If theHeart_QUEUE(i).Length > 0 Then indexQueue = i : Exit For
        Next

        If previousQueueSelectedID = -1 And indexQueue > -1 Then
            turnONOFFprogressbar(True)
        ElseIf previousQueueSelectedID > -1 And indexQueue = -1 Then
            turnONOFFprogressbar(False)

            theHeart_QUEUE = {}
            currentlyProcessingAPP = ""
            GI_statsSAVE()
            update_forAllTheTimeLabels()
        End If

        previousQueueSelectedID = indexQueue
        If indexQueue = -1 Then Exit Sub

        theHeart_Processing = theHeart_QUEUE(indexQueue)
        theHeart_QUEUE(indexQueue) = ""

        Dim cuid As String = theHeart_Processing.Split(New Char() {"|"c})(0)
        Dim doDelete As Integer = theHeart_Processing.Split(New Char() {"|"c})(1)
        Dim chkID As Integer = cuid.Split(New Char() {"-"c})(1)
        Dim appTitle As String = cuid.Split(New Char() {"-"c})(0)


        process1(doDelete, appTitle, chkID)
        theHeart_Processing = ""

    End Sub

    Sub WIPE_cancelAllQueue()
        For jobnum = 0 To theHeart_QUEUE.Length - 1
            Dim splitted() As String = theHeart_QUEUE(jobnum).Split(New Char() {"|"c})
            theHeart_QUEUE(jobnum) = ""
            dbCheckboxSTATUS(splitted(0)) = CHKStatuses.Z_Canceled
        Next
        theHeart_QUEUE = {}
        currentlyProcessingAPP = ""
    End Sub


    Sub WIPE_all2queue(ByVal resetWListIcondsAndData As Boolean)
        For Each eaFile In dbFilesA
            Dim appTitle As String = eaFile.Split(New Char() {"|"c})(1)
            dbFilesBYTES(appTitle) = 0
            Dim appChecksN As Integer = eaFile.Split(New Char() {"|"c})(3)

            For i = 1 To appChecksN
                If isCheckboxChecked(appTitle & "-" & i) = True Then
                    WIPE_addCheckbox2Queue(False, appTitle, i, False)
                End If

                If i = appChecksN And resetWListIcondsAndData = True Then
                    Dim gengarBox As LinkLabel = WIPEform.WList.Controls(appTitle & ",gengar")
                    gengarBox.Text = "" : gengarBox.LinkColor = Color.Black : gengarBox.BackColor = Color.Transparent
                    Dim pictureAlert As PictureBox = WIPEform.WList.Controls(appTitle & ",alert")
                    pictureAlert.Visible = False
                    Dim pictureTrash As PictureBox = WIPEform.WList.Controls(appTitle & ",trash")
                    pictureTrash.Visible = False
                End If
            Next
        Next
    End Sub

    Sub turnONOFFprogressbar(ByVal newStatus As Boolean)
        Dim canProceed As Boolean = False
        If newStatus = True And statusOfProgressBars = False Then canProceed = True
        If newStatus = False And statusOfProgressBars = True Then canProceed = True

        If canProceed = True Then
            statusOfProgressBars = newStatus
            WIPEform.ProgressBar1.Visible = newStatus
            WIPEform.ProgressBar2.Visible = newStatus
        End If
    End Sub

    Sub turnONOFFprocessingImg()

        Dim appFROMdisable As String = ""
        Dim appFROMenable As String = ""

        If processingImageEnabledForAPP.Length = 0 And currentlyProcessingAPP.Length > 0 Then appFROMenable = currentlyProcessingAPP
        If processingImageEnabledForAPP.Length > 0 And currentlyProcessingAPP.Length = 0 Then appFROMdisable = processingImageEnabledForAPP
        If processingImageEnabledForAPP.Length > 0 And currentlyProcessingAPP.Length > 0 And processingImageEnabledForAPP <> currentlyProcessingAPP Then appFROMdisable = processingImageEnabledForAPP : appFROMenable = currentlyProcessingAPP
        If processingImageEnabledForAPP.Length > 0 And currentlyProcessingAPP.Length > 0 And processingImageEnabledForAPP = currentlyProcessingAPP Then Exit Sub

        If appFROMdisable.Length > 0 Then Dim pictureProcessingDisable As PictureBox = WIPEform.WList.Controls(appFROMdisable & ",processing") : pictureProcessingDisable.Visible = False : processingImageEnabledForAPP = ""
        If appFROMenable.Length > 0 Then Dim pictureProcessingEnable As PictureBox = WIPEform.WList.Controls(appFROMenable & ",processing") : pictureProcessingEnable.Visible = True : processingImageEnabledForAPP = appFROMenable

    End Sub

    Sub turnONOFFnothselImg(ByVal appTitle As String)
        If PS_SHOW_NOTHSEL_IMG = False Then Exit Sub

        Dim appHasCheckboxesOn As Boolean = False
        For Each chk As DictionaryEntry In dbCheckboxPREFS
            If chk.Key.ToString.StartsWith(appTitle & "-") Then
                If isCheckboxChecked(chk.Key.ToString) = True Then
                    appHasCheckboxesOn = True
                End If
            End If
        Next


        Dim pictureNOTHselBOX As PictureBox = WIPEform.WList.Controls(appTitle & ",nothsel")
        If appHasCheckboxesOn = True Then
            pictureNOTHselBOX.Visible = False
        Else
            pictureNOTHselBOX.Visible = True
        End If
    End Sub

    Function powerInfo() As String
        Dim iChecksAvailable As Integer = dbCheckboxPREFS.Count

        If iChecksAvailable > 0 Then
            Return getTranslationApp("180") & " " & iChecksAvailable & " " & getTranslationApp("181")
        Else
            Return ""
        End If
    End Function

End Module
End Namespace
