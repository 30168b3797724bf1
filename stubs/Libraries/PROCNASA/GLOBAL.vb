' Stand-in for the maker's PROCNASA framework: its shared globals (configurations and current user).
Namespace LORVAVEX.PROCNASA
Public Module [GLOBAL]
    Public CONFIG As BusinessLayer.CLS_Config99
    Public CONFIG_CORP As BusinessLayer.CLS_Config99 = New BusinessLayer.CLS_Config99("Lorvavex")
    Public gUsuario As Classes.CLS_USUARIO
End Module
End Namespace
