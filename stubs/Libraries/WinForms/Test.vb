' Stand-in for the maker's WinForms library: the test screen.
Namespace LORVAVEX.MINETRA.WinForms.Chk_Net.Forms
Public Class Test
    Inherits Form

    Public Sub New()
        Text = "Test"
        StartPosition = FormStartPosition.CenterScreen
    End Sub
End Class
End Namespace
