' Stand-in for DataDynamics ActiveReports' viewer control: shows a report's pages one at a time.
Namespace DataDynamics.ActiveReports.Viewer

    Public Class Viewer
        Inherits UserControl

        Private mdoc As Global.DataDynamics.ActiveReports.Document.Document
        Private mintPage As Integer
        Private WithEvents btnPrev As New Button With {.Text = "◀", .Width = 40, .Dock = DockStyle.Left}
        Private WithEvents btnNext As New Button With {.Text = "▶", .Width = 40, .Dock = DockStyle.Left}
        Private lblPage As New System.Windows.Forms.Label With {.Width = 120, .Dock = DockStyle.Left, .TextAlign = ContentAlignment.MiddleCenter}
        Private picPage As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom, .BackColor = Color.DimGray}

        Public Sub New()
            Dim pnlBar As New Panel With {.Dock = DockStyle.Top, .Height = 28}
            ' Only previous and next buttons and a page label exist here; the ActiveReports
            ' viewer's toolbar for zoom, print and search is absent.
            pnlBar.Controls.AddRange(New Control() {btnNext, lblPage, btnPrev})
            Controls.Add(picPage)
            Controls.Add(pnlBar)
        End Sub

        Public Property Document As Global.DataDynamics.ActiveReports.Document.Document
            Get
                Return mdoc
            End Get
            Set(ByVal value As Global.DataDynamics.ActiveReports.Document.Document)
                mdoc = value
                subPage_Show(0)
            End Set
        End Property

        Private Sub subPage_Show(ByVal intPage As Integer)
            If mdoc Is Nothing OrElse mdoc.Pages.Count = 0 Then Return
            mintPage = Math.Max(0, Math.Min(intPage, mdoc.Pages.Count - 1))
            Dim imgOld = picPage.Image
            picPage.Image = mdoc.Pages(mintPage).GetImage()
            imgOld?.Dispose()
            lblPage.Text = (mintPage + 1) & " / " & mdoc.Pages.Count
        End Sub

        Private Sub btnPrev_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrev.Click
            subPage_Show(mintPage - 1)
        End Sub

        Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click
            subPage_Show(mintPage + 1)
        End Sub
    End Class

End Namespace
