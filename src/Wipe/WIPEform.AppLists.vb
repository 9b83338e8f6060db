' Builds the form's two scrollable lists by creating controls in code rather than in the designer.
' WList_Load lays out a wrapping grid with one tile per app, then adds footer text. AList_Load
' lays out the detail view for one app: its logo, title and byte total, then one row per checkbox
' entry with a counter link and a trash icon, optional section headings from drawSeparator, and
' footer links. Each builder keeps a running y coordinate as it places controls and finally sets
' its container's height from that coordinate, so the holder can scroll over everything. Control
' names join the app title, or the "title-index" uid, with a role suffix, and most clickable
' controls carry the title or uid in Tag for their handlers.
Namespace Wipe
Partial Public Class WIPEform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks dbFilesA in order; each entry is a "|"-separated record whose second field is the app
    ''' title. Each tile's controls are positioned from the tile's top-left corner (xplace, yplace),
    ''' and xplace and yplace then advance to the next slot.
    ''' </summary>
    Private Sub WList_Load()
        ' Only used as the vertical step between rows: 130 plus 10 gives 140 pixels per row.
        Dim buttonHeight As Integer = 130
        Dim buttonWidth As Integer = 137

        Dim logoSize As Integer = 70
        Dim buttonFontSize As Integer = 10

        Const buttonGap As Integer = 5
        ' The first tile of every row starts 5 pixels in from the left edge.
        Dim xplace = buttonGap
        Dim yplace = 0

        If PS_LARGERFONTANDICONS = True Then buttonFontSize = 12

        ' Counts the tiles in the current row. It is reset on each wrap, and after the loop it
        ' shows whether the last row was left partly filled.
        Dim buttonCount = 0

        WList.BackColor = Color.Transparent

        WListHolder.BackColor = Color.Transparent

        ' Narrower than the holder by the scrollbar width plus 5, so the tiles do not run under
        ' the holder's vertical scrollbar.
        WList.Width = WListHolder.Width - SystemInformation.VerticalScrollBarWidth - 5


        Dim s As String
        Dim vals() As String
        Dim appTitle As String

        For Each s In dbFilesA

            ' Needs at least two fields; a record with no "|" makes vals(1) throw
            ' IndexOutOfRangeException.
            vals = s.Split("|")
            appTitle = vals(1)
            buttonCount = buttonCount + 1

            ' The badge appears only if the stored time falls within the last 86400 seconds. For
            ' example, with now at 1,000,000 a stored 950,000 beats 913,600 and shows the badge.
            ' The default of 0 does not show it.
            Dim newBadgeTime As Integer = UF.prefsGet_Integer("newBadgeTimes", vals(1), 0)
            If newBadgeTime > UF.GetUnixTimeNOW() - 86400 Then
                Dim pic3 As PictureBox = New PictureBox()
                pic3.Name = appTitle & ",newbadge"
                ' The left icon column sits 20 pixels left of the logo. With xplace 5 this is
                ' Int(5 + 68.5 - 35 - 20) = Int(18.5) = 18.
                pic3.Left = Int(xplace + buttonWidth / 2 - logoSize / 2 - 20)
                pic3.Top = yplace
                pic3.Width = 30
                pic3.Height = 14
                pic3.Image = CACHED_IMAGE_newBadge3014
                pic3.Cursor = Cursors.Hand
                AddHandler pic3.Click, AddressOf say_what_icon_means_NEW
                WList.Controls.Add(pic3)
            End If

            Dim pic7 As PictureBox = New PictureBox()
            pic7.Name = appTitle & ",processing"
            ' Sits one pixel left of the badge column and 25 pixels below the tile top. It is
            ' created hidden and shown later only by code that finds it by name.
            pic7.Left = Int(xplace + buttonWidth / 2 - logoSize / 2 - 20) - 1
            pic7.Top = yplace + 16 + 9
            pic7.Width = 16
            pic7.Height = 16
            pic7.Image = CACHED_IMAGE_processing
            pic7.Visible = False
            WList.Controls.Add(pic7)

            'this is the gray check
            Dim pic4 As PictureBox = New PictureBox()
            pic4.Name = appTitle & ",nothsel"
            ' Placed 16 pixels left of the logo at its bottom edge (yplace + 54). It is hidden
            ' until turnONOFFnothselImg runs for this title.
            pic4.Left = Int(xplace + buttonWidth / 2 - logoSize / 2 - 16) - 1
            pic4.Top = yplace + logoSize - 16
            pic4.Width = 16
            pic4.Height = 16
            pic4.Cursor = Cursors.Hand
            pic4.Visible = False
            pic4.Tag = appTitle
            pic4.Image = CACHED_IMAGE_nothsel
            AddHandler pic4.Click, AddressOf say_what_icon_means_NOTHSEL
            WList.Controls.Add(pic4)

            If PS_SHOWREFRESHICONOVERAPP = True Then
                Dim pic5 As PictureBox = New PictureBox()
                pic5.Name = appTitle & ",refresh"
                ' The right icon column starts one pixel past the logo's right edge. With xplace 5
                ' this is Int(5 + 68.5 + 35) + 1 = 109.
                pic5.Left = Int(xplace + buttonWidth / 2 + logoSize / 2) + 1
                pic5.Top = yplace
                pic5.Cursor = Cursors.Hand
                pic5.Width = 16
                pic5.Height = 16
                pic5.Visible = True
                pic5.Tag = appTitle
                pic5.Image = CACHED_IMAGE_refresh
                AddHandler pic5.Click, AddressOf refreshImage_Main_Screen_Clicked
                WList.Controls.Add(pic5)
            End If

            Dim pic2 As PictureBox = New PictureBox()
            pic2.Name = appTitle & ",alert"
            ' Keeps the 25-pixel slot in the right column whether or not the refresh icon exists,
            ' so icon positions never shift between option settings.
            pic2.Left = Int(xplace + buttonWidth / 2 + logoSize / 2) + 1
            pic2.Top = yplace + 16 + 9
            pic2.Width = 16
            pic2.Height = 16
            pic2.Visible = False
            pic2.Image = CACHED_IMAGE_alert
            pic2.Cursor = Cursors.Hand
            AddHandler pic2.Click, AddressOf say_what_icon_means_ALERT
            WList.Controls.Add(pic2)

            If PS_SHOWTRASHICONOVERAPP = True Then
                Dim pic6 As PictureBox = New PictureBox()
                pic6.Name = appTitle & ",trash"
                pic6.Left = Int(xplace + buttonWidth / 2 + logoSize / 2) + 1
                pic6.Top = yplace + logoSize - 16
                pic6.Width = 16
                pic6.Height = 16
                pic6.Cursor = Cursors.Hand
                pic6.Visible = False
                pic6.Tag = appTitle
                pic6.Image = CACHED_IMAGE_trash
                AddHandler pic6.Click, AddressOf trashImage_Main_Screen_Clicked
                WList.Controls.Add(pic6)
            End If

            Dim pic1 As PictureBox = New PictureBox()
            pic1.Name = appTitle & ",logobig"
            pic1.Left = Int(xplace + buttonWidth / 2 - logoSize / 2)
            pic1.Top = yplace
            pic1.Width = logoSize
            pic1.Height = logoSize
            ' The logo file is found through dbFiles_SHORTPATHS by title with ".png" appended, and
            ' is scaled to 70 by 70.
            pic1.Image = getPictureFromFile_OrFromCache(pluginsFolder, dbFiles_SHORTPATHS.Item(appTitle) & ".png", logoSize, logoSize)
            pic1.Cursor = Cursors.Hand
            pic1.Tag = appTitle
            AddHandler pic1.Click, AddressOf logoCounterLinkLabelClicked
            WList.Controls.Add(pic1)

            Dim lblX2 As Label = New Label()
            lblX2.Name = appTitle & ",atitlelabel"
            lblX2.Left = xplace
            ' Title sits 5 pixels below the logo, at yplace + 75, and spans the full tile width,
            ' centred.
            lblX2.Top = pic1.Top + pic1.Height + 5
            lblX2.Text = vals(1)
            lblX2.Font = New Font("Tahoma", buttonFontSize)
            lblX2.Width = buttonWidth
            lblX2.Height = 20
            lblX2.AutoSize = False
            lblX2.TextAlign = ContentAlignment.MiddleCenter
            WList.Controls.Add(lblX2)

            Dim lblX1 As LinkLabel = New LinkLabel()
            lblX1.Name = appTitle & ",gengar"
            ' Indented 10 pixels on each side of the tile (width 137 - 20). It starts with empty
            ' text.
            lblX1.Left = xplace + 10
            lblX1.Top = lblX2.Top + lblX2.Height
            lblX1.Font = New Font("Tahoma", buttonFontSize)
            lblX1.LinkColor = Color.Black
            lblX1.Text = ""
            lblX1.Width = buttonWidth - 20
            lblX1.Height = 18
            lblX1.TextAlign = ContentAlignment.MiddleCenter
            lblX1.AutoSize = False
            lblX1.Tag = appTitle
            AddHandler lblX1.LinkClicked, AddressOf gengarLinkLabelClicked
            WList.Controls.Add(lblX1)

            ' Checked before xplace moves on. It wraps when a tile placed at the next slot would
            ' cross the right edge. With WList.Width 600, slots 5, 142 and 279 fit (279 + 274 =
            ' 553). Slot 416 gives 690 > 600, so the row holds four tiles.
            If (xplace + buttonWidth * 2 > WList.Width) Then
                xplace = buttonGap
                yplace = yplace + (buttonHeight + 10)
                buttonCount = 0
            Else
                xplace = xplace + buttonWidth
            End If

            ' Called only after all of this tile's controls, including the gray check, have been
            ' added to WList.
            turnONOFFnothselImg(appTitle)

            ' Lets the form repaint while tiles are built. Any queued events, clicks included, run
            ' here in the middle of the loop.
            System.Windows.Forms.Application.DoEvents()
        Next


        ' A full last row has already advanced yplace at its wrap. Only a partial row still needs
        ' its 140 pixels. With no apps the footer starts at y 0.
        If buttonCount <> 0 Then
            yplace = yplace + (buttonHeight + 10)
        End If

        If PS_DONTSHOWQUOTEOFTHEDAY = False Then
            Dim lblQuoteOfTheDay As Label = New Label()
            lblQuoteOfTheDay.Name = "bottomQOD"
            lblQuoteOfTheDay.Width = WList.Width - 10
            lblQuoteOfTheDay.Height = 36
            lblQuoteOfTheDay.Left = 10
            lblQuoteOfTheDay.Top = yplace
            lblQuoteOfTheDay.Text = get_Quote_OfTheDay()
            lblQuoteOfTheDay.Font = New Font("Trebuchet MS", 10)
            lblQuoteOfTheDay.AutoSize = False
            lblQuoteOfTheDay.ForeColor = System.Drawing.Color.DimGray
            lblQuoteOfTheDay.TextAlign = ContentAlignment.BottomCenter
            WList.Controls.Add(lblQuoteOfTheDay)
            ' Each footer block advances y by its own height plus 15 pixels.
            yplace = yplace + lblQuoteOfTheDay.Height + 15
        End If

        Dim lnkAnyIssues As LinkLabel = New LinkLabel()
        lnkAnyIssues.Name = "wlist,anyissues"
        lnkAnyIssues.Width = WList.Width - 10
        lnkAnyIssues.Height = 20
        lnkAnyIssues.Left = 10
        lnkAnyIssues.Top = yplace
        lnkAnyIssues.Text = UF.getTranslationApp("118")
        lnkAnyIssues.Font = New Font("Trebuchet MS", 10)
        lnkAnyIssues.AutoSize = False
        lnkAnyIssues.LinkColor = Color.Black
        lnkAnyIssues.TextAlign = ContentAlignment.TopCenter
        AddHandler lnkAnyIssues.LinkClicked, AddressOf letUsKnowLinkClicked
        WList.Controls.Add(lnkAnyIssues)
        yplace = yplace + lnkAnyIssues.Height + 15

        Dim howMuchDataDeletedTillToday As Label = New Label()
        howMuchDataDeletedTillToday.Name = "wlist,howmanytracksabove"
        howMuchDataDeletedTillToday.Width = WList.Width - 10
        howMuchDataDeletedTillToday.Height = 20
        howMuchDataDeletedTillToday.Left = 10
        howMuchDataDeletedTillToday.Top = yplace
        howMuchDataDeletedTillToday.Text = powerInfo()
        howMuchDataDeletedTillToday.Font = New Font("Trebuchet MS", 10)
        howMuchDataDeletedTillToday.ForeColor = System.Drawing.Color.DimGray
        howMuchDataDeletedTillToday.AutoSize = False
        howMuchDataDeletedTillToday.TextAlign = ContentAlignment.TopCenter
        WList.Controls.Add(howMuchDataDeletedTillToday)

        yplace = yplace + (howMuchDataDeletedTillToday.Height + 15)

        ' The final height decides how far the holder can scroll; the extra 30 pixels leave a
        ' bottom margin.
        WList.Height = yplace + 30

    End Sub
    ''' <summary>
    ''' Reads the app's dbFilesH record, where field 1 is the title and field 3 the checkbox count,
    ''' and fills AList from the top down. Every control added here is also passed to
    ''' ContentAddObject2_ALIST_DB.
    ''' </summary>
    Private Sub AList_Load(ByVal appTitle As String)

        AList.Left = 0
        AList.Top = 0

        AList.BackColor = Color.Transparent
        AListHolder.BackColor = Color.Transparent

        ' Same scrollbar allowance as the grid list.
        AList.Width = AListHolder.Width - SystemInformation.VerticalScrollBarWidth - 5

        Dim vals() As String = dbFilesH.Item(appTitle).Split("|")
        ' Implicit conversion from the text field; a non-numeric field throws
        ' InvalidCastException.
        Dim checkboxCount As Integer = vals(3)

        Dim getSecondColumn As Boolean = False
        If checkboxCount > PS_2COLUMNS_LIMIT Then getSecondColumn = True
        ' Applied after the limit test, so the one-column preference always wins.
        If PS_ALWAYSONECOLUMN = True Then getSecondColumn = False


        'defaults to:
        Dim left4img As Integer = 30
        If getSecondColumn = False Then left4img = 140

        Dim gapy As Integer = 27

        Dim widthChkbox As Integer = 270
        Dim widthCounter As Integer = 90
        Dim firstColumnLeft = left4img 'where to draw the check box !!
        ' Two-column rows: 30 + 270 + 2 + 90 + 2 + 16 ends at 410, leaving a 30-pixel gap before
        ' the right column at 440.
        Dim secondColumnLeft As Integer = 440
        Dim offset As Integer = 2

        Dim topY = 0
        ' One-column rows start at 140 and run 420 + 3 + 140 + 3 + 16 to x = 722. The whole view
        ' also drops 30 pixels.
        If getSecondColumn = False Then
            topY = 30
            widthChkbox = 420
            widthCounter = 140
            firstColumnLeft = left4img
            offset = 3
        End If

        ' The first row starts 100 pixels below the top, clearing the 70-pixel logo.
        Dim Ychecky2 As Integer = topY + 100


        'logo
        Dim pic1 As PictureBox = New PictureBox()
        pic1.Name = appTitle & ",alist,logo"
        pic1.Left = left4img
        pic1.Top = topY
        pic1.Width = 70
        pic1.Height = 70
        pic1.Image = getPictureFromFile_OrFromCache(pluginsFolder, dbFiles_SHORTPATHS.Item(appTitle) & ".png", 70, 70)
        AList.Controls.Add(pic1)
        ContentAddObject2_ALIST_DB(pic1)

        'title
        Dim lblX6 = New Label()
        lblX6.Name = appTitle & ",alist,title"
        lblX6.Left = pic1.Left + pic1.Width + 15
        lblX6.Top = topY + 7
        lblX6.Text = vals(1)
        lblX6.Font = New Font("Trebuchet MS", 16.0)
        lblX6.AutoSize = False
        lblX6.Width = 400
        lblX6.Height = 26
        AList.Controls.Add(lblX6)
        ContentAddObject2_ALIST_DB(lblX6)

        'cool number
        Dim lblX55 = New Label()
        lblX55.Name = appTitle & ",alist,gentrackc"
        lblX55.Width = 200
        lblX55.Height = 23
        lblX55.Left = pic1.Left + pic1.Width + 15
        lblX55.Top = lblX6.Top + lblX6.Height + 10
        ' Shows the app's byte total from dbFilesBYTES, formatted by giveCoolNumber.
        lblX55.Text = giveCoolNumber(False, dbFilesBYTES.Item(appTitle))
        lblX55.Font = New Font("Trebuchet MS", 12.0)
        lblX55.AutoSize = False
        lblX55.BackColor = Color.WhiteSmoke
        lblX55.ForeColor = Color.Black
        AList.Controls.Add(lblX55)
        ContentAddObject2_ALIST_DB(lblX55)

        'line badge
        Dim newBadgeTime As Integer = UF.prefsGet_Integer("newBadgeTimes", vals(1), 0)
        ' Same one-day rule as the grid badge, read from the same preference key.
        If newBadgeTime > UF.GetUnixTimeNOW() - 86400 Then
            Dim pic3 As PictureBox = New PictureBox()
            pic3.Name = appTitle & ",alist,newbadge"
            pic3.Left = AList.Width - 60
            pic3.Top = topY
            pic3.Width = 40
            pic3.Height = 18
            pic3.Image = CACHED_IMAGE_newBadge4018
            AList.Controls.Add(pic3)
            ContentAddObject2_ALIST_DB(pic3)
        End If

        'separators get
        ' Keys are checkbox indexes. Key 0 puts a heading before the first checkbox, and key i
        ' puts one after checkbox i.
        Dim separatorHash As Hashtable = dbFilesSEPARATORS.Item(appTitle)

        ' Column position in the current row: 0 places the next checkbox in the left column, 1 in
        ' the right. In one-column mode it stays 0.
        Dim buttonCount = 0

        ' True when the last checkbox closed its row, meaning y has already moved down one gap.
        Dim NEXTdidntYetDrawSPACEForSeparator As Boolean = False

        Dim fsize As Integer = 10
        If PS_SMALLERFONT = True Then fsize = 9

        ' A heading before the first checkbox takes two gaps (54 pixels) before the rows begin.
        If separatorHash.ContainsKey(0) = True And PS_SHOWSEPARATORS = True Then
            drawSeparator(appTitle, pic1.Left, Ychecky2, getSecondColumn, separatorHash(0))
            Ychecky2 = Ychecky2 + gapy * 2
        End If

        ' A count of 0 draws no rows.
        For i = 1 To checkboxCount
            'draw N CHECKBOXES WITHIN A FOR LOOP

            Dim uid As String = appTitle & "-" & i

            ' Holds the texts and flags of entry i; the code below reads DESCRIPTION-SHORT,
            ' DESCRIPTION-WHERE, DESCRIPTION-LONG and PRO from it.
            Dim chkElements As Hashtable = dbCheckboxPREFS.Item(uid)
            Dim chk_GRAY_STAT_COLOR As Color = Color.Black
            Dim chk_STATS_TEXT As String = ""
            If PS_SAVESTATS = True Then
                If PS_GRAYIFNOTHINGDELETED = True Or PS_SHOWSTATSFOREVERYCHK = True Then

                    'this is to start keeping track of DAYS!!!
                    If dbCheckboxSTATSdates.ContainsKey(appTitle & "-firstSeen") = False Then
                        ' Records the first time stats are shown for this app. This writes to the
                        ' shared dates table while the view loads, and later calls count days from
                        ' it.
                        dbCheckboxSTATSdates.Add(appTitle & "-firstSeen", UF.GetUnixTimeNOW())
                    End If

                    'how many days it has been watched
                    Dim howManyDaysSAVED As Long = Int((UF.GetUnixTimeNOW() - dbCheckboxSTATSdates.Item(appTitle & "-firstSeen")) / 86400)

                    'lifetime of the app (not just this join)
                    Dim lifetimeTOTAL = GI_statsTOTAL_forOneUID(appTitle, i)
                    'if this thing has been cleaned, get date.  0 means it was never cleaned
                    Dim lastcleaned = GI_statsDATE_forOneUID(appTitle, i)
                    ' When lastcleaned is 0 this is days since the Unix epoch. That is why both
                    ' uses below first check lastcleaned > 0.
                    Dim daysSinceDeleted As Long = Int((UF.GetUnixTimeNOW() - lastcleaned) / 86400)

                    If PS_SHOWSTATSFOREVERYCHK = True Then
                        chk_STATS_TEXT = UCase(UF.getTranslationApp("119")) & ": " & giveCoolNumber(True, lifetimeTOTAL) & " " & UF.getTranslationApp("124") & " " & howManyDaysSAVED & " " & UF.getTranslationApp("39") & vbCrLf
                        If lastcleaned > 0 Then
                            chk_STATS_TEXT = chk_STATS_TEXT & UCase(UF.getTranslationApp("120")) & ": " & daysSinceDeleted & " " & UF.getTranslationApp("122")
                        Else
                            chk_STATS_TEXT = chk_STATS_TEXT & UCase(UF.getTranslationApp("120")) & ": " & UF.getTranslationApp("121")
                        End If
                        chk_STATS_TEXT = chk_STATS_TEXT & vbCrLf
                    End If

                    ' Grays the text only for an entry that has been cleaned at least once. With a
                    ' threshold of 30, an entry last cleaned 31 days ago turns gray, while one
                    ' never cleaned stays black.
                    If PS_GRAYIFNOTHINGDELETED = True And daysSinceDeleted >= PS_DAYSTILLGRAY And lastcleaned > 0 Then chk_GRAY_STAT_COLOR = Color.Gray
                End If
            End If

            'Checkbox
            Dim chk1_ As CheckBox = New CheckBox()
            chk1_.Name = uid & ",alist,chk"
            chk1_.Tag = appTitle
            chk1_.Font = New Font("Trebuchet MS", fsize, FontStyle.Regular)
            ' Column 0 takes the left position and column 1 the fixed right column.
            If buttonCount = 0 Then
                chk1_.Left = firstColumnLeft
            Else


                chk1_.Left = secondColumnLeft
            End If
            chk1_.Top = Ychecky2
            chk1_.Height = 22
            chk1_.Text = chkElements.Item("DESCRIPTION-SHORT")
            chk1_.AutoSize = False
            chk1_.Width = widthChkbox
            chk1_.ForeColor = chk_GRAY_STAT_COLOR

            chk1_.TextAlign = ContentAlignment.MiddleLeft
            If isCheckboxChecked(uid) = True Then
                chk1_.Checked = True
            Else
                chk1_.Checked = False
            End If
            chk1_.BackColor = Color.WhiteSmoke
            ' Attached after Checked is set, so setting the initial state does not raise
            ' checkboxCheckedStatusChanged.
            AddHandler chk1_.CheckedChanged, AddressOf checkboxCheckedStatusChanged
            AList.Controls.Add(chk1_)
            ContentAddObject2_ALIST_DB(chk1_)

            If PS_SHOW_TOOLTIPOVERCHECKBOXES = True Then

                Dim autoDeselectedText As String = ""
                ' A stored time above 0 adds a tooltip line with the whole days since that time.
                Dim autoDeselectedTime As Long = UF.prefsGet_Long("AutoDeselectedOn", uid, 0)
                If autoDeselectedTime > 0 Then
                    autoDeselectedText = UCase(UF.getTranslationApp("123")) & ": " & Int(((UF.GetUnixTimeNOW() - autoDeselectedTime) / 86400)) & " " & UF.getTranslationApp("122") & vbCrLf
                End If

                'tooltip
                Dim msg1 As ToolTip = New System.Windows.Forms.ToolTip()
                ' One balloon ToolTip per checkbox, kept visible for up to 30 seconds and shown
                ' even when the form is inactive.
                msg1.AutoPopDelay = 30000
                msg1.UseAnimation = False
                msg1.UseFading = False
                msg1.ShowAlways = True
                msg1.IsBalloon = True
                msg1.ToolTipIcon = ToolTipIcon.None
                msg1.ToolTipTitle = chkElements.Item("DESCRIPTION-SHORT")
                msg1.SetToolTip(chk1_, UCase(UF.getTranslationApp("126")) & ": " & chkElements.Item("DESCRIPTION-WHERE") & ", " & UF.getTranslationApp("212") & " #" & i & vbCrLf & chkElements.Item("DESCRIPTION-LONG") & "------------------" & vbCrLf & chk_STATS_TEXT & autoDeselectedText)
                ContentAddObject2_ALIST_DB(msg1)

            End If

            'counter
            Dim lblX1 As LinkLabel = New LinkLabel()
            lblX1.Name = uid & ",alist,garcounter"
            lblX1.Left = chk1_.Left + chk1_.Width + offset
            lblX1.Top = Ychecky2
            lblX1.Font = New Font("Trebuchet MS", fsize)
            lblX1.Text = checkboxCounterLinkText(uid)
            lblX1.Width = widthCounter
            lblX1.Height = chk1_.Height
            lblX1.AutoSize = False
            ' Entries flagged PRO = "Y" get a light yellow counter background; all others get
            ' gray.
            If chkElements.Item("PRO") = "Y" Then
                lblX1.BackColor = Color.LightYellow
            Else
                lblX1.BackColor = Color.Gainsboro
            End If
            lblX1.Tag = uid
            lblX1.LinkColor = Color.Black
            lblX1.TextAlign = ContentAlignment.MiddleRight
            AddHandler lblX1.LinkClicked, AddressOf tracksViewerClicked
            AList.Controls.Add(lblX1)
            ContentAddObject2_ALIST_DB(lblX1)

            'trash
            Dim picTrash As PictureBox = New PictureBox()
            picTrash.Name = uid & ",alist,trash"
            picTrash.Tag = uid
            picTrash.Left = lblX1.Left + lblX1.Width + offset
            picTrash.Top = Ychecky2 + 3
            picTrash.Width = 16
            picTrash.Height = 16
            picTrash.Cursor = Cursors.Hand
            picTrash.Image = CACHED_IMAGE_trash
            ' The trash icon is hidden for the processing, not-selected, waiting, app-running,
            ' closing-app and not-admin statuses, and shown for every other status.
            If dbCheckboxSTATUS.Item(uid) = CHKStatuses.A_Processing Or dbCheckboxSTATUS.Item(uid) = CHKStatuses.A_NotSelected Or dbCheckboxSTATUS.Item(uid) = CHKStatuses.A_Waiting Or dbCheckboxSTATUS.Item(uid) = CHKStatuses.Z_AppIsRunning Or dbCheckboxSTATUS.Item(uid) = CHKStatuses.Z_ClosingApp Or dbCheckboxSTATUS.Item(uid) = CHKStatuses.Z_NotAdmin Then
                picTrash.Visible = False
            Else
                picTrash.Visible = True
            End If
            AddHandler picTrash.Click, AddressOf trashImageClicked
            AList.Controls.Add(picTrash)
            ContentAddObject2_ALIST_DB(picTrash)

            NEXTdidntYetDrawSPACEForSeparator = False
            ' Two-column example: row 1 goes left at y 100, row 2 goes right at 100, and y then
            ' moves to 127 and the flag is set. Row 3 goes left at 127 and leaves the flag False.
            If getSecondColumn = True Then
                'special and odd scenario of double column format (I only check even numbers because 2 tracks in each row)
                buttonCount = buttonCount + 1
                If buttonCount = 2 Then
                    buttonCount = 0
                    Ychecky2 = Ychecky2 + gapy
                    NEXTdidntYetDrawSPACEForSeparator = True
                End If
            Else
                Ychecky2 = Ychecky2 + gapy
                NEXTdidntYetDrawSPACEForSeparator = True
            End If

            'separator get

            If separatorHash.ContainsKey(i) = True And PS_SHOWSEPARATORS = True Then
                ' After a closed row, one more gap is added. Mid-row, two gaps are needed to step
                ' past the unfinished row. For example, one column from y 100: 127 + 27 puts the
                ' heading at 154, and the next row starts at 208.
                If NEXTdidntYetDrawSPACEForSeparator = True Then
                    Ychecky2 = Ychecky2 + gapy
                Else
                    Ychecky2 = Ychecky2 + gapy * 2
                End If
                drawSeparator(appTitle, pic1.Left, Ychecky2, getSecondColumn, separatorHash(i))
                Ychecky2 = Ychecky2 + gapy * 2
                ' A heading always ends the row, so the next checkbox starts in the left column.
                buttonCount = 0
            End If
        Next

        'SPACE + total space recover calculation
        If NEXTdidntYetDrawSPACEForSeparator = True Then
            ' The same spacing rule applies before the footer. With checkboxCount 0 the flag stays
            ' False and two gaps are added.
            Ychecky2 = Ychecky2 + gapy
        Else
            Ychecky2 = Ychecky2 + gapy * 2
        End If

        If PS_SAVESTATS = True Then

            Dim forAllTIME As Long = 0

            ' Adds up each stats entry whose key begins with the app title and a dash.
            For Each kvp As DictionaryEntry In dbCheckboxSTATSbytes
                If kvp.Key.ToString.StartsWith(appTitle & "-") Then
                    forAllTIME = forAllTIME + kvp.Value
                End If
            Next

            ' The label is created with placeholder text.
            Dim lblX3 As Label = New Label()
            lblX3.Name = appTitle & ",alist,forallthetime"
            lblX3.Height = 23
            lblX3.Left = left4img
            lblX3.Top = Ychecky2
            lblX3.Text = "loading..."
            lblX3.Font = New Font("Trebuchet MS", 10.0)
            lblX3.AutoSize = True
            lblX3.ForeColor = System.Drawing.Color.DimGray
            AList.Controls.Add(lblX3)
            ContentAddObject2_ALIST_DB(lblX3)

            'space
            Ychecky2 = Ychecky2 + lblX3.Height + 5

        End If

        'link label 1
        Dim lnkDontShowIt As LinkLabel = New LinkLabel()
        lnkDontShowIt.Name = appTitle & ",alist,dontshowit"
        lnkDontShowIt.Height = 23
        lnkDontShowIt.Left = left4img
        lnkDontShowIt.Top = Ychecky2
        lnkDontShowIt.Text = UF.getTranslationApp("127")
        lnkDontShowIt.Font = New Font("Trebuchet MS", 10.0)
        lnkDontShowIt.AutoSize = True
        lnkDontShowIt.LinkColor = Color.Black
        lnkDontShowIt.Tag = appTitle
        ' The handler receives the app title through Tag.
        AddHandler lnkDontShowIt.LinkClicked, AddressOf neverShowThisAppLinkClicked
        AList.Controls.Add(lnkDontShowIt)
        ContentAddObject2_ALIST_DB(lnkDontShowIt)

        'space
        Ychecky2 = Ychecky2 + lnkDontShowIt.Height + 5

        'linklabel 1
        Dim lnkAnyIssues = New LinkLabel
        lnkAnyIssues.Name = appTitle & ",alist,anyissues"
        lnkAnyIssues.Height = 23
        lnkAnyIssues.Left = left4img
        lnkAnyIssues.Top = Ychecky2
        lnkAnyIssues.Text = UF.getTranslationApp("128")
        lnkAnyIssues.Font = New Font("Trebuchet MS", 10.0)
        lnkAnyIssues.AutoSize = True
        lnkAnyIssues.LinkColor = Color.Black
        lnkAnyIssues.Tag = appTitle
        ' Shares the grid's issue-report handler; here Tag also carries the app title.
        AddHandler lnkAnyIssues.LinkClicked, AddressOf letUsKnowLinkClicked
        AList.Controls.Add(lnkAnyIssues)
        ContentAddObject2_ALIST_DB(lnkAnyIssues)

        'space
        Ychecky2 = Ychecky2 + lnkAnyIssues.Height + 5


        'VERY IMPORTANT: Set total WIPEform.AList size so scrolling really works good
        AList.Height = Ychecky2 + gapy * 2

    End Sub
    ''' <summary>
    ''' Draws a bold gray heading with a 1-pixel green rule 5 pixels below it. The rule is 770
    ''' pixels wide for two columns and 560 for one, ending at 800 or 700 from the usual left
    ''' positions 30 and 140. Callers then advance y by 54 pixels, more than the roughly 29 pixels
    ''' the heading and rule take up.
    ''' </summary>
    Private Sub drawSeparator(ByVal appTitle As String, ByVal leftPosition As Integer, ByVal topLoca As Integer, ByVal twoColumnStyle As Boolean, ByVal separatorTitleText As String)
        'title
        Dim lblX6 = New Label()
        lblX6.Name = appTitle & ",alist,sepainfo"
        lblX6.Height = 23
        lblX6.Left = leftPosition
        lblX6.Top = topLoca
        lblX6.Text = separatorTitleText
        lblX6.Font = New Font("Trebuchet MS", 12, FontStyle.Bold)
        lblX6.ForeColor = System.Drawing.Color.DimGray
        lblX6.AutoSize = True
        AList.Controls.Add(lblX6)
        ContentAddObject2_ALIST_DB(lblX6)

        Dim p1 As New Panel()
        p1.Name = appTitle & ",alist,sepapanel"
        p1.Height = 1
        If twoColumnStyle = True Then
            p1.Width = 770
        Else
            p1.Width = 560
        End If
        p1.Left = leftPosition
        p1.Top = lblX6.Top + lblX6.Height + 5
        p1.BackColor = Color.ForestGreen
        AList.Controls.Add(p1)
        ContentAddObject2_ALIST_DB(p1)

    End Sub
    ''' <summary>
    ''' Opens the page that UF.getURL_forJump2WebViaBrowser builds for "article-31" through
    ''' UF.openURL.
    ''' </summary>
    Private Sub LinkLabel11_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel11.LinkClicked
        UF.openURL(UF.getURL_forJump2WebViaBrowser("article-31"))
    End Sub

End Class
End Namespace
