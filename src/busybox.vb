''' <summary>
''' Progress box of the scans. Closing it stops the scan, because the callers test Visible.
''' </summary>
Public Class busybox
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

End Class
