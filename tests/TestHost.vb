''' <summary>
''' The test command runs the xunit console runner inside this program, so that Application.ExecutablePath
''' is Wipe.Tests.exe: when the program under test relaunches itself (Apply, the purchase offer ...), this
''' host is what starts. It records that call in $WIPE_STUB_LOG and ends instead of running the tests again.
''' </summary>
Public Module TestHost
    Public Function Main(args() As String) As Integer
        If args.Length = 0 OrElse Not args(0).EndsWith("Wipe.Tests.exe") Then
            File.AppendAllText(Environment.GetEnvironmentVariable("WIPE_STUB_LOG"), "relaunch " & String.Join(" ", args) & vbLf)
            Return 0
        End If
        Return AppDomain.CurrentDomain.ExecuteAssembly(args(0).Replace("Wipe.Tests.exe", "xunit.console.exe"), args)
    End Function
End Module
