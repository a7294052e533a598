Imports SK5110

''' <summary>Aggregation and the F8 CSV, with its error paths, from the program's start.</summary>
<Collection("program")>
Public Class CsvTests
  Inherits OutputTests

  Public Sub New()
    MyBase.New("sk5110-csv", "XmlCSV_WRITE_PATHLast")
  End Sub

  Private ReadOnly Property mFile() As String
    Get
      ' The file that the assertions read, or expect to be absent, inside the base class's
      ' mFolder.
      Return Path.Combine(mFolder, "ﾙｰﾃｨﾝｸﾞ別仕入実績表_SK5110.csv")
    End Get
  End Property

  Private Shared Function CsvRun(ByVal periodFrom As String, ByVal periodTo As String, ByVal ParamArray stores() As Integer) As ProgramDriver
    Return PeriodRun(Keys.F8, periodFrom, periodTo, stores)
  End Function

  Private Function Lines() As String()
    ' Read as Shift_JIS because pfcCSV_Write_Item writes with that encoding. Any other encoding
    ' would garble the Japanese text that the assertions compare.
    Return File.ReadAllLines(mFile, ProgramDriver.ShiftJis)
  End Function

  <Fact>
  Public Sub F8WritesThePurchaseTable()
    ' With XmlCSV_WRITE_Last at 0, the file is expected in XmlCSV_WRITE_PATH (mFolder) and not in
    ' the last-used /tmp. The last-used path is expected to become mFolder afterwards.
    ProgramDriver.SetSetting("XmlCSV_WRITE_Last", "0")
    ProgramDriver.SetSetting("XmlCSV_WRITE_PATH", mFolder)
    ProgramDriver.SetSetting("XmlCSV_WRITE_PATHLast", "/tmp")
    Dim run As ProgramDriver = CsvRun("2026/12/01", "2026/12/31")
    run.WaitIdle().Press(Keys.F1).Run()
    Dim l() As String = Lines()
    ' Nine lines: the title, a blank line, two header lines and five figure lines (indexes 4 to
    ' 8).
    Assert.Equal(9, l.Length)
    Assert.Equal({"ﾙｰﾃｨﾝｸﾞ別仕入実績表(SK5110)", ""}, l.Take(2))
    Assert.StartsWith(",,TOTAL,TOTAL,", l(2))
    ' A figure line holds the code and name, then ten blocks of nine fields, the first block for
    ' TOTAL. The fields are amount, share of DBNRI, share of category, blank, pieces, return
    ' amount, share across the row, average price and return rate. The trailing comma makes 2 + 90
    ' + 1 = 93 fields on Split.
    Assert.Equal(93, l(2).Split(","c).Length)
    ' In the (1,1,10) line, 19000 / 44000 = 43.2% and 19000 / 29000 = 65.5%. Across the row, 16000
    ' / 19000 = 84.2%. The average 16000 / 15 = 1066.7 rounds to 1067. Zero-amount blocks leave
    ' their percentages blank. In the (1,1,11) line, the return rate 20.0 is 2000 / 10000.
    Assert.StartsWith("アイテム,名称,仕入計,全仕構,縦構成,,仕入数,Ｒｅ額,横構成,平均単,Ｒｅ率,仕入計,", l(3))
    ' (1,1,10): 19000 of DBNRI 1's 44000 and of category 1's 29000; 16000 (65) + 3000 (60)
    Assert.Equal("10,シャツ,19000,43.2%,65.5%,,19,0,100.0%,1000,,16000,36.4%,100.0%,,15,0,84.2%,1067,,3000,6.8%,100.0%,,4,0,15.8%,750,," &
                 String.Concat(Enumerable.Repeat("0,,,,0,0,,,,", 7)), l(4))
    ' (1,1,11): a return of 2000 in class 12
    Assert.StartsWith("11,パンツ,10000,22.7%,34.5%,,10,2000,100.0%,1000,20.0,0,,,,0,0,,,,0,,,,0,0,,,,10000,22.7%,100.0%,,10,2000,100.0%,1000,20.0,", l(4 + 1))
    ' HINKUBN 77 matches no class and goes to その他 (999)
    Assert.EndsWith(",1500,3.4%,100.0%,,3,0,100.0%,500,,", l(7))
    ' The last figure line, シャツ at 3000, is the figure ConditionsReachTheQuery expects when 大分類 is
    ' limited to 2.
    Assert.Equal({"20,ブラウス,9000", "21,スカート,1500", "10,シャツ,3000"}, l.Skip(6).Take(3).Select(Function(x) String.Join(",", x.Split(","c).Take(3))).ToArray)
    ' Keeps messages ending in 。 that do not mention 設定, in order: fetching, writing, written.
    Assert.Equal({"データ取得中です。", "ＣＳＶ書出し中です。", "ＣＳＶファイルに書出しました。"}, run.FooterMessages.Where(Function(m) m.EndsWith("。") AndAlso Not m.Contains("設定")))
    Assert.Equal(mFolder, ProgramDriver.Setting("XmlCSV_WRITE_PATHLast"))
  End Sub

  Private Function Figures() As String()
    Return Lines().Skip(4).Select(Function(x) String.Join(",", x.Split(","c).Take(3))).ToArray
  End Function

  <Fact>
  Public Sub ConditionsReachTheQuery()
    ' Limiting to store 1, and then moving to November, each change the sums, which shows that
    ' both conditions reach the query.
    CsvRun("2026/12/01", "2026/12/31", 1).WaitIdle().Press(Keys.F1).Run()
    Assert.Equal({"10,シャツ,6000", "20,ブラウス,9000"}, Figures())
    CsvRun("2026/11/01", "2026/11/30").WaitIdle().Press(Keys.F1).Run()
    Assert.Equal({"10,シャツ,7000", "20,ブラウス,2500"}, Figures())
    ' Turns on the 大分類 range input. This run drives the dialog directly instead of calling CsvRun,
    ' entering 2 to 2 and the December period before F8.
    ProgramDriver.Definition("Xml大分類", 2, "0001")
    ProgramDriver.SetSetting("XmlCSV_WRITE_PATHLast", mFolder)
    Dim run As New ProgramDriver
    run.WaitDialog().Focus(Function() D.txt大分類From).Do_(Sub() D.txt大分類From.Text = "2").Press(Keys.Tab) _
      .Do_(Sub() D.txt大分類To.Text = "2").Focus(Function() D.txt年月日２From).Do_(Sub() D.txt年月日２From.Text = "2026/12/01").Press(Keys.Tab) _
      .Do_(Sub() D.txt年月日２To.Text = "2026/12/31").Press(Keys.Tab).Press(Keys.F8).WaitIdle().Press(Keys.F1).Run()
    Assert.Equal({"10,シャツ,3000"}, Figures())
  End Sub

  <Fact>
  Public Sub FileChoiceErrorsShowTheirMessages()
    Dim run As ProgramDriver = CsvRun("2026/12/01", "2026/12/31")
    ' Three F8 presses meet three answers. "" is cancelled (status 1 in pfcCSV_Write_Main). a.txt
    ' fails its EndsWith check (status 2). /nonexistent/a.csv passes the check, but its
    ' StreamWriter throws, so pfcCSV_Write_Item returns False and a message box is answered.
    clsCommDB.clsCommDB.mstrTestFileAnswer = ""
    run.WaitIdle().Do_(Sub() clsCommDB.clsCommDB.mstrTestFileAnswer = Path.Combine(mFolder, "a.txt")).Press(Keys.F8).WaitIdle() _
      .Do_(Sub() clsCommDB.clsCommDB.mstrTestFileAnswer = "/nonexistent/a.csv").Press(Keys.F8).AnswerMessage().WaitIdle().Press(Keys.F1).Run()
    Assert.Equal({"ＣＳＶ書出しを取り消しました。", "ファイルを書き出しませんでした。"}, run.FooterMessages.Where(Function(m) m.StartsWith("ＣＳＶ書出しを") OrElse m.StartsWith("ファイルを")))
    Assert.Equal({"ファイルの書込みに失敗しました。"}, run.Messages)
    Assert.DoesNotContain("ＣＳＶファイルに書出しました。", run.FooterMessages)
    ' None of the three choices is expected to change the last-used path.
    Assert.Equal(mFolder, ProgramDriver.Setting("XmlCSV_WRITE_PATHLast"))
    ' The cancelled and misnamed choices write nothing, and the failed write aimed at another
    ' folder, so mFolder stays empty.
    Assert.Empty(Directory.GetFiles(mFolder))
  End Sub

  <Fact>
  Public Sub PeriodWithoutDataShowsMessage15()
    ' With the store range turned on, a January 2025 run finds no rows. After the message is
    ' answered, focus is expected on txt店舗From and no CSV is written.
    ProgramDriver.Definition("Xml店舗", 2, "0001")
    Dim run As ProgramDriver = CsvRun("2025/01/01", "2025/01/31")
    Dim focused As Boolean
    run.AnswerMessage().WaitIdle().Do_(Sub() focused = D.ActiveControl Is D.txt店舗From).Press(Keys.F1).Run()
    Assert.Equal({"該当するデータがありません。"}, run.Messages)
    Assert.True(focused)
    Assert.False(File.Exists(mFile))
  End Sub

  <Fact>
  Public Sub DatabaseFailureStopsTheRun()
    ' Opens the same database the program uses, through its Xmlオラクル setting, and renames JISSEKI
    ' so the aggregation query fails. PostgreSQL folds the unquoted name to lower case, so its
    ' error text contains jisseki. The Finally block restores the table even when an assertion
    ' fails, so later tests still find it.
    Using cnn As New Npgsql.NpgsqlConnection(ProgramDriver.Setting("Xmlオラクル"))
      cnn.Open()
      Dim rename = Sub(sql As String)
                     Using cmd As New Npgsql.NpgsqlCommand(sql, cnn)
                       cmd.ExecuteNonQuery()
                     End Using
                   End Sub
      rename("ALTER TABLE JISSEKI RENAME TO JISSEKI_AWAY")
      Try
        Dim run As ProgramDriver = CsvRun("2026/12/01", "2026/12/31")
        run.AnswerMessage().WaitIdle().Press(Keys.F1).Run()
        Assert.Single(run.Messages)
        Assert.Contains("jisseki", run.Messages(0))
        Assert.DoesNotContain("ＣＳＶ書出し中です。", run.FooterMessages)
        Assert.False(File.Exists(mFile))
      Finally
        rename("ALTER TABLE JISSEKI_AWAY RENAME TO JISSEKI")
      End Try
    End Using
  End Sub

End Class
