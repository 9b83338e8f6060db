' Expands encoded paths into concrete folders, formats byte counts, shows list icons and caches
' them on disk, builds descriptions of actions, and totals and saves per-action statistics.
' autoDescription feeds an action's path through allPossiblePathInPath_AlsoExpandingENVvars, which
' calls convertSpecialVariables for the app's own tokens. giveCoolNumber dispatches to the two
' number formatters, and getPictureFromFile_OrFromCache uses convert2grayscale. The stats methods
' share dbCheckboxSTATSbytes and dbCheckboxSTATSdates, keyed by an entry's title plus the MD5 of
' its action text.
Imports System.IO

Namespace Wipe
Partial Public Class WIPEform
    Inherits System.Windows.Forms.Form


    'программные настройки


    Private Function allPossiblePathInPath_AlsoExpandingENVvars(ByVal someMayBeEncodedPath As String) As String()
        ' Turns one encoded path into every concrete path it stands for. Token expansion may give
        ' several alternatives joined by "|", and these form a queue in reCombinePath. Each pass
        ' takes the first queued item. If a segment holds "*", the folders matching that segment
        ' are appended to the queue with the rest of the path, and the wildcard item is dropped.
        ' An item with no "*" is added to the result without checking that it exists. Example:
        ' "C:\Games\*\Saves" with subfolders A and B yields "C:\Games\A\Saves" and
        ' "C:\Games\B\Saves".
        Dim retVal(-1) As String

        ' Undefined variables stay as written, as do the app's own tokens, which the steps below
        ' handle.
        someMayBeEncodedPath = Environment.ExpandEnvironmentVariables(someMayBeEncodedPath)

        If someMayBeEncodedPath.Contains("%documents%") Then
            someMayBeEncodedPath = someMayBeEncodedPath.Replace("%documents%", My.Computer.FileSystem.SpecialDirectories.MyDocuments)
        End If

        If someMayBeEncodedPath.Contains("%desktop%") Then
            someMayBeEncodedPath = someMayBeEncodedPath.Replace("%desktop%", My.Computer.FileSystem.SpecialDirectories.Desktop)
        End If

        ' A "%" that is still present marks a token not yet resolved; the result may hold several
        ' "|"-joined alternatives, and each becomes a queue entry.
        If someMayBeEncodedPath.Contains("%") Then someMayBeEncodedPath = convertSpecialVariables(someMayBeEncodedPath)

        Dim reCombinePath As String = someMayBeEncodedPath

        ' The loop ends once the queue holds one character or less.
        Do While reCombinePath.Length > 1

            ' Only the first item is processed in each pass. Later items, including those appended
            ' below, wait their turn, so nested wildcards are expanded one level at a time.
            Dim queueItems() As String = reCombinePath.Split("|")
            Dim prefixPath As String = ""

            Dim subpath() As String = queueItems(0).Split("\")
            Dim segmentIndex As Integer = 0

            Do While segmentIndex < subpath.Length

                Dim pth As String = subpath(segmentIndex)


                If pth.Contains("*") Then
                    ' restOfPath keeps its leading backslash. Trace: for item "C:\A\B*\C", prefix
                    ' "C:\A" (4 chars) and pth "B*" (2 chars) give Substring(7) = "\C". For
                    ' "C:\A\B*" the same call gives "".
                    Dim restOfPath As String = queueItems(0).Substring(prefixPath.Length + pth.Length + 1)
                    Dim folder4insert() As String = {}

                    ' A missing prefix folder, or an error while listing it, leaves folder4insert
                    ' empty, so the wildcard item yields no paths at all.
                    If CheckFolder(prefixPath) Then
                        Try
                            ' Only the top level of prefixPath is searched, with the segment
                            ' itself as the pattern, so one wildcard matches exactly one folder
                            ' level.
                            For Each item In My.Computer.FileSystem.GetDirectories(prefixPath, FileIO.SearchOption.SearchTopLevelOnly, pth)
                                ReDim Preserve folder4insert(folder4insert.Length)
                                folder4insert(folder4insert.Length - 1) = item
                            Next
                        Catch ex As Exception

                        End Try
                    End If


                    For Each itemx As String In folder4insert
                        itemx = itemx & restOfPath
                        reCombinePath &= "|" & itemx
                    Next

                    ' Scanning of this item stops at its first wildcard; later segments are
                    ' handled when the appended entries reach the front of the queue.
                    segmentIndex = subpath.Length

                Else
                    If Not pth.Contains("*") Then
                        If prefixPath.Length = 0 Then
                            prefixPath = pth
                        Else
                            prefixPath &= "\" & pth
                        End If

                    End If

                End If

                segmentIndex += 1
            Loop

            ' An item that still holds "*" has already been replaced by its expansions, so it is
            ' not itself a result.
            If Not queueItems(0).ToString.Contains("*") Then
                ReDim Preserve retVal(retVal.Length)
                retVal(retVal.Length - 1) = queueItems(0)
            End If

            ' Removes the processed item and its separator, so the next pass starts on the
            ' following entry.
            reCombinePath = reCombinePath.Remove(0, queueItems(0).Length)
            If reCombinePath.StartsWith("|") Then reCombinePath = reCombinePath.Remove(0, 1)
        Loop


        Return retVal
    End Function
    ''' <summary>
    ''' Expands the app's own tokens into alternatives joined by "|"; the trailing separator is
    ''' removed at the end. "%pf2%" gives up to two alternatives, e.g. "%pf2%\App" becomes the
    ''' ProgramFiles path plus "\App", then "|", then the ProgramFiles(x86) path plus "\App". It
    ''' gives only one when both variables expand to the same folder or one of them is undefined.
    ''' When nothing is produced, the input is returned unchanged.
    ''' </summary>
    Private Function convertSpecialVariables(ByVal encodedPath As String) As String
        Dim result As String = ""

        Dim nextStep As String = ""
        Dim tempS1 As String
        Dim tempS2 As String

        If encodedPath.Contains("%locallow%") Then
            nextStep = encodedPath.Replace("%locallow%", Environment.ExpandEnvironmentVariables("%appdata%\..\LocalLow"))

            ' An expansion that still contains the token or its base variable means the variable
            ' was undefined, so no alternative is added.
            If nextStep.Contains("%locallow%") Or nextStep.Contains("%appdata%") Then
            Else
                result = nextStep & "|"
            End If
        End If

        If encodedPath.Contains("%packages%") Then
            nextStep = encodedPath.Replace("%packages%", Environment.ExpandEnvironmentVariables("%localappdata%\Packages"))

            If nextStep.Contains("%packages%") Or nextStep.Contains("%localappdata%") Then
            Else
                result = nextStep & "|"
            End If
        End If

        If encodedPath.Contains("%pf2%") Then
            tempS1 = Environment.ExpandEnvironmentVariables("%programfiles%")
            tempS2 = Environment.ExpandEnvironmentVariables("%programfiles(x86)%")

            ' ExpandEnvironmentVariables leaves undefined variables as written, so a leftover "%"
            ' marks that folder as unavailable.
            If tempS1.Contains("%") Then tempS1 = ""
            If tempS2.Contains("%") Then tempS2 = ""

            ' Equal folders would produce the same path twice, so the second one is dropped.
            If tempS1.Length > 0 And tempS2.Length > 0 And tempS1 = tempS2 Then tempS2 = ""

            If tempS1.Length > 0 Then result &= encodedPath.Replace("%pf2%", tempS1) & "|"
            If tempS2.Length > 0 Then result &= encodedPath.Replace("%pf2%", tempS2) & "|"
        End If


        If result.Length > 0 Then
            Return result.Remove(result.Length - 1)
        Else
            Return encodedPath
        End If
    End Function
    ''' <summary>
    ''' Chooses between the short form with a unit and the full digit-grouped form. The general
    ''' counter and all other counters each follow their own setting.
    ''' </summary>
    Private Function giveCoolNumber(ByVal isGeneralCounter As Boolean, ByVal someNumber As Long) As String

        If isGeneralCounter Then
            If PS_SHOWTOTALINSHORTFORMAT Then
                Return giveCoolNumberHUMANFRIENDLY(someNumber)
            Else
                Return giveCoolNumberSTANDART(someNumber)
            End If
        Else
            If PS_SHOWOTHERCOUNTERSINSHORT Then
                Return giveCoolNumberHUMANFRIENDLY(someNumber)
            Else
                Return giveCoolNumberSTANDART(someNumber)
            End If
        End If

    End Function
    ''' <summary>
    ''' Groups digits in threes with spaces, so 1234567 becomes "1 234 567". Zero and negative
    ''' values skip formatting and use ToString.
    ''' </summary>
    Private Function giveCoolNumberSTANDART(ByVal someNumber As Long) As String
        Dim result As String


        If someNumber > 0 Then

            Try
                ' The pattern has more placeholders than a Long has digits. Unused placeholders
                ' print nothing, but the spaces between them remain, so the result starts with
                ' spaces that the lines below strip.
                result = String.Format("{0:### ### ### ### ### ### ### ###}", someNumber)
                If Asc(result.Substring(0, 1)) = 32 Then result = result.Substring(1)
                If Asc(result.Substring(0, 1)) = 32 Then result = result.Substring(1)
                If Asc(result.Substring(0, 1)) = 32 Then result = result.Substring(1)

                ' Removes any leading spaces that the three single checks above did not.
                Do While result.StartsWith(" ")
                    result = result.Substring(1, Len(result) - 1)
                Loop

                Return result

            Catch ex As Exception
                Return someNumber.ToString
            End Try

        Else
            Return someNumber.ToString
        End If

    End Function
    ''' <summary>
    ''' Scales a byte count to the largest unit it reaches and formats the whole part with the same
    ''' digit grouping. useThousandfor1000 is always False here, so the 1024-based branch is the one
    ''' that runs. Example: 5,000,000 lies between 1048576 and 1073741824, so the suffix is "Mb",
    ''' and Int(5000000 / 1048576) = Int(4.77) = 4, giving "4 Mb".
    ''' </summary>
    Private Function giveCoolNumberHUMANFRIENDLY(ByVal someNumber As Long) As String
        Dim result As String


        Dim suffix As String = "b"
        Dim useThousandfor1000 As Boolean = False

        If useThousandfor1000 Then


            If someNumber = 0 Or someNumber = 1 Then suffix = "bytes"
            If someNumber >= 2 And someNumber < 1000 Then suffix = "bytes"
            If someNumber >= 1000 And someNumber < 1000000 Then suffix = "Kb"
            If someNumber >= 1000000 And someNumber < 1000000000 Then suffix = "Mb"
            If someNumber >= 1000000000 And someNumber < 1000000000000 Then suffix = "Gb"
            If someNumber >= 1000000000000 Then suffix = "Tb"

            If someNumber >= 1000 And someNumber < 1000000 Then someNumber = Int(someNumber / 1000)
            If someNumber >= 1000000 And someNumber < 1000000000 Then someNumber = Int(someNumber / 1000000)
            If someNumber >= 1000000000 And someNumber < 1000000000000 Then someNumber = Int(someNumber / 1000000000)
            If someNumber >= 1000000000000 Then someNumber = Int(someNumber / 1000000000000)

        Else

            ' Any value from 0 to 1023 gets "bytes"; negative values keep "b".
            If someNumber = 0 Or someNumber = 1 Then suffix = "bytes"
            If someNumber >= 2 And someNumber < 1024 Then suffix = "bytes"
            If someNumber >= 1024 And someNumber < 1048576 Then suffix = "Kb"
            If someNumber >= 1048576 And someNumber < 1073741824 Then suffix = "Mb"
            If someNumber >= 1073741824 And someNumber < 1099511627776 Then suffix = "Gb"
            If someNumber >= 1099511627776 Then suffix = "Tb"

            ' These lines run in order, but at most one of them changes the value. After a
            ' division the value is below 1024, so the later ranges no longer apply.
            If someNumber >= 1024 And someNumber < 1048576 Then someNumber = Int(someNumber / 1024)
            If someNumber >= 1048576 And someNumber < 1073741824 Then someNumber = Int(someNumber / 1048576)
            If someNumber >= 1073741824 And someNumber < 1099511627776 Then someNumber = Int(someNumber / 1073741824)
            If someNumber >= 1099511627776 Then someNumber = Int(someNumber / 1099511627776) '1024*1024*1024*1024

        End If

        ' Zero and negative values skip formatting, so 0 gives "0 bytes".
        If someNumber > 0 Then


            Try
                result = String.Format("{0:### ### ### ### ### ### ### ###}", someNumber)
                If Asc(result.Substring(0, 1)) = 32 Then result = result.Substring(1)
                If Asc(result.Substring(0, 1)) = 32 Then result = result.Substring(1)
                If Asc(result.Substring(0, 1)) = 32 Then result = result.Substring(1)

                Do While result.StartsWith(" ")
                    result = result.Substring(1, Len(result) - 1)
                Loop

                Return result & " " & suffix
            Catch ex As Exception
                Return someNumber & " " & suffix
            End Try
        Else
            Return someNumber & " " & suffix
        End If

    End Function
    ''' <summary>
    ''' Shows or hides the trash or alert picture of one list entry and keeps the status
    ''' dictionaries in step. Any imgName other than "trash" uses the alert status.
    ''' </summary>
    Private Sub switchIMGonWList(ByVal newStatus As Boolean, ByVal imgName As String, ByVal appTitle As String)
        Dim oldStatus As Boolean = False


        If imgName = "trash" Then
            oldStatus = dbFilesIMG_STATUS_TRASH(appTitle)
        Else
            oldStatus = dbFilesIMG_STATUS_ALERT(appTitle)
        End If

        ' Skips the control lookup when the stored state already matches.
        If oldStatus = newStatus Then Exit Sub

        Try
            ' The picture is found by the control name "title,imgName". If it is missing or is not
            ' a PictureBox, the exception is swallowed before the status is stored, so the old
            ' status stays and the next call tries again.
            Dim picture As PictureBox = DirectCast(WList.Controls.Item(appTitle & "," & imgName), PictureBox)
            picture.Visible = newStatus

            If imgName = "trash" Then
                dbFilesIMG_STATUS_TRASH(appTitle) = newStatus
            Else
                dbFilesIMG_STATUS_ALERT(appTitle) = newStatus
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Function getPictureFromFile_OrFromCache(ByVal originalLocationPath As String, ByVal fileName As String, ByVal sizeX As Integer, ByVal sizeY As Integer) As Image
        ' Int(True) is -1, so the key looks like "-1x32x32-name.png" when grayscale is on and
        ' "0x32x32-name.png" when it is off. A change of size or grayscale setting therefore never
        ' reuses a cached image made for other settings.
        ' The default logo replaces a missing image before the key is built, so it is cached under
        ' its own name and the real image is used once it appears.
        If Not CheckFile(originalLocationPath & "\" & fileName) Then
            originalLocationPath = Path_ProgramFiles_AppOnly
            fileName = "defLogo100.png"
        End If
        Dim cachedImageName As String = Int(PS_GRAYSCALEICONS) & "x" & sizeX & "x" & sizeY & "-" & fileName

        ' Without caching, each call loads, resizes and optionally grays the source file again.
        If Not PS_USEIMAGECACHING Then
            Dim result As Image = GetImageFromFile_WithoutLocking(originalLocationPath & "\" & fileName)
            result = reSizeImage(result, sizeX, sizeY)
            If PS_GRAYSCALEICONS Then result = convert2grayscale(result)

            Return result
        Else
            ' A cached file is returned as stored, already resized and grayed. It is still reused
            ' if the source image later changes under the same name.
            If CheckFile(path2cachedImages & "\" & cachedImageName) Then
                Return GetImageFromFile_WithoutLocking(path2cachedImages & "\" & cachedImageName)
            Else
                Dim result As Image = GetImageFromFile_WithoutLocking(originalLocationPath & "\" & fileName)
                result = reSizeImage(result, sizeX, sizeY)
                If PS_GRAYSCALEICONS Then result = convert2grayscale(result)
                ' FileMode.Create overwrites any file with that name. The path2cachedImages folder
                ' must exist, or the save throws.
                Using cachedFile As New FileStream(path2cachedImages & "\" & cachedImageName, FileMode.Create)
                    result.Save(cachedFile, Imaging.ImageFormat.Png)
                End Using

                Return result
            End If
        End If

    End Function
    ''' <summary>
    ''' Returns a new gray bitmap the same size as img, and the caller owns it. Each output colour
    ''' channel becomes 0.3 R + 0.59 G + 0.11 B and alpha is copied, so pure red (255,0,0) turns
    ''' into a gray of about 76 in each channel.
    ''' </summary>
    Private Function convert2grayscale(ByVal img As Image) As Image
        Dim ColorMatrix1 As New Imaging.ColorMatrix(New Single()() _
            {
             New Single() {0.3, 0.3, 0.3, 0, 0},
             New Single() {0.59, 0.59, 0.59, 0, 0},
             New Single() {0.11, 0.11, 0.11, 0, 0},
             New Single() {0, 0, 0, 1, 0},
             New Single() {0, 0, 0, 0, 1}
            })

        ' Works on a copy, so the image passed in is left unchanged. The copy is drawn onto a blank
        ' bitmap, so no colour stays under the gray.
        Dim original As New Bitmap(img)
        Dim bm As New Bitmap(original.Width, original.Height)
        Dim ia As New Imaging.ImageAttributes
        ia.SetColorMatrix(ColorMatrix1)

        Dim g As Graphics = Graphics.FromImage(bm)

        Using g
            g.DrawImage(original, New Rectangle(0, 0, bm.Width, bm.Height), _
                    0, 0, bm.Width, bm.Height, GraphicsUnit.Pixel, ia)
        End Using
        original.Dispose() : ia.Dispose()

        Return bm
    End Function
    ''' <summary>
    ''' Builds three texts for an action: a translated type label, a one-line summary and a
    ''' multi-line detail. action has the form "TYPE|path|name|data", and missing parts are padded
    ''' with empty strings so indexes 1 to 3 always exist. A non-empty originalDescription replaces
    ''' only the summary; the label and detail are always generated.
    ''' </summary>
    Private Function autoDescription(ByVal originalDescription As String, _
                                     ByVal action As String, _
                                     ByVal selectedByDefault As String, _
                                     ByVal xAdmin As String, _
                                     ByVal excluding As String, _
                                     ByVal proOnly As String) As Tuple(Of String, String, String)

        Dim actionS() As String = action.Split("|")
        Dim actionTypeLabel As String = ""
        ' An unrecognised type leaves the label empty.
        If actionS(0) = "REG" Then actionTypeLabel = getTranslationApp("152")
        If actionS(0) = "FS" Then actionTypeLabel = getTranslationApp("153")
        If actionS(0) = "CUTTEXT" Then actionTypeLabel = getTranslationApp("154")
        If actionS(0) = "SPECIAL" Then actionTypeLabel = getTranslationApp("155")
        If actionS(0) = "JSON" Then actionTypeLabel = getTranslationApp("156")
        If actionS(0) = "SQL" Then actionTypeLabel = getTranslationApp("157")


        'дополняем до 4 элементов если нет
        Do While actionS.Length < 4
            ReDim Preserve actionS(actionS.Length)
            actionS(actionS.Length - 1) = ""
        Loop

        Dim specialInfoDES As String = ""
        Dim additonalInfo As String = ""
        Dim extra As String = ""

        If selectedByDefault = "N" Then extra &= getTranslationApp("158") & ControlChars.NewLine
        If xAdmin = "Y" Then extra &= getTranslationApp("159") & ControlChars.NewLine
        If proOnly = "Y" Then extra &= getTranslationApp("160") & ControlChars.NewLine
        ' These flags are appended at the end of the detail, except for SPECIAL actions, whose
        ' detail is replaced below.
        If excluding.Length > 0 Then extra &= UCase(getTranslationApp("161")) & ": " & excluding & ControlChars.NewLine


        ' If nothing expands, because no folder matches or the path is empty, the raw path is used
        ' instead, so pathLocation(0) always exists.
        Dim pathLocation() As String = allPossiblePathInPath_AlsoExpandingENVvars(actionS(1))
        If pathLocation.Length = 0 Then
            ReDim Preserve pathLocation(pathLocation.Length)
            pathLocation(pathLocation.Length - 1) = actionS(1)
        End If


        ' The summary names only the last segment of the first path, e.g. "Game" for
        ' "C:\Data\Game"; an empty path gives "".
        Dim lastFolderName As String = pathLocation(0).Split("\")(pathLocation(0).Split("\").Length - 1)

        Dim valueNAME As String = actionS(2)
        Dim valueDATA As String = actionS(3)


        If actionS(0) = "CUTTEXT" Then
            additonalInfo &= valueDATA & " " & getTranslationApp("163") & " "
            specialInfoDES &= UCase(getTranslationApp("162")) & ": " & valueDATA & ControlChars.NewLine
        End If

        If actionS(0) = "JSON" Then
            additonalInfo &= valueDATA & " " & getTranslationApp("163") & " "
            specialInfoDES &= UCase(getTranslationApp("164")) & ": " & valueDATA & ControlChars.NewLine
        End If

        If actionS(0) = "SQL" Then
            additonalInfo &= valueDATA & " table in db "
            specialInfoDES &= "SQL TABLE: " & valueDATA & ControlChars.NewLine
        End If

        Dim valueType As String = UCase(getTranslationApp("210"))
        If actionS(0) = "REG" Then valueType = UCase(getTranslationApp("211"))


        ' A ";"-separated name lists several values. The summary shows only the first, and the
        ' detail shows all of them with a space after each separator.
        If valueNAME.Contains(";") Then
            additonalInfo &= valueNAME.Split(";")(0) & " " & getTranslationApp("165") & " "
            specialInfoDES &= valueType & ": " & valueNAME.Replace(";", "; ") & ControlChars.NewLine
        Else
            ' "*", "*.*" and an empty name all share translated text 166.
            If valueNAME = "*" Or valueNAME = "*.*" Or valueNAME.Length = 0 Then
                additonalInfo &= getTranslationApp("166") & " "
                specialInfoDES &= valueType & ": " & getTranslationApp("166") & ControlChars.NewLine
            Else
                additonalInfo &= valueNAME & " "
                specialInfoDES &= valueType & ": " & valueNAME & ControlChars.NewLine
            End If
        End If

        additonalInfo &= getTranslationApp("167") & " " & lastFolderName & " "

        Dim counter As Integer = 0
        ' Each expanded path gets its own numbered line, counting from 1.
        For Each eachPath As String In pathLocation
            counter += 1
            specialInfoDES &= UCase(getTranslationApp("168")) & " " & counter & ": " & eachPath & ControlChars.NewLine
        Next

        ' "DIVE" anywhere in the data adds a line for REG and FS actions only.
        If valueDATA.Contains("DIVE") Then
            If actionS(0) = "REG" Then specialInfoDES &= getTranslationApp("169") & ControlChars.NewLine
            If actionS(0) = "FS" Then specialInfoDES &= getTranslationApp("170") & ControlChars.NewLine
        End If

        specialInfoDES &= extra

        ' SPECIAL actions replace both texts, which drops the lines built above, including the
        ' flags in extra.
        If actionS(0) = "SPECIAL" Then
            additonalInfo = "Special script " & actionS(1)
            specialInfoDES = "SCRIPT NAME: " & actionS(1) & ControlChars.NewLine
        End If

        If originalDescription.Length > 0 Then Return Tuple.Create(Of String, String, String)(actionTypeLabel, originalDescription, specialInfoDES)

        Return Tuple.Create(Of String, String, String)(actionTypeLabel, additonalInfo, specialInfoDES)
    End Function
    ''' <summary>
    ''' Sums the stored byte counts of every action; the table's Object values are added late-bound.
    ''' </summary>
    Private Function GI_statsTOTAL() As Long

        Dim result As Long = 0

        For Each pair As DictionaryEntry In dbCheckboxSTATSbytes
            result += pair.Value
        Next

        Return result
    End Function
    Private Function GI_statsTOTAL_forOneUID(ByVal appTitle As String, ByVal checkboxID As Integer) As Long

        ' The prefs must hold "title-checkboxID". Otherwise chkHashtbl is Nothing and the next line
        ' fails.
        Dim chkHashtbl As Hashtable = dbCheckboxPREFS(appTitle & "-" & checkboxID.ToString)
        ' Stats are keyed by the title plus the MD5 of the action text rather than by checkbox
        ' number, so editing an action's text starts its totals from zero.
        Dim actionMD5 As String = getMD5string(chkHashtbl("ACTION"))

        Dim result As Long = 0

        Dim statsKey As String = appTitle & "-" & actionMD5

        ' Keys in the table are unique, so at most one entry matches; the result is 0 when none
        ' does.
        For Each pair As DictionaryEntry In dbCheckboxSTATSbytes
            If pair.Key.ToString = statsKey Then result += pair.Value
        Next

        Return result
    End Function
    ''' <summary>
    ''' Uses the same key, and needs the same prefs entry, as the byte total. Returns 0 when no date
    ''' is stored.
    ''' </summary>
    Private Function GI_statsDATE_forOneUID(ByVal appTitle As String, ByVal checkboxID As Integer) As Long

        Dim chkHashtbl As Hashtable = dbCheckboxPREFS(appTitle & "-" & checkboxID.ToString)
        Dim actionMD5 As String = getMD5string(chkHashtbl("ACTION"))

        Dim statsKey As String = appTitle & "-" & actionMD5

        If dbCheckboxSTATSdates.ContainsKey(statsKey) Then
            Return dbCheckboxSTATSdates(statsKey)
        End If

        Return 0
    End Function
    ''' <summary>
    ''' Runs only when PS_SAVESTATS is on, and writes each table as "key|value" lines to its own
    ''' file in Path_AppData. An empty table deletes its file instead, so no old stats file is left
    ''' behind.
    ''' </summary>
    Private Sub GI_statsSAVE()

        If Not PS_SAVESTATS Then Exit Sub

        Dim forSaveBYTES() As String = {}

        For Each pair As DictionaryEntry In dbCheckboxSTATSbytes
            ReDim Preserve forSaveBYTES(forSaveBYTES.Length)
            forSaveBYTES(forSaveBYTES.Length - 1) = pair.Key & "|" & pair.Value

        Next

        Dim forSaveDATES() As String = {}
        For Each pair As DictionaryEntry In dbCheckboxSTATSdates
            ReDim Preserve forSaveDATES(forSaveDATES.Length)
            forSaveDATES(forSaveDATES.Length - 1) = pair.Key & "|" & pair.Value

        Next

        If forSaveBYTES.Count > 0 Then
            ' WriteAllLines replaces the whole file on each save.
            IO.File.WriteAllLines(Path_AppData & "\StatsBytes.txt", forSaveBYTES)
        Else
            KillFileIfExists(Path_AppData & "\StatsBytes.txt")
        End If

        If forSaveDATES.Count > 0 Then
            IO.File.WriteAllLines(Path_AppData & "\StatsDates.txt", forSaveDATES)
        Else
            KillFileIfExists(Path_AppData & "\StatsDates.txt")
        End If

    End Sub

End Class
End Namespace
