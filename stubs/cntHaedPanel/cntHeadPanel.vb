' Stand-in for the company's header panel control cntHaedPanel.cntHeadPanel: title, settings name,
' version, store/terminal/operator captions and values, printer.
Namespace cntHaedPanel

    Public Class cntHeadPanel
        Inherits UserControl

        ''' <summary>0 title, 1 settings name, 2 version, 3..10 captions and values, 11 printer.</summary>
        Public mcntHP_NAME(11) As String

        Private ReadOnly mlblTitle As New Label With {.Location = New Point(8, 8), .AutoSize = True}
        Private ReadOnly mlblName As New Label With {.TextAlign = ContentAlignment.TopRight}
        Private ReadOnly mlblInfo As New Label With {.AutoSize = True}
        Private ReadOnly mlblPrinter As New Label With {.TextAlign = ContentAlignment.TopRight}

        Public Sub New()
            Size = New Size(1014, 80)
            BackColor = Color.AliceBlue
            mlblTitle.Font = New Font(Font.FontFamily, 16, FontStyle.Bold)
            Controls.AddRange(New Control() {mlblTitle, mlblName, mlblInfo, mlblPrinter})
            mcntHP_Init()
        End Sub

        ''' <summary>The panel lays out its own children from its size; scaling them too would scale them twice.</summary>
        Protected Overrides ReadOnly Property ScaleChildren As Boolean
            Get
                Return False
            End Get
        End Property

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            If mlblName Is Nothing Then Exit Sub
            mlblName.SetBounds(Width - 408, 6, 400, 34)
            mlblInfo.Location = New Point(10, Height - 22)
            mlblPrinter.SetBounds(Width - 408, Height - 22, 400, 18)
        End Sub

        Public Sub mcntHP_Init()
            For i As Integer = 0 To 11
                mcntHP_NAME(i) = ""
            Next
            mcntHP_Disp()
        End Sub

        Public Sub mcntHP_Disp()
            mlblTitle.Text = mcntHP_NAME(0)
            mlblName.Text = mcntHP_NAME(1) & vbCrLf & mcntHP_NAME(2)
            mlblInfo.Text = ""
            For i As Integer = 3 To 9 Step 2
                If mcntHP_NAME(i) <> "" Then mlblInfo.Text &= mcntHP_NAME(i) & " " & mcntHP_NAME(i + 1) & "    "
            Next
            mlblPrinter.Text = If(mcntHP_NAME(11) = "", "", "プリンター: " & mcntHP_NAME(11))
        End Sub

    End Class

End Namespace
