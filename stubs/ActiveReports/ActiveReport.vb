' Stand-in for DataDynamics ActiveReports: a report read from an embedded .rpx layout (this stand-in's own
' XML: sizes in mm), its sections, controls and fields, and a run that draws the pages with System.Drawing.
Imports System.Drawing.Text
Imports System.Xml

Namespace DataDynamics.ActiveReports

    Public Class ActiveReport
        ''' <summary>
        ''' Pages are drawn into bitmaps at this resolution, whereas ActiveReports keeps page
        ''' content as drawing commands, so every output here is an image and not text.
        ''' </summary>
        Private Const DPI As Single = 150

        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public ReadOnly Property Sections As New SectionCollection
        Public ReadOnly Property Fields As New FieldCollection
        Public ReadOnly Property Document As New Global.DataDynamics.ActiveReports.Document.Document
        ''' <summary>
        ''' Sizes here are millimetres, with an A4 landscape default; ActiveReports measures its
        ''' page settings in inches.
        ''' </summary>
        Public Property PageWidth As Single = 297
        Public Property PageHeight As Single = 210
        Public Property Margin As Single = 10

        Public Class FetchEventArgs
            Inherits EventArgs
            Public Property EOF As Boolean
        End Class

        Private Class udtBand
            Public Section As Section
            Public Top As Single
            Public BackColor As Color
            Public Items As New List(Of KeyValuePair(Of ARControl, String))
        End Class

        Public Sub LoadLayout(ByVal t As Type, ByVal strName As String)
            Dim xdoc As New XmlDocument
            Using st = t.Assembly.GetManifestResourceStream(strName)
                If st Is Nothing Then Throw New ArgumentException("layout not found: " & strName)
                xdoc.Load(st)
            End Using
            Dim xRoot = xdoc.DocumentElement
            PageWidth = sngAttr(xRoot, "PageWidth", PageWidth)
            PageHeight = sngAttr(xRoot, "PageHeight", PageHeight)
            Margin = sngAttr(xRoot, "Margin", Margin)
            Dim strFont = xRoot.GetAttribute("FontName")
            Sections.Clear()
            For Each xSec As XmlElement In xRoot.SelectNodes("Section")
                Dim sec As Section
                Select Case xSec.GetAttribute("Type")
                    Case "PageHeader" : sec = New PageHeader
                    Case "PageFooter" : sec = New PageFooter
                    ' Any section type other than page header or footer becomes a Detail;
                    ' ActiveReports also has report and group headers and footers, which this stub
                    ' cannot lay out.
                    Case Else : sec = New Detail
                End Select
                sec.mrpt = Me
                sec.Name = xSec.GetAttribute("Name")
                sec.Height = sngAttr(xSec, "Height", 0)
                For Each xCtl As XmlElement In xSec.ChildNodes.OfType(Of XmlElement)()
                    sec.Controls.Add(ctlLoad(xCtl, strFont))
                Next
                Sections.Add(sec)
            Next
        End Sub

        Private Shared Function sngAttr(ByVal x As XmlElement, ByVal strName As String, ByVal sngDef As Single) As Single
            If Not x.HasAttribute(strName) Then Return sngDef
            Return Single.Parse(x.GetAttribute(strName), Globalization.CultureInfo.InvariantCulture)
        End Function

        Private Shared Function ctlLoad(ByVal x As XmlElement, ByVal strFont As String) As ARControl
            Dim ctl As ARControl
            Select Case x.Name
                Case "TextBox" : ctl = New TextBox
                Case "Label" : ctl = New Label
                Case Else : ctl = New Line With {.LineWeight = sngAttr(x, "LineWeight", 0.3)}
            End Select
            ctl.Name = x.GetAttribute("Name")
            ctl.Left = sngAttr(x, "Left", 0)
            ctl.Top = sngAttr(x, "Top", 0)
            ctl.Width = sngAttr(x, "Width", 0)
            ctl.Height = sngAttr(x, "Height", 0)
            ctl.Visible = x.GetAttribute("Visible") <> "False"
            Dim txt = TryCast(ctl, TextControl)
            If txt IsNot Nothing Then
                txt.Text = x.GetAttribute("Text")
                txt.DataField = x.GetAttribute("DataField")
                txt.OutputFormat = x.GetAttribute("OutputFormat")
                txt.SummaryType = x.GetAttribute("SummaryType")
                txt.Font = New Font(strFont, sngAttr(x, "FontSize", 9), If(x.GetAttribute("Bold") = "True", FontStyle.Bold, FontStyle.Regular))
                Select Case x.GetAttribute("Align")
                    Case "Center" : txt.Alignment = StringAlignment.Center
                    Case "Right" : txt.Alignment = StringAlignment.Far
                End Select
            End If
            Return ctl
        End Function

        ''' <summary>DataInitialize, then FetchData row by row until EOF; the pages end up in Document.Pages.</summary>
        Public Sub Run()
            ' Only the sections named PageHeader, Detail and PageFooter are used; if any of these
            ' names is missing, First throws.
            Dim secHead = Sections("PageHeader"), secDetail = Sections("Detail"), secFoot = Sections("PageFooter")
            Dim sngBottom = PageHeight - Margin - secFoot.Height
            Dim lstPages As New List(Of List(Of udtBand))
            Dim lstBands As List(Of udtBand) = Nothing
            Dim sngY As Single
            Dim e As New FetchEventArgs

            Document.Pages.Clear()
            Document.Name = Me.GetType.Name
            Document.PageWidth = PageWidth
            Document.PageHeight = PageHeight
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Do
                e.EOF = True
                RaiseEvent FetchData(Me, e)
                If e.EOF Then Exit Do
                If lstBands Is Nothing OrElse sngY + secDetail.Height > sngBottom Then
                    If lstBands IsNot Nothing Then lstBands.Add(bandFormat(secFoot, sngBottom))
                    lstBands = New List(Of udtBand)
                    lstPages.Add(lstBands)
                    lstBands.Add(bandFormat(secHead, Margin))
                    sngY = Margin + secHead.Height
                End If
                lstBands.Add(bandFormat(secDetail, sngY))
                sngY += secDetail.Height
            Loop
            If lstBands Is Nothing Then
                lstBands = New List(Of udtBand) From {bandFormat(secHead, Margin)}
                lstPages.Add(lstBands)
            End If
            lstBands.Add(bandFormat(secFoot, sngBottom))

            For i = 0 To lstPages.Count - 1
                Dim lstTexts As New List(Of String)
                Document.Pages.Add(New Global.DataDynamics.ActiveReports.Document.Page(bmpPage(lstPages(i), i + 1, lstPages.Count, lstTexts), lstTexts))
            Next
        End Sub

        ' Bound controls take their field's value, the section's Format event runs, and what is visible is kept.
        Private Function bandFormat(ByVal sec As Section, ByVal sngTop As Single) As udtBand
            For Each txt In sec.Controls.OfType(Of TextControl)()
                If txt.DataField <> "" AndAlso Fields.Contains(txt.DataField) Then
                    Dim objVal = Fields(txt.DataField).Value
                    If objVal Is Nothing OrElse IsDBNull(objVal) Then
                        txt.Text = ""
                    ElseIf txt.OutputFormat <> "" AndAlso Not TypeOf objVal Is String Then
                        txt.Text = Strings.Format(objVal, txt.OutputFormat)
                    Else
                        txt.Text = objVal.ToString
                    End If
                End If
            Next
            sec.subFormat()
            Dim band As New udtBand With {.Section = sec, .Top = sngTop, .BackColor = sec.BackColor}
            For Each ctl In sec.Controls
                If ctl.Visible Then band.Items.Add(New KeyValuePair(Of ARControl, String)(ctl, If(TryCast(ctl, TextControl)?.Text, "")))
            Next
            Return band
        End Function

        Private Function bmpPage(ByVal lstBands As List(Of udtBand), ByVal intPage As Integer, ByVal intPages As Integer, ByVal lstTexts As List(Of String)) As Bitmap
            Dim bmp As New Bitmap(CInt(PageWidth / 25.4 * DPI), CInt(PageHeight / 25.4 * DPI))
            Dim k = DPI / 25.4F
            bmp.SetResolution(DPI, DPI)
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.TextRenderingHint = TextRenderingHint.AntiAliasGridFit
                For Each band In lstBands
                    If band.BackColor.A > 0 Then
                        Using br As New SolidBrush(band.BackColor)
                            g.FillRectangle(br, Margin * k, band.Top * k, (PageWidth - Margin * 2) * k, band.Section.Height * k)
                        End Using
                    End If
                    For Each kv In band.Items
                        Dim strText = kv.Value
                        ' Only these two summary types are handled; totals such as GrandTotal or
                        ' SubTotal, which ActiveReports computes, are not summed here, so such a
                        ' box shows the value it was bound to for that band.
                        Select Case TryCast(kv.Key, TextControl)?.SummaryType
                            Case "PageNumber" : strText = intPage.ToString
                            Case "PageCount" : strText = intPages.ToString
                        End Select
                        kv.Key.Draw(g, k, Margin, band.Top, strText)
                        If TypeOf kv.Key Is TextControl Then lstTexts.Add(strText)
                    Next
                Next
            End Using
            Return bmp
        End Function
    End Class

    Public Class SectionCollection
        Inherits List(Of Section)
        Default Public Overloads ReadOnly Property Item(ByVal strName As String) As Section
            Get
                Return Me.First(Function(s) s.Name = strName)
            End Get
        End Property
    End Class

    Public MustInherit Class Section
        Friend mrpt As ActiveReport
        Public Event Format(ByVal sender As Object, ByVal e As EventArgs)
        Public Property Name As String
        Public Property Height As Single
        Public Property BackColor As Color = Color.Transparent
        Public ReadOnly Property Controls As New List(Of ARControl)

        Public Sub AddBookmark(ByVal strText As String)
            mrpt.Document.Bookmarks.Add(strText)
        End Sub

        Friend Sub subFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    Public MustInherit Class ARControl
        Public Property Name As String
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Visible As Boolean = True
        Friend MustOverride Sub Draw(ByVal g As Graphics, ByVal k As Single, ByVal sngX As Single, ByVal sngY As Single, ByVal strText As String)
    End Class

    ''' <summary>TextBox and Label: a text in a box; DataField binds a Field, SummaryType PageNumber/PageCount prints the page.</summary>
    Public MustInherit Class TextControl
        Inherits ARControl
        Public Property Text As String = ""
        Public Property DataField As String = ""
        Public Property OutputFormat As String = ""
        Public Property SummaryType As String = ""
        Public Property Font As Font
        Public Property ForeColor As Color = Color.Black
        Public Property Alignment As StringAlignment = StringAlignment.Near

        Friend Overrides Sub Draw(ByVal g As Graphics, ByVal k As Single, ByVal sngX As Single, ByVal sngY As Single, ByVal strText As String)
            Using sf As New StringFormat(StringFormatFlags.NoWrap) With {.Alignment = Alignment, .LineAlignment = StringAlignment.Center}, br As New SolidBrush(ForeColor)
                g.DrawString(strText, Font, br, New RectangleF((sngX + Left) * k, (sngY + Top) * k, Width * k, Height * k), sf)
            End Using
        End Sub
    End Class

    Public Class TextBox
        Inherits TextControl
    End Class

    Public Class Label
        Inherits TextControl
    End Class

    ''' <summary>A line from (Left, Top) to (Left + Width, Top + Height).</summary>
    Public Class Line
        Inherits ARControl
        Public Property LineWeight As Single

        Friend Overrides Sub Draw(ByVal g As Graphics, ByVal k As Single, ByVal sngX As Single, ByVal sngY As Single, ByVal strText As String)
            Using pen As New Pen(Color.Black, LineWeight * k)
                g.DrawLine(pen, (sngX + Left) * k, (sngY + Top) * k, (sngX + Left + Width) * k, (sngY + Top + Height) * k)
            End Using
        End Sub
    End Class

    Public Class Field
        Public Property Name As String
        Public Property Value As Object
    End Class

    Public Class FieldCollection
        Inherits Collections.ObjectModel.KeyedCollection(Of String, Field)

        Public Overloads Sub Add(ByVal strName As String)
            If Not Contains(strName) Then Add(New Field With {.Name = strName})
        End Sub

        Protected Overrides Function GetKeyForItem(ByVal item As Field) As String
            Return item.Name
        End Function
    End Class

End Namespace
