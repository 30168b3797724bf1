' Stand-in for the maker's WinForms library: the progress bar control of the progress window.
Namespace LORVAVEX.MINETRA.WinForms
Public Class ProgressBarControl
    Inherits ProgressBar
    ' The settings object is the bar itself, so Properties.Maximum is the bar's Maximum.
    Public ReadOnly Property Properties As ProgressBarControl
        Get
            Return Me
        End Get
    End Property
End Class
End Namespace
