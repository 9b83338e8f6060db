Imports System.IO

Namespace Wipe
Partial Public Module WIPE

    Private Const SHERB_NOCONFIRMATION As Long = 1
    Private Const SHERB_NOPROGRESSUI As Long = 2
    Private Const SHERB_NOSOUND As Long = 4

    Private Declare Ansi Function SHQueryRecycleBin32 Lib "shell32" Alias "SHQueryRecycleBinA" (ByVal pszRootPath As String, ByRef pSHQueryRBInfo As SHQUERYRBINFO32) As Integer
    Private Declare Ansi Function SHQueryRecycleBin64 Lib "shell32" Alias "SHQueryRecycleBinA" (ByVal pszRootPath As String, ByRef pSHQueryRBInfo As SHQUERYRBINFO64) As Integer
    Private Declare Ansi Function SHEmptyRecycleBin Lib "shell32" Alias "SHEmptyRecycleBinA" (ByVal hwnd As IntPtr, ByVal pszRootPath As String, ByVal dwFlags As Integer) As Integer
    Private Declare Auto Function SHUpdateRecycleBinIcon Lib "shell32" Alias "SHUpdateRecycleBinIcon" () As Long

    Public dbFilesA() As String = {}
    Public dbFilesH As New Hashtable
    Public dbFiles_CONTENT As New Hashtable
    Public dbFiles_SHORTPATHS As New Hashtable
    Public dbFilesBYTES As New Hashtable
    Public dbFilesIMG_STATUS_ALERT As New Hashtable
    Public dbFilesIMG_STATUS_TRASH As New Hashtable
    Public dbFilesSEPARATORS As New Hashtable

    Public dbCheckboxPREFS As New Hashtable
    Public dbCheckboxSTATUS As New Hashtable
    Public dbCheckboxBYTES As New Hashtable

    Public dbCheckboxLOGOK As New Hashtable
    Public dbCheckboxLOGFAIL As New Hashtable

    Public dbCheckboxSTATSbytes As New Hashtable
    Public dbCheckboxSTATSdates As New Hashtable


    'Settings->Vars for all options on the preferences menu!
    Public PS_SHOWALERTICONOVERAPP As Boolean = True
    Public PS_SHOWTRASHICONOVERAPP As Boolean = True
    Public PS_SHOWREFRESHICONOVERAPP As Boolean = True
    Public PS_SHOW_TOOLTIPOVERCHECKBOXES As Boolean = True
    Public PS_USEIMAGECACHING As Boolean = True
    Public PS_ADDSOMEFUN As Boolean = True
    Public PS_SAVESTATS As Boolean = True
    Public PS_SHOWTOTALINSHORTFORMAT As Boolean = True
    Public PS_ALWAYSSTARTASADMIN As Boolean = False
    Public PS_ALWAYSSEARCHFORNEWAPPS As Boolean = False
    Public PS_DONTSHOWQUOTEOFTHEDAY As Boolean = False
    Public PS_SMALLERFONT As Boolean = False
    Public PS_ALWAYSONECOLUMN As Boolean = False

    Public PS_LARGERFONTANDICONS As Boolean = False
    Public PS_LESSINFOONSTARTUP As Boolean = False
    Public PS_SHOWOTHERCOUNTERSINSHORT As Boolean = False
    Public PS_AUTOCLOSERUNNINGAPPS As Boolean = False 'Auto-close specific apps to continue normal cleanup
    Public PS_REDOVERZERO As Boolean = False
    Public PS_ALWAYSSTARTADVANCED As Boolean = False
    Public PS_SECURELYERASEFILES As Boolean = False
    Public PS_PASSES As Integer = 0
    Public PS_SYSTEMRESTORE As Boolean = False
    Public PS_SETSUPERPERMISSIONS As Boolean = True
    Public PS_SORTMYWAY As Boolean = False
    Public PS_SHOWSTATSFOREVERYCHK As Boolean = True
    Public PS_NOICONSDURINGCLEANUP As Boolean = False
    Public PS_AUTOEXCLUDE As Boolean = True
    Public PS_MANUALLY_EXCLUDED_ITEMS() As String = {}
    Public PS_AUTOEXCLUDE_AUTORESETRULES As Boolean = True
    Public PS_GRAYIFNOTHINGDELETED As Boolean = True
    Public PS_AUTODESELECTCHECKBOXES As Boolean = True
    Public PS_AUTODESELECTCHECKBOXES_DAYS As Integer = 30
    Public PS_AUTOSELECTBACK As Boolean = True
    Public PS_AUTOSELECTBACK_DAYS As Integer = 30
    Public PS_GRAYSCALEICONS As Boolean = False
    Public PS_SHOWADVANCEDONSIMPLESCREEN As Boolean = True
    Public PS_INDICATEPROCESSING As Boolean = True
    Public PS_DAYSTILLGRAY As Integer = 10
    Public PS_COUNTEMPTYAS1BYTE As Boolean = True
    Public PS_COUNTNAMES As Boolean = True
    Public PS_SHOWSEPARATORS As Boolean = True
    Public PS_2COLUMNS_LIMIT As Integer = 10
    Public PS_REMINDDEFRAGMENT As Boolean = True
    Public PS_SHOW_NOTHSEL_IMG As Boolean = False


    Public currentlyProcessingUID As String = ""
    Public currentlyProcessingAPP As String = ""
    Public appTitle_InAList As String = ""
    Public stopFLAG As Boolean = False 'used to stop cleanup process in case user asked for it with a click on Stop button

    Public pluginsFolder As String = UF.Path_ProgramFiles_AppOnly & "\Plugins"
    Public path2cachedImages As String = UF.Path_AppDataTemp & "\CachedImages"
    Public path2autoExcludeDB As String = UF.Path_AppData & "\AutoExclude"

    Public appsThatUserDontWant2Close() As String = {}


    ' APP HEART (found in all code parts)
    Public theHeart As New Timer
    Public theHeart_QUEUE() As String = {}
    Public theHeart_Processing As String = ""
    Public ENV_DOMAIN_PATH_USER As String = ""

    Public UPD_CHK_STATUS_STOPWATCH As Stopwatch = System.Diagnostics.Stopwatch.StartNew
    Public UPD_CHK_STATUS_STOPWATCH2 As Stopwatch = System.Diagnostics.Stopwatch.StartNew
    Public statusOfProgressBars As Boolean = False
    Public previousQueueSelectedID As Integer = -1

    Public processingImageEnabledForAPP As String = ""

    Public GRAND_DELETE_BYTES As Long = 0
    Public GRAND_DELETE_PROCESS As Boolean = False

    Public eraseToolPath As String = UF.Path_AppDataTemp & "\$" & "H3X8AA.tmp"
    Public eraseToolProcess As Process = Nothing

    Public Function WIPE_isAnyNewAppsInstalled() As Boolean
        'WE use this function to list Plugins, Program Files, AppData\Local\Packages, CurrentUser Install, LocalMachine Install and help user find their supported apps...
        'This routine lists files in all those regions and makes a MD5 hash of them. This hash is stored in "Settings->APPS-FINGERPRINT" and on every app start is compared to see if anything has changed on the system...
        Dim HASH_DATE As String = Now.Month.ToString ' lets have the fingerprint refreshed every month
        ' Including the program version forces a rescan after every update of this program.
        Dim HASH_APPVER As String = UF.GetProgramFileVersion(Application.ExecutablePath)

        Dim HASH_pluginsFldr As String = ""
        Dim HASH_ProgramFiles As String = ""
        Dim HASH_ProgramFiles86 As String = ""
        Dim HASH_LocalPackages As String = ""
        Dim HASH_CU_UNINSTALL As String = ""
        Dim HASH_LM_UNINSTALL As String = ""

        ' Each region has its own Try, so a failure leaves only that part empty and the others
        ' still count toward the fingerprint.
        Try
            'lets get the list of all plugin files and their sizes
            For Each pluginFile In IO.Directory.GetFiles(pluginsFolder)
                HASH_pluginsFldr &= pluginFile
                ' The size is included so a plugin replaced under the same name still changes the
                ' fingerprint.
                HASH_pluginsFldr &= New FileInfo(pluginFile).Length.ToString
            Next
        Catch ex As Exception : End Try

        Try
            Dim currFolder As String = System.Environment.ExpandEnvironmentVariables("%ProgramFiles%")
            If UF.CheckFolder(currFolder) Then
                'lets get the list of all folders in ProgramFiles
                For Each folder In IO.Directory.GetDirectories(currFolder)
                    ' Only top-level folder names are hashed, so changes inside an existing app
                    ' folder do not trigger a rescan.
                    HASH_ProgramFiles &= folder
                Next
            End If
        Catch ex As Exception : End Try

        Try
            Dim currFolder As String = System.Environment.ExpandEnvironmentVariables("%ProgramFiles(x86)%")
            If UF.CheckFolder(currFolder) Then
                'lets get the list of all folders in ProgramFiles
                For Each folder In IO.Directory.GetDirectories(currFolder)
                    HASH_ProgramFiles86 &= folder
                Next
            End If
        Catch ex As Exception : End Try

        Try
            Dim currFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Packages"
            If UF.CheckFolder(currFolder) Then
                'lets get the list of all folders in Packages
                For Each folder In IO.Directory.GetDirectories(currFolder)
                    HASH_LocalPackages &= folder
                Next
            End If
        Catch ex As Exception : End Try

        Try
            Dim key As Microsoft.Win32.RegistryKey
            Dim subkey As Microsoft.Win32.RegistryKey
            key = Microsoft.Win32.Registry.CurrentUser
            ' OpenSubKey returns Nothing when the key is missing; the loop then throws, and the
            ' Catch leaves this part empty.
            subkey = key.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Uninstall")

            For Each item In subkey.GetSubKeyNames
                HASH_CU_UNINSTALL &= item
            Next
            subkey.Close()
        Catch ex As Exception : End Try

        Try
            Dim key2 As Microsoft.Win32.RegistryKey
            Dim subkey2 As Microsoft.Win32.RegistryKey
            key2 = Microsoft.Win32.Registry.LocalMachine
            subkey2 = key2.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall")

            For Each item In subkey2.GetSubKeyNames
                HASH_LM_UNINSTALL &= item
            Next
            subkey2.Close()
        Catch ex As Exception : End Try

        Dim storedFingerprint As String = UF.prefsGet_String("Settings", "APPS-FINGERPRINT", "")
        ' Changing the order or set of parts joined here changes every stored fingerprint, so each
        ' user gets one full rescan after such a change.
        Dim newFingerprint As String = UF.GetMD5string(HASH_DATE & HASH_APPVER & HASH_pluginsFldr & HASH_ProgramFiles & HASH_ProgramFiles86 & HASH_LocalPackages & HASH_CU_UNINSTALL & HASH_LM_UNINSTALL)
        ' The new fingerprint is saved before detection runs, so a second call in the same session
        ' returns False unless something changed in between.
        UF.prefsSave("Settings", "APPS-FINGERPRINT", newFingerprint)

        ' Also returns True on first run, when no fingerprint is stored yet.
        If newFingerprint = storedFingerprint Then Return False Else Return True
    End Function

    Public Sub WIPE_detectSupportedApps(ByVal progressLabel As Label)
        dbFiles_CONTENT.Clear()
        dbFiles_SHORTPATHS.Clear()

        Dim newAppsRegistered As Boolean = WIPE_isAnyNewAppsInstalled()
        ' Forces a full rescan of the plugins folder on every start.
        If PS_ALWAYSSEARCHFORNEWAPPS Then newAppsRegistered = True
        Dim plugins() As String = {}

        ' The cached list is used only when the fingerprint is unchanged and the file exists;
        ' deleting the file always forces a full scan.
        If newAppsRegistered = False And UF.CheckFile(UF.Path_AppData & "\found_apps.paths") Then
            plugins = File.ReadAllLines(UF.Path_AppData & "\found_apps.paths")
            If progressLabel IsNot Nothing Then progressLabel.Text = UF.getTranslationApp("141")
            Application.DoEvents()
        Else
            For Each item In IO.Directory.GetFiles(pluginsFolder, "*.crypto")
                ReDim Preserve plugins(plugins.Length)
                plugins(plugins.Length - 1) = item
            Next
        End If

        Dim knownTitles As String = ""
        Dim foundTitlesOLD As String = UF.prefsGet_String("Settings", "FoundAppTitles", "")
        Dim foundTitles As String = ""
        Dim howmanyNew As Integer = 0

        Dim hiddenApps As String = UF.prefsGet_String("Settings", "HiddenAppsByUser", "")
        Dim aliveApps() As String = {}

        For Each item In plugins
            Dim lines() As String = {}
            If item.EndsWith(".crypto") Then
                ' The definition is decrypted to a temp file, read, and the temp file is removed
                ' straight away.
                WIPE_Cryptoz(perAppOnly.SoftwareTitle, item, UF.Path_AppDataTemp & "\tempD.tmp", -1)
                lines = File.ReadAllLines(UF.Path_AppDataTemp & "\tempD.tmp")
                UF.KillFileIfExists(UF.Path_AppDataTemp & "\tempD.tmp")
            Else
                lines = File.ReadAllLines(item)
            End If

            Dim appName As String = lines(0)

            ' The hidden list is pipe-delimited, so each name needs a pipe on both sides to match.
            If hiddenApps.Contains("|" & appName & "|") Then Continue For

            If progressLabel IsNot Nothing Then progressLabel.Text = UF.getTranslationApp("142") & " " & appName
            Application.DoEvents()

            If WIPE_checkIfSupportedAppInstalled(lines) Then
                ReDim Preserve aliveApps(aliveApps.Length)
                aliveApps(aliveApps.Length - 1) = item

                ' Entries are keyed by app name, so a later definition with the same name replaces
                ' an earlier one, while both paths stay in aliveApps.
                dbFiles_CONTENT(appName) = lines
                dbFiles_SHORTPATHS(appName) = Path.GetFileName(item)

                ' The angle brackets stop partial matches, e.g. "<Chrome>" is not found inside
                ' "<Chrome Beta>".
                knownTitles &= "<" & appName & ">"
                If Not foundTitlesOLD.Contains("<" & appName & ">") Then
                    foundTitles &= appName & vbNewLine
                    howmanyNew += 1
                End If

                If UF.prefsGet_String("newBadgeTimes", appName, "").Length = 0 Then 'just imported more apps - make sure we dont show NEW to all of them - mark them with "0" like they were already seen...
                    ' On the first run every app gets "0", so nothing shows a NEW badge; on later
                    ' runs the current Unix time is stored.
                    If foundTitlesOLD.Length > 0 Then UF.prefsSave("newBadgeTimes", appName, CStr(UF.GetUnixTimeNOW())) Else UF.prefsSave("newBadgeTimes", appName, "0")
                End If
            End If
        Next

        If progressLabel IsNot Nothing Then progressLabel.Text = ""
        Application.DoEvents()

        ' The message is skipped on the first run, when no earlier titles are stored.
        If foundTitlesOLD.Length > 0 Then
            If howmanyNew > 0 Then
                ' Up to 14 new apps are listed by name; 15 or more show only the count.
                If howmanyNew < 15 Then 'dont give heavy users a big showoff... ^_^
                    MsgBox(howmanyNew & " " & UF.getTranslationApp("143") & vbNewLine & vbNewLine & foundTitles, vbInformation, perAppOnly.SoftwareTitle)
                Else
                    MsgBox(howmanyNew & " " & UF.getTranslationApp("143"), vbInformation, perAppOnly.SoftwareTitle)
                End If
            End If
        Else
            'first run ever - no warnings at all...
        End If

        ' Only apps detected now are stored, so an app that is hidden, or removed and later
        ' reinstalled, counts as new when it returns.
        UF.prefsSave("Settings", "FoundAppTitles", knownTitles)
        ' Only detected paths are cached, so while the fingerprint stays the same, undetected
        ' definitions are not read again.
        File.WriteAllLines(UF.Path_AppData & "\found_apps.paths", aliveApps)

        ' If no apps are found, the hidden list and the cache are cleared so the next start does a
        ' full scan with nothing hidden, and End then terminates the process.
        If dbFiles_CONTENT.Count = 0 Then MsgBox(UF.getTranslationApp("144"), vbCritical, perAppOnly.SoftwareTitle) : UF.prefsSave("Settings", "HiddenAppsByUser", "") : UF.KillFileIfExists(UF.Path_AppData & "\found_apps.paths") : End
    End Sub

    ''' <summary>
    ''' Returns True if any DETECT= entry resolves to an existing file, folder, registry value or
    ''' registry key.
    ''' </summary>
    Public Function WIPE_checkIfSupportedAppInstalled(ByVal arrayContentsOfPluginFileSplitByLine() As String) As Boolean
        'this is the routine that checks the folders, files and registry keys found in plugins. If none of them exists ==> app not detected...

        Dim possibleFolders() As String = {} ' expand all different folder paths from plugin, plus the register key paths

        For lineIndex As Integer = 0 To arrayContentsOfPluginFileSplitByLine.Length - 1

            ' First, we scan through stuff in plugins and get all possible folder-based components
            Dim lineClear As String = arrayContentsOfPluginFileSplitByLine(lineIndex)

            If lineClear.StartsWith("DETECT=") Then
                ' 7 is the length of "DETECT=".
                lineClear = lineClear.Substring(7) 'Remove "DETECT=" from line
                If lineClear = "CHECK_CUSTOM_ITEMS_FILE" Then lineClear = UF.Path_AppData & "\custom_items.txt"

                ' Only the second field of a UAPP entry is used, as the name under the
                ' packaged-app data key.
                If lineClear.StartsWith("UAPP|") Then
                    Dim uappSplitParts() As String = lineClear.Split("|")
                    lineClear = "HKCU\Software\Classes\Local Settings\Software\Microsoft\Windows\CurrentVersion\AppModel\SystemAppData\" & uappSplitParts(1)
                End If

                'lets check if it starts with any windows registry reference (HKEY, HKLM, HKCU
                If lineClear.StartsWith("HK") = False Then
                    'not registry so lets check the folderz
                    Dim possiblitiesArray() As String = allPossiblePathInPath_AlsoExpandingENVvars(lineClear)
                    ' One DETECT entry can expand into several candidate paths, and every one of
                    ' them is tested.
                    For Each itm In possiblitiesArray
                        ReDim Preserve possibleFolders(possibleFolders.Length)
                        possibleFolders(possibleFolders.Length - 1) = itm
                    Next
                Else
                    'reg based, not a folder based stuff - lets expand a bit
                    lineClear = lineClear.Replace("HKCU", "HKEY_CURRENT_USER")
                    ' From here on, registry entries are recognised by the "HKEY_" prefix.
                    lineClear = lineClear.Replace("HKLM", "HKEY_LOCAL_MACHINE") ' fix that register strings cant be found and we need to redirect to local_machine, current_user instead ^_^
                    ReDim Preserve possibleFolders(possibleFolders.Length)
                    possibleFolders(possibleFolders.Length - 1) = lineClear
                End If
            End If
        Next

        ' There is no early exit, so every candidate is checked even after a match.
        WIPE_checkIfSupportedAppInstalled = False

        For Each item In possibleFolders
            'lets test all "full possible values".. IF ONE OF THEM EXISTS ==> ok
            If item.StartsWith("HKEY_") Then
                'determine which part is return value from registry command and which one is key

                Dim keyParts() As String = item.Split("\")
                ' The last segment is tried as a value name. For example,
                ' "HKEY_CURRENT_USER\Software\Foo\Bar" gives the key
                ' "HKEY_CURRENT_USER\Software\Foo" and the value "Bar".
                Dim valueName As String = keyParts(keyParts.Length - 1)
                Dim regKey As String = item.Substring(0, Len(item) - Len(valueName) - 1)

                ' GetValue returns Nothing when either the key or the value is missing.
                If My.Computer.Registry.GetValue(regKey, valueName, Nothing) Is Nothing Then
                    'no such key
                Else
                    'The key does exists
                    WIPE_checkIfSupportedAppInstalled = True
                End If

                ' The full path is also tried as a key, so the entry matches either a value or a
                ' subkey with that name.
                Dim baseKEY As Microsoft.Win32.RegistryKey
                baseKEY = Microsoft.Win32.Registry.CurrentUser
                ' Any root other than HKEY_LOCAL_MACHINE is looked up under CurrentUser in this
                ' check.
                If regKey.StartsWith("HKEY_LOCAL_MACHINE") Then baseKEY = Microsoft.Win32.Registry.LocalMachine
                ' For the example above, subKey is "Software\Foo\Bar".
                Dim subKey As String = item.Substring(Len(keyParts(0)) + 1) 'remove from item the first part (HKEY_CURRENT_USER OR HKEY_LOCAL_MACHINE) - not required here or it will cause false not_found!

                Dim foundKEY As Microsoft.Win32.RegistryKey = baseKEY.OpenSubKey(subKey)
                If foundKEY Is Nothing Then
                    'no such key
                Else
                    'The key does exists
                    foundKEY.Close()
                    WIPE_checkIfSupportedAppInstalled = True
                End If
            Else
                'it is a normal foldername
                If UF.CheckFile(item) Then WIPE_checkIfSupportedAppInstalled = True
                ' A path is accepted whether it names a file or a folder.
                If UF.CheckFolder(item) Then WIPE_checkIfSupportedAppInstalled = True
            End If
        Next
    End Function

End Module
End Namespace
