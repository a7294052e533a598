' Stand-in for the ActiveReports reporting engine (a renderer: plain, not rebuilt). A report
' lays out text lines: its page header on each page, then the detail lines of each row, a fixed
' number of lines a page. Printing appends the pages to a text file in the temp folder in place
' of a printer; PDF export hands on to PDFsharp with the IPA Gothic font.
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace ActiveReports

  Public Class Document
    Public ReadOnly Pages As New List(Of String())

    ' プリンターの代わり：<temp>/<プリンター名 または printer>.prn に追記
    Public Sub Print(ByVal strPrinterName As String)
      Dim strName As String = If(String.IsNullOrEmpty(Trim(strPrinterName)), "printer", Trim(strPrinterName))
      Using objWriter As New StreamWriter(Path.Combine(Path.GetTempPath(), strName & ".prn"), True)
        For Each strPage As String() In Pages
          objWriter.Write(String.Join(vbCrLf, strPage) & vbCrLf & vbFormFeed)
        Next
      End Using
    End Sub
  End Class

  Public Class ActiveReport
    Public DataSource As DataTable
    Public Document As New Document
    Public LinesPerPage As Integer = 60
    Public PageNumber As Integer

    Public Overridable Function PageHeader() As String()
      Return New String() {}
    End Function

    Public Overridable Function Detail(ByVal row As DataRow) As String()
      Return New String() {}
    End Function

    Public Sub Run()
      Document = New Document
      PageNumber = 0
      Dim lstPage As List(Of String) = Nothing
      For Each row As DataRow In DataSource.Rows
        Dim strLines() As String = Detail(row)
        If lstPage Is Nothing OrElse lstPage.Count + strLines.Length > LinesPerPage Then
          If lstPage IsNot Nothing Then Document.Pages.Add(lstPage.ToArray)
          PageNumber += 1
          lstPage = New List(Of String)(PageHeader())
        End If
        lstPage.AddRange(strLines)
      Next
      If lstPage IsNot Nothing Then Document.Pages.Add(lstPage.ToArray)
    End Sub
  End Class

  Public Class Viewer
    Inherits UserControl

    Private ReadOnly mtxtPages As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, _
      .WordWrap = False, .Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 9)}
    Private mobjDocument As Document

    Public Sub New()
      Controls.Add(mtxtPages)
    End Sub

    Public Property Document() As Document
      Get
        Return mobjDocument
      End Get
      Set(ByVal value As Document)
        mobjDocument = value
        Dim lstText As New List(Of String)
        For i As Integer = 0 To value.Pages.Count - 1
          lstText.Add(String.Join(vbCrLf, value.Pages(i)))
          lstText.Add(New String("-"c, 20) & " " & (i + 1) & " / " & value.Pages.Count & " " & New String("-"c, 20))
        Next
        mtxtPages.Text = String.Join(vbCrLf, lstText)
        mtxtPages.Select(0, 0)
      End Set
    End Property
  End Class

  Public Class PdfExport

    Private Class IPAFontResolver
      Implements IFontResolver
      Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
        Return New FontResolverInfo("IPAGothic")
      End Function
      Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
        Return File.ReadAllBytes("/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf")
      End Function
    End Class

    ' 1ページ＝PDF 1ページ
    Public Sub Export(ByVal document As Document, ByVal fileName As String)
      If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New IPAFontResolver
      ' Each page is drawn as plain lines of 8-point IPA Gothic, 12 points apart, starting 30
      ' points in and 40 points down, on PDFsharp's default page size. The resolver ignores the
      ' family, bold and italic it is asked for. ActiveReports' PdfExport, by contrast, reproduces
      ' the report's own fonts and layout.
      Dim objFont As New XFont("IPAGothic", 8, XFontStyleEx.Regular, New XPdfFontOptions(PdfFontEncoding.Unicode))
      Using pdf As New PdfDocument
        For Each strPage As String() In document.Pages
          Dim objPage As PdfPage = pdf.AddPage()
          Using gfx As XGraphics = XGraphics.FromPdfPage(objPage)
            For i As Integer = 0 To strPage.Length - 1
              gfx.DrawString(strPage(i), objFont, XBrushes.Black, 30, 40 + i * 12)
            Next
          End Using
        Next
        pdf.Save(fileName)
      End Using
    End Sub
  End Class

End Namespace
