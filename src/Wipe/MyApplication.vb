Namespace My
''' <summary>The window on screen is the default instance of WIPEform, which module WIPE writes to.</summary>
Partial Friend Class MyApplication
    ''' <summary>
    ''' Stand-in for the purchase offer that the program shows when started with uf_form_offerpro:
    ''' no store is reached; this copy is not activated, so it says so and ends.
    ''' </summary>
    Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
        If e.CommandLine.Contains("uf_form_offerpro") Then
            MsgBox("This copy of " & Global.Wipe.perAppOnly.SoftwareTitle & " is not activated: the PRO options stay locked.", MsgBoxStyle.Information, Global.Wipe.perAppOnly.SoftwareTitle)
            e.Cancel = True
        End If
    End Sub

    Protected Overrides Sub OnCreateMainForm()
        Me.MainForm = Global.Wipe.WIPEform
    End Sub
End Class

Namespace Resources
''' <summary>The program's images, embedded in the program.</summary>
Friend Module Resources
    Friend ReadOnly Property pro As Bitmap
        Get
            Return New Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("pro.png"))
        End Get
    End Property
End Module
End Namespace
End Namespace
