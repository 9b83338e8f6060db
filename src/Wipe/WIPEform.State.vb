' Holds the form's state fields and their starting values, plus construction and disposal of its
' designer components.
Namespace Wipe
Partial Public Class WIPEform
    Inherits System.Windows.Forms.Form
    Dim PS_SD_RENAME As Boolean = False
    Dim PS_SD_CHANGEDATES As Boolean = False
    Dim PS_SD_WRITERANDOM2RANDOM As Boolean = False
    Dim PS_SD_WRITERANDOM_PERCENTS As Integer = 5



    Dim startupTrackerSW As New Stopwatch
    Dim closer_Timer As New Timer
    Dim closer_TimeTrack As New Stopwatch
    ''' <summary>
    ''' Empty array, not Nothing, so Length is 0 from the start.
    ''' </summary>
    Dim AList_AllObjects() As Object = {}

    Dim ignoredCheckChanges As Boolean = False

    Dim checkIfQueueEmpty As New Timer
    Dim checkDeletionCompletedTimer As New Timer
    ''' <summary>
    ''' Starts at 0, which matches neither panel code.
    ''' </summary>
    Dim fromWhichPanel_went2cleanup As Integer = 0 '2 = advanced screen, 6 = simple screen
    Dim passedWaiting As New Stopwatch



    ''' <summary>
    ''' InitializeComponent has to run before any control is touched.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Only explicit disposal releases components; skipped when none exist.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally so base disposal runs even if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
End Namespace
