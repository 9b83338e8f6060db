Namespace Wipe
Partial Public Class WIPEform
    Inherits System.Windows.Forms.Form

End Class
End Namespace
