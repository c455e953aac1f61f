' Stand-in for DataDynamics ActiveReports' document: the page images of a run, and a printer stand-in
' (no printer exists here) that writes the printed pages as PNG files into
' <program folder>\PRINTER\<printer name>\ ("DEFAULT" when no name is given).
Imports System.IO

Namespace DataDynamics.ActiveReports.Document

    Public Class Document
        Public Property Name As String = ""
        Public Property PageWidth As Single
        Public Property PageHeight As Single
        Public ReadOnly Property Pages As New List(Of Page)
        Public ReadOnly Property Bookmarks As New List(Of String)

        Public Sub Print(ByVal strPrinterNm As String)
            If String.IsNullOrWhiteSpace(strPrinterNm) Then strPrinterNm = "DEFAULT"
            For Each c In "\/:*?""<>|"
                strPrinterNm = strPrinterNm.Replace(c, "_"c)
            Next
            Dim strDir = Path.Combine(Application.StartupPath, "PRINTER", strPrinterNm.Trim)
            Directory.CreateDirectory(strDir)
            Dim strStamp = Now.ToString("yyyyMMdd_HHmmss_fff")
            For i = 0 To Pages.Count - 1
                File.WriteAllBytes(Path.Combine(strDir, Name & "_" & strStamp & "_" & (i + 1).ToString("000") & ".png"), Pages(i).mbytPng)
            Next
        End Sub
    End Class

    ''' <summary>One page image, kept as PNG bytes, and the texts drawn on it in drawing order.</summary>
    Public Class Page
        Friend mbytPng As Byte()
        Public ReadOnly Property Texts As List(Of String)

        Public Sub New(ByVal bmp As Bitmap, ByVal lstTexts As List(Of String))
            Texts = lstTexts
            Using ms As New MemoryStream
                bmp.Save(ms, Imaging.ImageFormat.Png)
                mbytPng = ms.ToArray
            End Using
            bmp.Dispose()
        End Sub

        Public Function GetImage() As Bitmap
            Return New Bitmap(New MemoryStream(mbytPng))
        End Function
    End Class

End Namespace
