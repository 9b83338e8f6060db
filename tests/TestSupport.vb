<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared by the tests: the test command points HOME, XDG_* and TMPDIR at a temporary folder,
''' so the program's folders below are the test's own. Each test starts from empty data.
''' </summary>
Public Module TestSupport

    Public ReadOnly Property ProgramForm As WIPEform
        Get
            Return Global.My.MyProject.Forms.WIPEform
        End Get
    End Property

    ''' <summary>Empty data folders and tables, plugins from a folder of the test's own.</summary>
    Public Function FreshStart(ParamArray pluginDefinitions() As String) As String
        For Each folder In {UF.Path_AppData, UF.Path_AppDataTemp}
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Next
        For Each folder In {UF.Path_AppData & "\Settings", WIPE.path2autoExcludeDB, WIPE.path2cachedImages}
            Directory.CreateDirectory(folder)
        Next
        WIPE.pluginsFolder = Path.Combine(UF.Path_AppDataTemp, "Plugins")
        Directory.CreateDirectory(WIPE.pluginsFolder)
        For Each definition In pluginDefinitions
            WritePlugin(definition)
        Next
        WIPE.dbFiles_CONTENT.Clear()
        WIPE.dbCheckboxSTATSbytes.Clear()
        WIPE.dbCheckboxSTATSdates.Clear()
        WIPE.theHeart_QUEUE = {}
        WIPE.theHeart_Processing = ""
        WIPE.stopFLAG = False
        WIPE.appTitle_InAList = ""
        Clipboard.Clear()
        Return WIPE.pluginsFolder
    End Function

    ''' <summary>Writes a plugin file as the program ships them: encrypted by WIPE_Cryptoz.</summary>
    Public Sub WritePlugin(definition As String)
        Dim plain As String = Path.Combine(UF.Path_AppDataTemp, "plain.txt")
        File.WriteAllText(plain, definition.Replace(vbCrLf, vbLf))
        Dim fileName As String = definition.Split({vbLf, vbCr}, StringSplitOptions.None)(0).Replace(" ", "") & ".crypto"
        Assert.Equal("", WIPE.WIPE_Cryptoz(perAppOnly.SoftwareTitle, plain, Path.Combine(WIPE.pluginsFolder, fileName), 1))
    End Sub

    ''' <summary>Detects and loads the plugins as the program's start does, without the window.</summary>
    Public Sub LoadApplications()
        WIPE.WIPE_detectSupportedApps(Nothing)
        WIPE.WIPE_loadALLdata(New Label)
    End Sub

    ''' <summary>Starts the program's window as its start does: Load, then Shown with the first scan.</summary>
    Public Function StartProgram() As WIPEform
        Dim form As WIPEform = ProgramForm
        form.Show()
        Application.DoEvents()
        WaitForQueue()
        Return form
    End Function

    ''' <summary>Stops the window's queue timer and closes it, as its Exit button does.</summary>
    Public Sub CloseProgram()
        WIPE.WIPE_cancelAllQueue()
        If WIPE.theHeart IsNot Nothing Then CallForm("WIPE_TheHeart_STOP")
        ProgramForm.Close()
        Application.DoEvents()
    End Sub

    ''' <summary>Pumps the window's messages, so its timers run, until the condition holds (30 seconds at most).</summary>
    Public Sub WaitUntil(condition As Func(Of Boolean))
        Dim watch = Stopwatch.StartNew()
        Do Until condition() OrElse watch.ElapsedMilliseconds > 30000
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
    End Sub

    ''' <summary>Waits until nothing is queued or processing, and the extra condition holds.</summary>
    Public Sub WaitForQueue(Optional extraCondition As Func(Of Boolean) = Nothing)
        WaitUntil(Function() WIPE.theHeart_Processing.Length = 0 AndAlso Not Array.Exists(WIPE.theHeart_QUEUE, Function(q) q.Length > 0) AndAlso (extraCondition Is Nothing OrElse extraCondition()))
    End Sub

    ''' <summary>Runs one of the window's own (private) routines or handlers.</summary>
    Public Function CallForm(name As String, ParamArray args() As Object) As Object
        Return GetType(WIPEform).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(ProgramForm, args)
    End Function

    ''' <summary>A user's click: raises the control's Click or LinkClicked event as Windows Forms does.</summary>
    Public Sub Click(target As Control)
        If TypeOf target Is LinkLabel Then
            GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {New LinkLabelLinkClickedEventArgs(Nothing)})
        Else
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>Answers the program's message boxes as a user would, with the button given, while it lives.</summary>
    Public Class MessageAnswerer
        Implements IDisposable
        Public Answered As Integer
        Private ReadOnly answering As New Timer With {.Interval = 250, .Enabled = True}

        Public Sub New(answer As DialogResult)
            AddHandler answering.Tick, Sub()
                                           For Each dialog In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal AndAlso f.Visible).ToArray()
                                               dialog.DialogResult = answer
                                               Answered += 1
                                           Next
                                       End Sub
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            answering.Dispose()
        End Sub
    End Class

    ''' <summary>What the stand-ins on PATH and the relaunches recorded so far; reading it empties it.</summary>
    Public Function TakeStubLog() As String
        Dim log As String = Environment.GetEnvironmentVariable("WIPE_STUB_LOG")
        Dim watch = Stopwatch.StartNew()
        Do Until File.Exists(log) OrElse watch.ElapsedMilliseconds > 3000
            Threading.Thread.Sleep(20)
        Loop
        If Not File.Exists(log) Then Return ""
        Threading.Thread.Sleep(50)
        Dim text As String = File.ReadAllText(log)
        File.Delete(log)
        Return text
    End Function

    Public Function WriteFile(relative As String, size As Integer) As String
        Dim fullPath As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), relative)
        Directory.CreateDirectory(Path.GetDirectoryName(fullPath))
        File.WriteAllBytes(fullPath, Enumerable.Repeat(CByte(65), size).ToArray())
        Return fullPath
    End Function

    Public Function HomeFolder(relative As String) As String
        Dim folder As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), relative)
        Directory.CreateDirectory(folder)
        Return folder
    End Function
End Module
