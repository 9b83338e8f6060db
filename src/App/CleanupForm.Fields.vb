' Holds the state for a partial Windows Forms form, including native entry points for window
' theming, recycle-bin querying and emptying, and flushing file buffers. Field initializers build
' three path strings and set up hashtables, flags, counters, timers and stopwatches before the
' constructor body runs. The constructor only calls InitializeComponent. Dispose releases the
' component container before handing off to the base form.
Imports System.Runtime.InteropServices

Namespace App
Partial Public Class CleanupForm
    Inherits Form

    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' ExactSpelling makes the runtime bind to this exact export name without trying suffixed
    ''' variants, and strings are marshaled as UTF-16.
    ''' </summary>
    <DllImport("uxtheme.dll", EntryPoint:="SetWindowTheme", ExactSpelling:=True, CharSet:=CharSet.Unicode)>
    Private Shared Function SetWindowTheme(ByVal hWnd As IntPtr, ByVal pszSubAppName As String, ByVal pszSubIdList As String) As Integer
    End Function

    ''' <summary>
    ''' Two overloads bind to the same ANSI export and differ only in the structure passed ByRef, so
    ''' VB chooses one by the argument's type. Either structure's layout must match what shell32
    ''' writes into it.
    ''' </summary>
    Public Declare Ansi Function SHQueryRecycleBinA Lib "shell32" (ByVal pszRootPath As String, ByRef pSHQueryRBInfo As RecycleBinInfo) As Integer
    Public Declare Ansi Function SHQueryRecycleBinA Lib "shell32" (ByVal pszRootPath As String, ByRef pSHQueryRBInfo As RecycleBinStatus) As Integer
    ''' <summary>
    ''' Strings in this Ansi declaration are marshaled as single-byte text, and the integer flags go
    ''' to shell32 unchanged.
    ''' </summary>
    Public Declare Ansi Function SHEmptyRecycleBinA Lib "shell32" (ByVal hWnd As IntPtr, ByVal pszRootPath As String, ByVal dwFlags As Integer) As Integer
    ''' <summary>
    ''' Returns a Win32 BOOL, where zero signals failure, and the handle must refer to an open file.
    ''' </summary>
    Private Declare Function FlushFileBuffers Lib "kernel32" (ByVal hFile As IntPtr) As Integer

    ''' <summary>
    ''' Field initializers run before InitializeComponent, so these paths are already set when
    ''' designer code and event handlers first run.
    ''' </summary>
    Private ScanDirectory As String = Helpers.afk & Text.StringTable.aM()
    Private _footerText As String = Helpers.afj & Text.StringTable.am()
    Private _targetFolder As String = AppInfo.B & Text.StringTable.aN()

    Private _elapsedTicks As Long = 0
    Private _isBusy As Boolean = False
    Private _refreshTimer As New System.Windows.Forms.Timer

    ''' <summary>
    ''' Starting with empty arrays rather than Nothing gives a Length of 0, so loops and Length
    ''' checks need no null test.
    ''' </summary>
    Dim _pendingFiles() As String = {}
    Dim EntryLines() As String = {}

    Dim ProcessSources As New Hashtable
    Dim IndexedFiles As New Hashtable
    Dim IndexedFileNames As New Hashtable
    Dim ProcessedGroups As New Hashtable
    Dim ImageVisibility As New Hashtable
    Dim ImageVisibilityAlt As New Hashtable
    Dim _fileSizes As New Hashtable
    Dim ItemFlags As New Hashtable
    Dim ItemStates As New Hashtable
    Dim ProcessedItems As New Hashtable
    Dim ItemLabels As New Hashtable
    Dim ItemNotes As New Hashtable
    Dim _colorMap As New Hashtable
    Dim _sortKeys As New Hashtable

    Dim _optionFlag1 As Boolean = True
    Dim _hasSecondaryButton As Boolean = True
    Dim _optionFlag3 As Boolean = True
    Dim _optionFlag4 As Boolean = True
    Dim _autoRefresh As Boolean = True
    Dim _isQuickMode As Boolean = True
    Dim _optionFlag7 As Boolean = True
    Dim UseAltSizeFormat As Boolean = True
    Dim _isScanning As Boolean = False
    Dim ForceRescan As Boolean = False
    Dim _hideTipLabel As Boolean = False
    Dim _isRestoring As Boolean = False
    Dim _isPaused As Boolean = False
    Dim _isDirty As Boolean = False
    Dim _isSelecting As Boolean = False
    Dim UseAltSizeFormatFiles As Boolean = False
    Dim SkipPrompts As Boolean = False
    Dim _isHighlighted As Boolean = False
    Dim _isCollapsed As Boolean = False
    Dim _isExpanded As Boolean = False
    Dim _numericOption1 As Integer = 0
    Dim _isLocked As Boolean = False
    Dim _isReadOnly As Boolean = False
    Dim _allowUndo As Boolean = True
    Dim _optionFlag24 As Boolean = False
    Dim _optionFlag25 As Boolean = True
    Dim _extraExclusions() As String = {}
    Dim _autoSave As Boolean = True
    Dim _optionFlag27 As Boolean = True
    Dim _optionFlag28 As Boolean = False
    Dim Attempts As Integer = 30
    Dim _isMinimized As Boolean = False
    Dim _numericOption4 As Integer = 30
    Dim _isTopmost As Boolean = False
    Dim _checkUpdates As Boolean = True
    Dim _logEnabled As Boolean = True
    Dim _maxLogLines As Integer = 10
    Dim _compactMode As Boolean = True
    Dim _animateTransitions As Boolean = True
    Dim _confirmOverwrite As Boolean = True
    Dim _maxHistoryItems As Integer = 10
    Dim _optionFlag36 As Boolean = True
    Dim _isBackgroundBusy As Boolean = False
    Dim _hasChanges As Boolean = False
    Dim _isFiltered As Boolean = False
    Dim _isSorted As Boolean = False
    Dim _columnCount As Integer = 5
    Dim PendingWork As String = Text.StringTable.A()
    Dim _processingGroup As String = Text.StringTable.A()
    Dim SelectedGroup As String = Text.StringTable.A()
    Dim IsBusy As Boolean = False
    Dim IgnoredNames() As String = {}
    Dim AccountName As String = Text.StringTable.A()
    ''' <summary>
    ''' StartNew begins timing when the form is constructed, so elapsed values count from
    ''' construction.
    ''' </summary>
    Dim _totalTimer As Stopwatch = Stopwatch.StartNew()
    Dim _idleTimer As Stopwatch = Stopwatch.StartNew()

    Dim _thumbnailImage As Image = Nothing
    Dim _infoImage As Image = Nothing
    Dim _iconImage As Image = Nothing
    Dim _overlayImage As Image = Nothing
    Dim _helpImage As Image = Nothing

    ''' <summary>
    ''' Unlike the two stopwatches above, this one stays stopped until Start is called, and it reads
    ''' zero until then.
    ''' </summary>
    Dim _loadTimer As New Stopwatch
    Dim _highlightColor As Color = Color.DarkGreen
    Dim _blinkTimer As New System.Windows.Forms.Timer

    Dim _renderTimer As New Stopwatch
    Dim _pendingActions() As Object = {}

    Dim IsToggling As Boolean = False
    Dim _delayTimer As New System.Windows.Forms.Timer
    Dim _animationTimer As New System.Windows.Forms.Timer
    Dim _operationMode As Integer = 0

    Dim _elapsedTimer As New Stopwatch
    Dim _isFrozen As Boolean = False

    Dim _statusMessage As String = Text.StringTable.A()
    ''' <summary>
    ''' Starting at -1 keeps the value below every valid zero-based index.
    ''' </summary>
    Dim _selectedIndex As Integer = -1
    Dim _defaultFolder As String = Text.StringTable.A()

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The attribute makes the debugger step over this method.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The check skips cleanup when the designer created no container, and it skips it on
            ' finalizer calls, where disposing is False.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' Placing this in Finally makes the base form release its window even if disposing a
            ' component throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
End Namespace
