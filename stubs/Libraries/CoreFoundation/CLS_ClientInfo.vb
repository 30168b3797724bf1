' Stand-in for the maker's CoreFoundation library: the licence sponsor (client) of the session.
Namespace LORVAVEX.MINETRA.CoreFoundation.Chk_Net.EntityObjects
Public Class CLS_ClientInfo
    Public Property Id As Integer
    Public Property Name As String = ""
End Class
End Namespace
