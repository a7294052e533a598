Imports SK5110

''' <summary>F5 preview, F6 print and F7 PDF, from the program's start.</summary>
<Collection("program")>
Public Class ReportTests
  Inherits OutputTests

  ''' <summary>
  ''' The base constructor empties the folder "sk5110-pdf" and points XmlPDF_PATH at it. The
  ''' empty-folder checks below therefore see only files this test's run wrote.
  ''' </summary>
  Public Sub New()
    MyBase.New("sk5110-pdf", "XmlPDF_PATH")
  End Sub

  ''' <summary>
  ''' This is the file F7 is expected to write into the PDF folder named in the settings.
  ''' </summary>
  Private ReadOnly Property mFile() As String
    Get
      Return Path.Combine(mFolder, "ﾙｰﾃｨﾝｸﾞ別仕入実績表_SK5110.PDF")
    End Get
  End Property

  ''' <summary>
  ''' No store indexes are passed, so PeriodRun ticks none and only enters the period. The default
  ''' start of 2026/12/01 finds data, while 2026/12/20 finds none.
  ''' </summary>
  Private Shared Function KeyRun(ByVal key As Keys, Optional ByVal periodFrom As String = "2026/12/01") As ProgramDriver
    Return PeriodRun(key, periodFrom, "2026/12/31")
  End Function

  <Fact>
  Public Sub F5ShowsTheReport()
    Dim pages As New List(Of String())
    Dim backToDialog As Boolean
    ' OpenForm returns only a visible form, so this step repeats until the preview is shown. The
    ' pages are copied before the preview is closed, and WaitIdle lets the preview go before
    ' checking that the dialog is back.
    KeyRun(Keys.F5).Then_(Function() ProgramDriver.OpenForm(Of mFrmRptPrint)() IsNot Nothing) _
      .Do_(Sub()
             pages.AddRange(ProgramDriver.OpenForm(Of mFrmRptPrint)().Viewer1.Document.Pages)
             ProgramDriver.OpenForm(Of mFrmRptPrint)().Close()
           End Sub).WaitIdle().Do_(Sub() backToDialog = D.Visible).Press(Keys.F1).Run()
    Assert.True(backToDialog)
    ' Two pages are expected, and each one is checked for the same four heading lines, with only
    ' the page number changing.
    Assert.Equal(2, pages.Count)
    For p As Integer = 0 To 1
      Assert.Equal("ﾙｰﾃｨﾝｸﾞ別仕入実績表  (SK5110)", pages(p)(0))
      Assert.StartsWith("仕入期間 2026/12/01 ～ 2026/12/31    印刷日 " & Format(Now, "yyyy/MM/dd"), pages(p)(1))
      Assert.EndsWith((p + 1) & " 頁", pages(p)(1))
      Assert.Equal("アイテム  名称", pages(p)(2))
      Assert.Contains("仕入計    全仕構    縦構成      型数    仕入数    Ｒｅ額", pages(p)(3))
    Next
    ' The first five lines of every page are headings. The remaining lines form 10 blocks of 11
    ' lines each, and i Mod 11 = 0 takes the first, name line of each block. For example, all(77 +
    ' 1) is the second line of the eighth block, the TTL block.
    Dim all As List(Of String) = pages.SelectMany(Function(p) p.Skip(5)).ToList
    Assert.Equal(10 * 11, all.Count)
    Assert.Equal({"10        シャツ", "11        パンツ", "          メンズ", "20        ブラウス", "21        スカート", "          レディス", "          雑貨", "          TTL",
                  "10        シャツ", "          メンズ"}, all.Where(Function(l, i) i Mod 11 = 0))
    ' シャツ (1,1,10), class 65: 16000, 36.4% of DBNRI 1, 100.0% of category 1's 65, 2 types, 15 pieces
    Assert.Equal("  65 U/Select      16000     36.4%    100.0%         2        15         0     84.2%      1067          ", all(2))
    ' パンツ's return: 2000 of 10000, rate 20.0
    Assert.Equal("  12 ORG/Ⅰ        10000     22.7%    100.0%         1        10      2000    100.0%      1000      20.0", all(11 + 4))
    ' TTL: DBNRI 1 only (41 pieces, 6 types); blank ratios where a value is not positive
    Assert.Equal("  TOTAL            44000    100.0%    100.0%         6        41      2000    100.0%      1073       4.5", all(77 + 1))
    ' A row whose values are all zero leaves its ratio columns blank.
    Assert.Equal("  13 ORG/Ⅱ            0                             0         0         0                              ", all(77 + 5))
  End Sub

  <Fact>
  Public Sub F6PrintsToThePrinter()
    ' Any old printer file is deleted first, so a result left by an earlier run cannot pass this
    ' test.
    Dim printer As String = Path.Combine(Path.GetTempPath(), "SK5110PRN.prn")
    If File.Exists(printer) Then File.Delete(printer)
    ' Definition() with no edits does a fresh install and a first start, which writes the
    ' definition file. The empty printer element is then given a printer name.
    ProgramDriver.Definition()
    File.WriteAllText(ProgramDriver.DefinitionFile, File.ReadAllText(ProgramDriver.DefinitionFile, ProgramDriver.ShiftJis) _
                      .Replace("<Xmlプリンター />", "<Xmlプリンター>SK5110PRN</Xmlプリンター>"), ProgramDriver.ShiftJis)
    Dim run As ProgramDriver = KeyRun(Keys.F6)
    run.WaitIdle().Press(Keys.F1).Run()
    Assert.Equal({"印刷中です。", "印刷しました。"}, run.FooterMessages.Where(Function(m) m.StartsWith("印刷")))
    ' Splitting on form feed gives three pieces. The title is checked at the start of the second
    ' piece, the text after the first form feed.
    Dim pages() As String = File.ReadAllText(printer).Split(ChrW(12))
    Assert.Equal(3, pages.Length)
    Assert.StartsWith("ﾙｰﾃｨﾝｸﾞ別仕入実績表  (SK5110)" & vbCrLf & "仕入期間 2026/12/01 ～ 2026/12/31", pages(1))
  End Sub

  <Fact>
  Public Sub F7WritesThePdf()
    Dim run As ProgramDriver = KeyRun(Keys.F7)
    run.WaitIdle().Press(Keys.F1).Run()
    Assert.Equal({"帳票作成中です。", "ＰＤＦファイルに書出しました。"}, run.FooterMessages.Where(Function(m) m.StartsWith("帳票") OrElse m.StartsWith("ＰＤＦ")))
    Dim pdf As String = File.ReadAllText(mFile, Text.Encoding.ASCII)
    Assert.StartsWith("%PDF", pdf)
    ' The \b makes the pattern skip /Type /Pages, so only page objects are counted. That gives
    ' two, matching the F5 preview.
    Assert.Equal(2, Text.RegularExpressions.Regex.Matches(pdf, "/Type\s*/Page\b").Count)
    Assert.Contains("IPAGothic", pdf)
  End Sub

  <Fact>
  Public Sub F7CancelledOrWrongNameWritesNothing()
    ' An empty answer stands for a cancelled dialog. Before the second F7, the answer is changed
    ' to a .csv name, which is refused. Dispose puts the answer back afterwards.
    clsCommDB.clsCommDB.mstrTestFileAnswer = ""
    Dim run As ProgramDriver = KeyRun(Keys.F7)
    run.WaitIdle().Do_(Sub() clsCommDB.clsCommDB.mstrTestFileAnswer = Path.Combine(mFolder, "a.csv")).Press(Keys.F7) _
      .WaitIdle().Press(Keys.F1).Run()
    Assert.Equal({"ファイルを書き出しませんでした。", "ファイル名が正しくありません。"}, run.FooterMessages.Where(Function(m) m.StartsWith("ファイル")))
    Assert.Empty(Directory.GetFiles(mFolder))
  End Sub

  <Fact>
  Public Sub NoDataStopsF5F6AndF7()
    ' Each of F5, F6 and F7 shows the no-data message box. AnswerMessage closes the box and
    ' WaitIdle lets the dialog settle before the next key.
    Dim run As ProgramDriver = KeyRun(Keys.F5, "2026/12/20")
    run.AnswerMessage().WaitIdle().Press(Keys.F6).AnswerMessage().WaitIdle().Press(Keys.F7).AnswerMessage().WaitIdle().Press(Keys.F1).Run()
    Assert.Equal(Enumerable.Repeat("該当するデータがありません。", 3), run.Messages)
    Assert.Empty(Directory.GetFiles(mFolder))
  End Sub

End Class
