Namespace My
''' <summary>The window on screen is the default instance of WIPEform, which module WIPE writes to.</summary>
Partial Friend Class MyApplication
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
