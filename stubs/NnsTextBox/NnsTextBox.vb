' Stand-in for the company's input box NnsTextBox: a TextBox with the Nns* properties and a check on
' leaving (DATE: yyyyMMdd or yyyy/MM/dd shown as yyyy/MM/dd; NUMBER: digits within Min..Max).
Namespace NnsTextBox

    Public Class NnsTextBox
        Inherits TextBox

        Public Enum CHAR_MODE
            [Nothing]
            HALF
            FULL
        End Enum

        Public Enum USE_MODE
            TEXT
            NUMBER
            [DATE]
        End Enum

        Public Property NnsCharMode As CHAR_MODE
        Public Property NnsDecimal As Integer
        Public Property NnsDefault As String = ""
        Public Property NnsErrValue As Boolean
        Public Property NnsExitCheck As Boolean = True
        Public Property NnsFormat As String = ""
        Public Property NnsMaxByte As Integer
        Public Property NnsMaxValue As Decimal
        Public Property NnsMinValue As Decimal
        Public Property NnsMode As USE_MODE
        Public Property NnsMsg As String = ""
        Public Property NnsNextFocus As Boolean
        Public Property NnsOnlyChar As String = ""
        Public Property NnsSelAll As Boolean
        Public Property Nnsﾏｲﾅｽ As Boolean

        ''' <summary>
        ''' Checks and normalises the text; sets NnsErrValue and returns True when valid. 0000/00/00 and
        ''' 9999/99/99 are the open ends of a date range.
        ''' </summary>
        Public Function NnsCheck() As Boolean
            Dim str As String = Text.Trim
            If str = "" And NnsDefault <> "" Then str = NnsDefault.Trim
            Dim blnOK As Boolean
            Select Case NnsMode
                Case USE_MODE.DATE
                    str = str.Replace("/", "")
                    Dim dtm As Date
                    blnOK = str.Length = 8 AndAlso str.All(AddressOf Char.IsDigit) AndAlso
                        (str = "00000000" OrElse str = "99999999" OrElse
                         Date.TryParseExact(str, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtm))
                    If blnOK Then str = str.Substring(0, 4) & "/" & str.Substring(4, 2) & "/" & str.Substring(6, 2)
                Case USE_MODE.NUMBER
                    Dim dec As Decimal
                    Dim sty As Globalization.NumberStyles = If(Nnsﾏｲﾅｽ, Globalization.NumberStyles.AllowLeadingSign, 0) Or
                        If(NnsDecimal > 0, Globalization.NumberStyles.AllowDecimalPoint, 0)
                    blnOK = Decimal.TryParse(str, sty, Globalization.CultureInfo.InvariantCulture, dec) AndAlso
                        (NnsMaxValue <= NnsMinValue OrElse (dec >= NnsMinValue And dec <= NnsMaxValue))
                    If blnOK Then str = dec.ToString(If(NnsDecimal > 0, "0." & New String("0"c, NnsDecimal), "0"))
                Case Else
                    blnOK = NnsMaxByte <= 0 OrElse System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(str) <= NnsMaxByte
            End Select
            If blnOK And Text <> str Then Text = str
            NnsErrValue = Not blnOK
            BackColor = If(blnOK, SystemColors.Window, Color.MistyRose)
            Return blnOK
        End Function

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            If NnsSelAll Then SelectAll()
        End Sub

        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            If NnsExitCheck And Enabled Then NnsCheck()
            MyBase.OnLeave(e)
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled Then Exit Sub
            If e.KeyChar = ControlChars.Cr Then
                e.Handled = True
                If NnsCheck() And NnsNextFocus Then Parent.SelectNextControl(Me, True, True, True, True)
            ElseIf Not Char.IsControl(e.KeyChar) Then
                Select Case NnsMode
                    Case USE_MODE.DATE
                        e.Handled = Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = "/"c)
                    Case USE_MODE.NUMBER
                        e.Handled = Not (Char.IsDigit(e.KeyChar) Or (e.KeyChar = "-"c And Nnsﾏｲﾅｽ) Or (e.KeyChar = "."c And NnsDecimal > 0))
                End Select
            End If
        End Sub

    End Class

End Namespace
