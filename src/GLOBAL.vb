''' <summary>
''' Holds shared process-wide state: the configuration object, a data-access object, the current
''' user and client info, and a few settings and flags.
''' </summary>
Module [GLOBAL]

    Public gCONFIG As PROCNASA.BusinessLayer.CLS_Config99 = New PROCNASA.BusinessLayer.CLS_Config99("Lorvavex")
    Public daConfig As New PROCNASA.DataAccess.CLS_DATA
    Public gUSUARIO As New PROCNASA.Classes.CLS_USUARIO
    Public gClient As CoreFoundation.CHK_NET.EntityObjects.CLS_ClientInfo
    Public gCHECA As Boolean = False
    Public gSISTEMA As String = "ESTUDER"
    Public defaultServer As String = "www.vendor.example"
    Public isMasterLicense As Integer

End Module
