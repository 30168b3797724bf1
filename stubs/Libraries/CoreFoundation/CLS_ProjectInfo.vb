' Stand-in for the maker's CoreFoundation library: a project as the licence server describes it (nothing reads it).
Namespace LORVAVEX.MINETRA.CoreFoundation.Chk_Net.EntityObjects
Public Class CLS_ProjectInfo
End Class
End Namespace
