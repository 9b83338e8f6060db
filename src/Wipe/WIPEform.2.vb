Namespace Wipe
Partial Public Class WIPEform
    Inherits System.Windows.Forms.Form
    Dim pluginsFolder As String = UF.Path_ProgramFiles_AppOnly & "\Plugins"
    Dim path2cachedImages As String = UF.Path_AppDataTemp & "\CachedImages"
    Dim path2autoExcludeDB As String = perAppOnly.Path_AppData & "\AutoExclude"
    '------------------ FOR THE DRIVES:
    Private GRAND_DELETE_BYTES As Long = 0
    Private GRAND_DELETE_PROCESS As Boolean = False
    '--------------------------------------------------------------------------------THE TIMER-------THE QUEUE---
    Private theHeart As New Timer
    ''' <summary>
    ''' This starts as an empty array rather than Nothing, so its Length can be read before anything
    ''' is queued.
    ''' </summary>
    Private theHeart_QUEUE() As String = {}
    '-------------------------------------------------------------------------------THE DATA--------------------
    Dim dbFilesA() As String = {}
    ''' <summary>
    ''' A Hashtable returns Nothing for a missing key instead of throwing, so lookups need a Nothing
    ''' check.
    ''' </summary>
    Dim dbFilesH As New Hashtable
    Dim dbFiles_CONTENT As New Hashtable
    Dim dbFiles_SHORTPATHS As New Hashtable
    Dim dbFilesBYTES As New Hashtable
    Dim dbFilesIMG_STATUS_ALERT As New Hashtable
    Dim dbFilesIMG_STATUS_TRASH As New Hashtable
    Dim dbFilesSEPARATORS As New Hashtable
    Dim dbCheckboxPREFS As New Hashtable
    Dim dbCheckboxSTATUS As New Hashtable
    Dim dbCheckboxBYTES As New Hashtable
    Dim dbCheckboxLOGOK As New Hashtable
    Dim dbCheckboxLOGFAIL As New Hashtable
    Dim dbCheckboxSTATSbytes As New Hashtable
    Dim dbCheckboxSTATSdates As New Hashtable
    '---------------------------------------------------------------------SOME USEFUL VARIABLES
    Dim PS_SHOWALERTICONOVERAPP As Boolean = True
    Dim PS_SHOWTRASHICONOVERAPP As Boolean = True
    Dim PS_SHOWREFRESHICONOVERAPP As Boolean = True
    Dim PS_SHOW_TOOLTIPOVERCHECKBOXES As Boolean = True
    Dim PS_USEIMAGECACHING As Boolean = True
    Dim PS_ADDSOMEFUN As Boolean = True
    Dim PS_SAVESTATS As Boolean = True
    Dim PS_SHOWTOTALINSHORTFORMAT As Boolean = True
    Dim PS_ALWAYSSTARTASADMIN As Boolean = False
    Dim PS_ALWAYSSEARCHFORNEWAPPS As Boolean = False
    Dim PS_DONTSHOWQUOTEOFTHEDAY As Boolean = False
    Dim PS_SMALLERFONT As Boolean = False
    Dim PS_ALWAYSONECOLUMN As Boolean = False
    Dim PS_LARGERFONTANDICONS As Boolean = False
    Dim PS_LESSINFOONSTARTUP As Boolean = False
    Dim PS_SHOWOTHERCOUNTERSINSHORT As Boolean = False
    Dim PS_AUTOCLOSERUNNINGAPPS As Boolean = False
    Dim PS_REDOVERZERO As Boolean = False
    Dim PS_ALWAYSSTARTADVANCED As Boolean = False
    Dim PS_SECURELYERASEFILES As Boolean = False
    Dim PS_PASSES As Integer = 0
    Dim PS_SYSTEMRESTORE As Boolean = False
    Dim PS_SORTMYWAY As Boolean = False
    Dim PS_SHOWSTATSFOREVERYCHK As Boolean = True
    Dim PS_NOICONSDURINGCLEANUP As Boolean = False
    Dim PS_AUTOEXCLUDE As Boolean = True
    Dim PS_MANUALLY_EXCLUDED_ITEMS() As String = {}
    Dim PS_AUTOEXCLUDE_AUTORESETRULES As Boolean = True
    Dim PS_GRAYIFNOTHINGDELETED As Boolean = True
    Dim PS_AUTODESELECTCHECKBOXES As Boolean = True
    Dim PS_AUTODESELECTCHECKBOXES_DAYS As Integer = 30
    Dim PS_AUTOSELECTBACK As Boolean = True
    Dim PS_AUTOSELECTBACK_DAYS As Integer = 30
    Dim PS_GRAYSCALEICONS As Boolean = False
    Dim PS_SHOWADVANCEDONSIMPLESCREEN As Boolean = True
    Dim PS_INDICATEPROCESSING As Boolean = True
    Dim PS_DAYSTILLGRAY As Integer = 10
    Dim PS_COUNTEMPTYAS1BYTE As Boolean = True
    Dim PS_COUNTNAMES As Boolean = True
    Dim PS_SHOWSEPARATORS As Boolean = True
    Dim PS_2COLUMNS_LIMIT As Integer = 10
    Dim PS_REMINDDEFRAGMENT As Boolean = True
    Dim PS_SHOW_NOTHSEL_IMG As Boolean = False
    Dim PS_SD_RENAME As Boolean = False
    Dim PS_SD_CHANGEDATES As Boolean = False
    Dim PS_SD_WRITERANDOM2RANDOM As Boolean = False
    Dim PS_SD_WRITERANDOM_PERCENTS As Integer = 5

    Dim currentlyProcessingUID As String = "" 'the ID that is said to be currently deleted. UID means {appID|file}
    Dim currentlyProcessingAPP As String = "" 'what app this is... FireFox, Winamp, etc....

    Dim appTitle_InAList As String = "" 'Again, the "title/name" of the APP, but in AList... ex: FX has "Firefox" in AList

    Dim stopFLAG As Boolean = False
    Dim appsThatUserDontWant2Close() As String = {}
    Dim ENV_DOMAIN_PATH_USER As String = ""
    ''' <summary>
    ''' Both stopwatches start running when the form is constructed, so their elapsed time counts
    ''' from creation.
    ''' </summary>
    Dim UPD_CHK_STATUS_STOPWATCH As Stopwatch = Stopwatch.StartNew
    Dim UPD_CHK_STATUS_STOPWATCH2 As Stopwatch = Stopwatch.StartNew


    ''' <summary>
    ''' This one is created stopped, and its elapsed time stays zero until it is started.
    ''' </summary>
    Dim startupTrackerSW As New Stopwatch
    Dim closer_Timer As New Timer
    Dim closer_TimeTrack As New Stopwatch
    Dim AList_AllObjects() As Object = {}

    Dim ignoredCheckChanges As Boolean = False

    Dim checkIfQueueEmpty As New Timer
    Dim checkDeletionCompletedTimer As New Timer
    ''' <summary>
    ''' The initial 0 matches neither value, meaning no cleanup has been entered yet.
    ''' </summary>
    Dim fromWhichPanel_went2cleanup As Integer = 0 '1 = menu, 2 = Summary
    Dim passedWaiting As New Stopwatch


    Dim statusOfProgressBars As Boolean = False

    Dim theHeart_Processing As String = ""
    ''' <summary>
    ''' -1 is never a valid zero-based index, so it marks that no entry has been recorded yet.
    ''' </summary>
    Private previousQueueSelectedID As Integer = -1
    Dim processingImageEnabledForAPP As String = ""

    ''' <summary>
    ''' InitializeComponent has to run before any control is touched. The field initializers above
    ''' have already run by this point, so the plugin, cache and exclude paths are built on every
    ''' construction.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components stays Nothing when the designer created no components, so the check
            ' avoids a null dereference.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
End Namespace
