' Stand-in for the company's F-key panel control cntFkeyPanel: twelve F-key buttons (indexes 1..12,
' Shift set 13..24), a message line and a progress bar.
Namespace cntFkeyPanel

    Public Class cntFkeyPanel
        Inherits UserControl

        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrMsg As String = ""
        ''' <summary>(0) maximum, (1) value; a maximum of 0 hides the bar.</summary>
        Public mcntFPintPbar(1) As Integer

        Public Event cntFkey_Down(ByVal e As Integer)

        Private ReadOnly mlblKey(12) As Label
        Private ReadOnly mbtnKey(12) As Button
        Private ReadOnly mlblMsg As New Label With {.BorderStyle = BorderStyle.Fixed3D, .TextAlign = ContentAlignment.MiddleLeft}
        Private ReadOnly mpbr As New ProgressBar With {.Visible = False}
        Private mintShift As Integer

        Public Sub New()
            Size = New Size(1016, 100)
            Controls.Add(mlblMsg)
            Controls.Add(mpbr)
            For i As Integer = 1 To 12
                mlblKey(i) = New Label With {.TextAlign = ContentAlignment.MiddleCenter}
                mbtnKey(i) = New Button With {.TabStop = False, .Tag = i}
                AddHandler mbtnKey(i).Click, AddressOf btnKey_Click
                Controls.Add(mlblKey(i))
                Controls.Add(mbtnKey(i))
            Next
            OnResize(EventArgs.Empty)
            mcntFP_Init()
        End Sub

        ''' <summary>The panel lays out its own children from its size; scaling them too would scale them twice.</summary>
        Protected Overrides ReadOnly Property ScaleChildren As Boolean
            Get
                Return False
            End Get
        End Property

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            If mbtnKey(1) Is Nothing Then Exit Sub
            Dim intW As Integer = Width \ 12
            mlblMsg.SetBounds(2, 2, Width * 2 \ 3 - 4, 22)
            mpbr.SetBounds(Width * 2 \ 3 + 2, 4, Width \ 3 - 6, 18)
            For i As Integer = 1 To 12
                mlblKey(i).SetBounds((i - 1) * intW + 2, 26, intW - 4, 16)
                mbtnKey(i).SetBounds((i - 1) * intW + 2, 42, intW - 4, Math.Max(Height - 44, 20))
            Next
        End Sub

        Public Sub mcntFP_Init()
            For i As Integer = 0 To 24
                mcntFPstrL_NAME(i) = ""
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = SystemColors.Control
                mcntFPcolFColor(i) = SystemColors.ControlText
                mcntFPintF_FUNC(i) = False
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
            cntsubFP_Disp(1)
            cntsubFP_Disp(5)
            cntsubFP_Disp(6)
        End Sub

        ''' <summary>1 normal keys, 2 Shift keys, 5 message line, 6 progress bar.</summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1, 2
                    mintShift = If(intMode = 2, 12, 0)
                    For i As Integer = 1 To 12
                        Dim k As Integer = i + mintShift
                        mlblKey(i).Text = mcntFPstrL_NAME(k)
                        mbtnKey(i).Text = mcntFPstrB_NAME(k)
                        mbtnKey(i).BackColor = mcntFPcolBColor(k)
                        mbtnKey(i).ForeColor = mcntFPcolFColor(k)
                        mbtnKey(i).Enabled = mcntFPintF_FUNC(k)
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                    mlblMsg.Update()
                Case 6
                    mpbr.Visible = mcntFPintPbar(0) > 0
                    If mpbr.Visible Then
                        mpbr.Maximum = mcntFPintPbar(0)
                        mpbr.Value = Math.Min(Math.Max(mcntFPintPbar(1), 0), mcntFPintPbar(0))
                        mpbr.Update()
                    End If
            End Select
        End Sub

        ''' <summary>Raises cntFkey_Down(n) when key n (1..24) is enabled.</summary>
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            If intKey >= 1 And intKey <= 24 AndAlso mcntFPintF_FUNC(intKey) Then RaiseEvent cntFkey_Down(intKey)
        End Sub

        Private Sub btnKey_Click(ByVal sender As Object, ByVal e As EventArgs)
            cntFkey_Down_Chk(CInt(CType(sender, Button).Tag) + mintShift)
        End Sub

    End Class

End Namespace
