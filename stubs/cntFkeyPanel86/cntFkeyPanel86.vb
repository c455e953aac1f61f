' Stand-in for the company's F-key panel control cntFkeyPanel86: the same panel as cntFkeyPanel.
Namespace cntFkeyPanel86

    Public Class cntFkeyPanel86
        Inherits Global.cntFkeyPanel.cntFkeyPanel
    End Class

End Namespace
