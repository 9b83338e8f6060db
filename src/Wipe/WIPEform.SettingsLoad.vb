' Restores saved preferences into the settings controls and the matching PS_ fields, and gives
' several link labels a way to open web articles. load_app_settings reads on/off flags through two
' helpers: a default-on key is on unless something is stored, and a default-off key is on only
' when "Y" is stored. It then loads the numbers, the hidden-apps list, the SMode radio choice, the
' app sort order and the exclude list, and shows counts of auto-exclude rules and auto-deselected
' areas. ignoredCheckChanges is raised before the controls are filled and lowered once they are
' all set. Some controls are disabled afterward when UActivated is false.
Imports System.IO
Imports Newtonsoft.Json

Namespace Wipe
Partial Public Class WIPEform
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each link handler builds a browser URL from an article key and opens it. LinkLabel12 and
    ''' LinkLabel13 use the same key.
    ''' </summary>
    Private Sub LinkLabel12_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel12.LinkClicked
        openURL(getURL_forJump2WebViaBrowser("article-31"))
    End Sub
    Private Sub LinkLabel13_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel13.LinkClicked
        openURL(getURL_forJump2WebViaBrowser("article-31"))
    End Sub
    Private Sub LinkLabel15_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel15.LinkClicked
        openURL(getURL_forJump2WebViaBrowser("article-33"))
    End Sub
    Private Sub LinkLabel18_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel18.LinkClicked
        openURL(getURL_forJump2WebViaBrowser("article-35"))
    End Sub
    Private Sub LinkLabel16_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel16.LinkClicked
        openURL(getURL_forJump2WebViaBrowser("article-32"))
    End Sub
    Private Sub LinkLabel17_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel17.LinkClicked
        openURL(getURL_forJump2WebViaBrowser("article-34"))
    End Sub
    Private Sub LinkLabel19_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel19.LinkClicked
        openURL(getURL_forJump2WebViaBrowser("article-36"))
    End Sub


    ''' <summary>
    ''' defined as: choice.length = 0 then check.checked = y 
    ''' </summary>
    ''' <returns>true, if default = true, otherwise false</returns>
    Private Function load_app_settings_HELPER_DEF_ON(ByVal nameID As String, ByVal checkboxLNK As Windows.Forms.CheckBox) As Boolean
        ' A missing or empty stored value means the option is on. Any non-empty value, whatever it
        ' is, unchecks the box and returns False.
        If prefsGet_String("Settings", nameID, "").Length = 0 Then
            checkboxLNK.Checked = True
            Return True
        Else
            checkboxLNK.Checked = False
            Return False
        End If
    End Function
    Private Function load_app_settings_HELPER_DEF_OFF(ByVal nameID As String, ByVal checkboxLNK As Windows.Forms.CheckBox) As Boolean
        ' Only the exact stored value "Y" turns the option on. An empty value or any other text
        ' leaves the box unchecked.
        If prefsGet_String("Settings", nameID, "") = "Y" Then
            checkboxLNK.Checked = True
            Return True
        Else
            checkboxLNK.Checked = False
            Return False
        End If
    End Function
    Private Sub load_app_settings()
        ignoredCheckChanges = True
        ' Each helper sets its checkbox and returns the same state, so every PS_ field matches its
        ' checkbox once loading is done.
        PS_SHOWALERTICONOVERAPP = load_app_settings_HELPER_DEF_ON("ShowAlertIconOverApp", CheckBox14)
        PS_SHOWTRASHICONOVERAPP = load_app_settings_HELPER_DEF_ON("ShowTrashIconOverApp", CheckBox4)
        PS_SHOW_TOOLTIPOVERCHECKBOXES = load_app_settings_HELPER_DEF_ON("ShowToolTipOverCheckboxes", CheckBox1)
        PS_USEIMAGECACHING = load_app_settings_HELPER_DEF_ON("UseImageCaching", CheckBox12)
        PS_ADDSOMEFUN = load_app_settings_HELPER_DEF_ON("AddSomeFun", CheckBox13)
        PS_SAVESTATS = load_app_settings_HELPER_DEF_ON("SaveStatistics", CheckBox15)
        PS_SHOWTOTALINSHORTFORMAT = load_app_settings_HELPER_DEF_ON("ShowTotalInShortFormat", CheckBox16)
        PS_SHOWSTATSFOREVERYCHK = load_app_settings_HELPER_DEF_ON("ShowStatsForEveryCheckboxSeparately", CheckBox29)
        PS_AUTOEXCLUDE = load_app_settings_HELPER_DEF_ON("AutoExcludeFiles", CheckBox31)
        PS_AUTOEXCLUDE_AUTORESETRULES = load_app_settings_HELPER_DEF_ON("AutoExcludeFiles_AutoReset", CheckBox32)
        PS_GRAYIFNOTHINGDELETED = load_app_settings_HELPER_DEF_ON("GrayCheckboxesIfNothingDeletedDuring", CheckBox33)
        PS_AUTODESELECTCHECKBOXES = load_app_settings_HELPER_DEF_ON("AutoDeselectCheckboxes", CheckBox35)
        PS_SHOWADVANCEDONSIMPLESCREEN = load_app_settings_HELPER_DEF_ON("ShowAdvancedCheckboxesOnSimpleScreen", CheckBox37)
        PS_REDOVERZERO = load_app_settings_HELPER_DEF_ON("RedOverZero", CheckBox20)
        PS_INDICATEPROCESSING = load_app_settings_HELPER_DEF_ON("IndicateProcessing", CheckBox38)
        PS_COUNTEMPTYAS1BYTE = load_app_settings_HELPER_DEF_ON("CountEmptyAs1Byte", CheckBox39)
        PS_COUNTNAMES = load_app_settings_HELPER_DEF_ON("CountNames", CheckBox40)
        PS_AUTOSELECTBACK = load_app_settings_HELPER_DEF_ON("AutoSelectBack", CheckBox41)
        PS_SHOWSEPARATORS = load_app_settings_HELPER_DEF_ON("ShowSeparators", CheckBox42)
        PS_REMINDDEFRAGMENT = load_app_settings_HELPER_DEF_ON("RemindDefragment", CheckBox43)


        '  OFF BY DEFAULT  ************************
        PS_SHOWREFRESHICONOVERAPP = load_app_settings_HELPER_DEF_OFF("ShowRefreshIconOverApp", CheckBox18)

        PS_ALWAYSSTARTASADMIN = load_app_settings_HELPER_DEF_OFF("AlwaysStartWithAdminPriveleges", CheckBox3)
        PS_ALWAYSSEARCHFORNEWAPPS = load_app_settings_HELPER_DEF_OFF("AlwaysSearchForNewSupportedApps", CheckBox5)
        PS_DONTSHOWQUOTEOFTHEDAY = load_app_settings_HELPER_DEF_OFF("DontShowQuoteOfTheDay", CheckBox6)
        PS_SMALLERFONT = load_app_settings_HELPER_DEF_OFF("SmallerFont", CheckBox7)
        PS_ALWAYSONECOLUMN = load_app_settings_HELPER_DEF_OFF("AlwaysOneColumn", CheckBox8)
        PS_LARGERFONTANDICONS = load_app_settings_HELPER_DEF_OFF("LargerFontAndIcons", CheckBox9)
        PS_LESSINFOONSTARTUP = load_app_settings_HELPER_DEF_OFF("LessInfoOnAppStartup", CheckBox11)
        PS_SHOWOTHERCOUNTERSINSHORT = load_app_settings_HELPER_DEF_OFF("ShowOtherCountersInShortFormat", CheckBox17)
        PS_AUTOCLOSERUNNINGAPPS = load_app_settings_HELPER_DEF_OFF("AutoCloseRunningApps", CheckBox19)
        PS_SECURELYERASEFILES = load_app_settings_HELPER_DEF_OFF("SecurelyEraseFiles", CheckBox23)
        ' AlwaysStartInAdvancedMode drives two checkboxes. The second call sets CheckBox10 and
        ' assigns PS_ALWAYSSTARTADVANCED the same result again.
        PS_ALWAYSSTARTADVANCED = load_app_settings_HELPER_DEF_OFF("AlwaysStartInAdvancedMode", CheckBox2)
        PS_ALWAYSSTARTADVANCED = load_app_settings_HELPER_DEF_OFF("AlwaysStartInAdvancedMode", CheckBox10)
        PS_SYSTEMRESTORE = load_app_settings_HELPER_DEF_OFF("SystemRestore", CheckBox24)
        PS_SORTMYWAY = load_app_settings_HELPER_DEF_OFF("SortMyWay", CheckBox28)
        PS_NOICONSDURINGCLEANUP = load_app_settings_HELPER_DEF_OFF("NoIconsDuringCleanup", CheckBox30)
        PS_GRAYSCALEICONS = load_app_settings_HELPER_DEF_OFF("GrayscaleIcons", CheckBox36)
        PS_SHOW_NOTHSEL_IMG = load_app_settings_HELPER_DEF_OFF("ShowNothSelImg", CheckBox44)
        PS_SD_RENAME = load_app_settings_HELPER_DEF_OFF("RenameBeforeDelete", CheckBox34)
        PS_SD_CHANGEDATES = load_app_settings_HELPER_DEF_OFF("ResetDates", CheckBox45)
        PS_SD_WRITERANDOM2RANDOM = load_app_settings_HELPER_DEF_OFF("WriteRandomToRandom", CheckBox46)


        ' Setting NumericUpDown.Value outside the control's Minimum and Maximum throws
        ' ArgumentOutOfRangeException. The empty Catch swallows it, so the failing control and
        ' every one after it in this block keep their earlier values and PS_ fields.
        Try
            TextBox2.Text = prefsGet_String("Settings", "RestorePointName", "")
            ' The defaults are used when a key is absent: 1 pass, 45 deselect days, 14 days till
            ' gray, 60 select-back days, a 10-item column limit and 5 percent.
            NumericUpDown1.Value = prefsGet_Integer("Settings", "Passes", 1)
            ' Each PS_ field is read back from its control, so it holds the value the control
            ' accepted rather than the raw stored number.
            PS_PASSES = NumericUpDown1.Value
            NumericUpDown2.Value = prefsGet_Integer("Settings", "AutoDeselectCheckboxes-DAYS", 45)
            PS_AUTODESELECTCHECKBOXES_DAYS = NumericUpDown2.Value
            NumericUpDown3.Value = prefsGet_Integer("Settings", "DaysTillGray", 14)
            PS_DAYSTILLGRAY = NumericUpDown3.Value
            NumericUpDown4.Value = prefsGet_Integer("Settings", "AutoSelectBack_DAYS", 60)
            PS_AUTOSELECTBACK_DAYS = NumericUpDown4.Value
            NumericUpDown5.Value = prefsGet_Integer("Settings", "2ColumnsSplitterLimit", 10)
            PS_2COLUMNS_LIMIT = NumericUpDown5.Value
            NumericUpDown6.Value = prefsGet_Integer("Settings", "WriteRandomToRandomPercents", 5)
            PS_SD_WRITERANDOM_PERCENTS = NumericUpDown6.Value
        Catch ex As Exception
        End Try


        ListBox1.Items.Clear()
        ' Hidden apps are stored as one pipe-joined string. For example, "A||B|" splits into "A",
        ' "", "B", "", and only A and B are added because empty pieces are skipped.
        For Each prop As String In prefsGet_String("Settings", "HiddenAppsByUser", "").Split("|")
            If prop.Length > 0 Then
                ListBox1.Items.Add(prop)
            End If
        Next

        ' SMode values 2 through 11 check the radio button with the same number. The default 0, or
        ' any other value, checks none here and leaves the current radio selection as it is.
        If prefsGet_Integer("Settings", "SMode", 0) = 2 Then
            RadioButton2.Checked = True
        End If
        If prefsGet_Integer("Settings", "SMode", 0) = 3 Then
            RadioButton3.Checked = True
        End If
        If prefsGet_Integer("Settings", "SMode", 0) = 4 Then
            RadioButton4.Checked = True
        End If
        If prefsGet_Integer("Settings", "SMode", 0) = 5 Then
            RadioButton5.Checked = True
        End If
        If prefsGet_Integer("Settings", "SMode", 0) = 6 Then
            RadioButton6.Checked = True
        End If
        If prefsGet_Integer("Settings", "SMode", 0) = 7 Then
            RadioButton7.Checked = True
        End If
        If prefsGet_Integer("Settings", "SMode", 0) = 8 Then
            RadioButton8.Checked = True
        End If
        If prefsGet_Integer("Settings", "SMode", 0) = 9 Then
            RadioButton9.Checked = True
        End If
        If prefsGet_Integer("Settings", "SMode", 0) = 10 Then
            RadioButton10.Checked = True
        End If
        If prefsGet_Integer("Settings", "SMode", 0) = 11 Then
            RadioButton11.Checked = True
        End If

        loadCustomItems2editor()

        ' The sort list is rebuilt only when database lines exist. Otherwise ListBox4 is not
        ' cleared and keeps whatever it held.
        If dbFilesA.Count > 0 Then

            ListBox4.Items.Clear()

            Dim oldApps_lines() As String = {}
            ' A missing titles file leaves the array empty, and then the order comes only from the
            ' database lines below.
            If CheckFile(Path_AppData & "\apps_sorting.titles") Then
                oldApps_lines = IO.File.ReadAllLines(Path_AppData & "\apps_sorting.titles")
            End If

            ' The saved order is kept first, but a saved name is dropped when no database line
            ' contains it as a pipe-delimited field.
            For Each oldappName As String In oldApps_lines
                Dim tmpExists As Boolean = False
                For Each dbAppline As String In dbFilesA
                    ' The match can be any "|name|" field in the line, not only the second one.
                    ' For example, "x|Foo|y" keeps a saved "Foo". The scan continues even after a
                    ' match.
                    If dbAppline.Contains("|" & oldappName & "|") Then
                        tmpExists = True
                    End If
                Next
                If tmpExists Then
                    ListBox4.Items.Add(oldappName)
                End If
            Next

            ' Apps not yet listed are appended in dbFilesA order, keyed on the second pipe field.
            ' Each line must contain at least one "|", or tmp_parts(1) throws
            ' IndexOutOfRangeException.
            For Each db_line As String In dbFilesA
                Dim tmp_parts() As String = db_line.Split("|")
                Dim tmp_found As Boolean = False

                For Each tmp_i As String In ListBox4.Items
                    If tmp_i = tmp_parts(1) Then
                        tmp_found = True
                    End If
                Next

                If Not tmp_found Then
                    ListBox4.Items.Add(tmp_parts(1))
                End If
            Next
        End If

        ListBox2.Items.Clear()
        ' ReDim to -1 gives an empty array. Each line then grows it by one, so reading three lines
        ' leaves a length of 3 with the lines in file order.
        ReDim PS_MANUALLY_EXCLUDED_ITEMS(-1)
        If CheckFile(Path_AppData & "\exclude-list.txt") Then
            Dim lines() As String = IO.File.ReadAllLines(Path_AppData & "\exclude-list.txt")
            For Each line As String In lines
                ' Every line goes into both the list box and the array, including blank lines and
                ' duplicates.
                ListBox2.Items.Add(line)
                ReDim Preserve PS_MANUALLY_EXCLUDED_ITEMS(PS_MANUALLY_EXCLUDED_ITEMS.Length)
                PS_MANUALLY_EXCLUDED_ITEMS(PS_MANUALLY_EXCLUDED_ITEMS.Length - 1) = line
            Next
        End If

        Dim totalA As Integer = 0
        Dim totalF As Integer = 0
        ' totalF counts the top-level .txt files in the folder, and totalA sums their line counts,
        ' blank lines included. For example, files with 3 and 5 lines display "8 (in 2 apps)".
        If CheckFolder(path2autoExcludeDB) Then
            Dim txtDir As New DirectoryInfo(path2autoExcludeDB)
            Dim files() As IO.FileInfo = txtDir.GetFiles("*.txt", SearchOption.TopDirectoryOnly)
            For Each file As FileInfo In files
                totalF = totalF + 1
                totalA = totalA + IO.File.ReadAllLines(file.FullName).Length
            Next
        End If
        If totalF > 0 Then
            Label30.Text = getTranslationApp("129") & ": " & totalA & " (in " & totalF & " apps)"
        Else
            Label30.Text = getTranslationApp("129") & ": 0"
        End If


        Dim total_areas As Integer = 0
        If CheckFile(Path_AppData & "\Settings\AutoDeselectedOn.ini") Then
            Dim lines() As String = IO.File.ReadAllLines(Path_AppData & "\Settings\AutoDeselectedOn.ini")
            For Each line As String In lines
                ' Only lines containing "=" are counted as areas, so section headers and blank
                ' lines are not counted.
                If line.Contains("=") Then
                    total_areas = total_areas + 1
                End If
            Next
        End If
        Label38.Text = getTranslationApp("130") & ": " & total_areas & " areas"

        ignoredCheckChanges = False

        ' Controls are disabled only after their values have been loaded, so the stored settings
        ' still show but cannot be changed while UActivated is false.
        If Not UActivated Then
            NumericUpDown2.Enabled = False
            NumericUpDown4.Enabled = False
            RadioButton2.Enabled = False
            RadioButton3.Enabled = False
            RadioButton4.Enabled = False
            RadioButton5.Enabled = False
            RadioButton6.Enabled = False
            RadioButton7.Enabled = False
            RadioButton8.Enabled = False
            RadioButton9.Enabled = False
            RadioButton10.Enabled = False
            RadioButton11.Enabled = False
        End If
    End Sub

End Class
End Namespace
