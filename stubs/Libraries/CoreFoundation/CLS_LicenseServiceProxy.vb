' Stand-in for the maker's CoreFoundation library: the licence server client, which here always refuses.
Namespace LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer
Public Class CLS_LicenseServiceProxy
    Private Const NO_DISPONIBLE As String = "El servicio de licencias no está disponible."

    Public Function LicenseServiceActive() As Boolean
        Throw New Exception(NO_DISPONIBLE)
    End Function

    Public Function GetProject(code As Integer) As EntityObjects.CLS_ProjectInfo
        Throw New Exception(NO_DISPONIBLE)
    End Function
End Class
End Namespace
