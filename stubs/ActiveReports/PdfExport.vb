' Stand-in for DataDynamics ActiveReports' PDF export: writes a report's page images into a PDF file (PDFsharp).
Imports System.IO
Imports PdfSharp.Drawing

Namespace DataDynamics.ActiveReports.Export.Pdf

    Public Class PdfExport
        Public Sub Export(ByVal doc As Global.DataDynamics.ActiveReports.Document.Document, ByVal strFile As String)
            Using pdf As New PdfSharp.Pdf.PdfDocument
                For Each pg In doc.Pages
                    Dim pdfPage = pdf.AddPage()
                    pdfPage.Width = XUnit.FromMillimeter(doc.PageWidth)
                    pdfPage.Height = XUnit.FromMillimeter(doc.PageHeight)
                    ' Pages go in as images, so the PDF holds no selectable text, unlike
                    ' ActiveReports' export.
                    Using xg = XGraphics.FromPdfPage(pdfPage), ms As New MemoryStream(pg.mbytPng), xi = XImage.FromStream(ms)
                        xg.DrawImage(xi, 0, 0, pdfPage.Width.Point, pdfPage.Height.Point)
                    End Using
                Next
                pdf.Save(strFile)
            End Using
        End Sub
    End Class

End Namespace
