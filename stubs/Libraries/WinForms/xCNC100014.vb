' Stand-in for the maker's WinForms library: the product (satellites) screen of a project.
Namespace LORVAVEX.MINETRA.WinForms.Chk_Net.Forms
Public Class xCNC100014
    Inherits Form

    Public Property Project As CoreFoundation.Chk_Net.EntityObjects.CLS_ProjectInfo
    Public Property IsAdministrator As Boolean

    Public Sub New()
        Text = "Productos"
        StartPosition = FormStartPosition.CenterScreen
    End Sub
End Class
End Namespace
