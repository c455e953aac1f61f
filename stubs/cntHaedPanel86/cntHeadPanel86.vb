' Stand-in for the company's header panel control cntHaedPanel86.cntHeadPanel86: the same panel as cntHeadPanel.
Namespace cntHaedPanel86

    Public Class cntHeadPanel86
        Inherits Global.cntHaedPanel.cntHeadPanel
    End Class

End Namespace
