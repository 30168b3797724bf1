' Stand-in for the maker's PROCNASA framework: its shared globals (configuration and current user).
Namespace LORVAVEX.PROCNASA
Public Module [GLOBAL]
    Public CONFIG As BusinessLayer.CLS_Config99
    Public gUsuario As Classes.CLS_USUARIO
End Module
End Namespace
