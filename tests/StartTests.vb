Imports SK5110

''' <summary>The program's start, its settings form and its end.</summary>
<Collection("program")>
Public Class StartTests

  <Fact>
  Public Sub StartWritesTheDefinitionAndOpensTheDialog()
    ' FreshInstall removes the definition file, so this start has to write it.
    ProgramDriver.FreshInstall()
    Dim d As New ProgramDriver
    Dim header() As String = Nothing, usable() As Boolean = Nothing, title As String = ""
    Dim lists As String = "", period As String = ""
    ' The values are read inside a step while the dialog is open. Clone copies the arrays so that
    ' later changes cannot alter what is asserted.
    d.WaitDialog().Do_(Sub()
                         With ProgramDriver.Dialog
                           title = .Text
                           header = CType(.CntHP.mcntHP_NAME.Clone, String())
                           usable = CType(.CntFP.mcntFPintF_FUNC.Clone, Boolean())
                           lists = .lst店舗.Visible & "," & .lst部門.Visible & "," & .lst季節.Visible & "," & .lst仕入先.Visible
                           period = .txt年月日２From.Text & "-" & .txt年月日２To.Text
                         End With
                       End Sub).Press(Keys.F1)
    d.Run()
    Assert.True(File.Exists(ProgramDriver.DefinitionFile))
    Assert.Equal("SK5110ﾙｰﾃｨﾝｸﾞ別仕入実績表", title)
    Assert.Equal({"ﾙｰﾃｨﾝｸﾞ別仕入実績表", "サンプル商事株式会社", "Ver 1.0.0.0", "店舗番号:", "1", "端末番号:", "1", "担当者:", "00042"}, header.Take(9))
    ' The usable flags are indexed 1 to 24, and only these eight footer keys are enabled.
    Assert.Equal({1, 3, 5, 6, 7, 8, 13, 17}, Enumerable.Range(1, 24).Where(Function(n) usable(n)))
    Assert.Equal("True,True,True,False", lists)
    ' The default period is the current calendar month. For example, on 2026/02/10 it would be
    ' 2026/02/01-2026/02/28.
    Dim first As New Date(Now.Year, Now.Month, 1)
    Assert.Equal(Format(first, "yyyy/MM/dd") & "-" & Format(first.AddMonths(1).AddDays(-1), "yyyy/MM/dd"), period)

    ' A definition that is present is read: another title shows.
    File.WriteAllText(ProgramDriver.DefinitionFile, File.ReadAllText(ProgramDriver.DefinitionFile, ProgramDriver.ShiftJis) _
                      .Replace("ﾙｰﾃｨﾝｸﾞ別仕入実績表    ", "ﾃｽﾄ表    "), ProgramDriver.ShiftJis)
    ' A second start on the same install reads the edited definition instead of writing a new one.
    d = New ProgramDriver
    d.WaitDialog().Do_(Sub() title = ProgramDriver.Dialog.Text).Press(Keys.F1)
    d.Run()
    Assert.Equal("SK5110ﾃｽﾄ表", title)
  End Sub

  ''' <summary>
  ''' The truncated XML makes the program show its message and end without the dialog. That is why
  ''' there is no WaitDialog step and the timeout is shorter.
  ''' </summary>
  <Fact>
  Public Sub UnreadableDefinitionShowsMessage90AndEnds()
    ProgramDriver.FreshInstall()
    File.WriteAllText(ProgramDriver.DefinitionFile, "<XmlData><Xml名称>")
    Dim d As New ProgramDriver
    d.AnswerMessage()
    d.Run(30)
    Assert.Equal({"画面定義ファイルが読み込めません。"}, d.Messages)
  End Sub

  ''' <summary>
  ''' Footer key 17 asks for a password. A wrong password and closing the form without an answer
  ''' both give the same message, and only "5110" opens the settings form.
  ''' </summary>
  <Fact>
  Public Sub SettingsFormNeedsThePassword()
    ProgramDriver.FreshInstall()
    Dim d As New ProgramDriver
    Dim stillOpen As Boolean
    ' Each call looks for the visible form again, because the password and settings forms open and
    ' close between steps.
    Dim password As Func(Of cls共通処理.FrmPassWord) = AddressOf ProgramDriver.OpenForm(Of cls共通処理.FrmPassWord)
    Dim settings As Func(Of Form) = AddressOf ProgramDriver.OpenForm(Of FrmSK5110A_設定)
    d.WaitDialog().Footer(17) _
      .Then_(Function() password() IsNot Nothing) _
      .Do_(Sub()
             password().txtPassWord.Text = "1234"
             password().btnOK.PerformClick()
           End Sub) _
      .AnswerMessage() _
      .WaitIdle() _
      .Footer(17) _
      .Then_(Function() password() IsNot Nothing) _
      .Do_(Sub() password().Close()) _
      .AnswerMessage() _
      .WaitIdle() _
      .Footer(17) _
      .Then_(Function() password() IsNot Nothing) _
      .Do_(Sub()
             password().txtPassWord.Text = "5110"
             password().btnOK.PerformClick()
           End Sub) _
      .Then_(Function() password() Is Nothing AndAlso settings() IsNot Nothing) _
      .Do_(Sub() stillOpen = settings() IsNot Nothing) _
      .Press(Keys.F1, settings) _
      .WaitIdle() _
      .Press(Keys.F1)
    d.Run()
    Assert.Equal({"パスワードが違います。処理を終了します。", "パスワードが違います。処理を終了します。"}, d.Messages)
    Assert.True(stillOpen)
  End Sub

  ''' <summary>
  ''' After the run ends with F1, the operator number is saved padded to five digits. The level and
  ''' the CSV folder keep the values set here.
  ''' </summary>
  <Fact>
  Public Sub F1SavesTheOperatorLevelAndCsvFolder()
    ProgramDriver.FreshInstall()
    ProgramDriver.SetSetting("Xml担当者", "42")
    ProgramDriver.SetSetting("Xml担当Level", "3")
    ProgramDriver.SetSetting("XmlCSV_WRITE_PATHLast", "/var/tmp")
    Dim d As New ProgramDriver
    d.WaitDialog().Press(Keys.F1)
    d.Run()
    Assert.Equal("00042", ProgramDriver.Setting("Xml担当者"))
    Assert.Equal("3", ProgramDriver.Setting("Xml担当Level"))
    Assert.Equal("/var/tmp", ProgramDriver.Setting("XmlCSV_WRITE_PATHLast"))
  End Sub

End Class
