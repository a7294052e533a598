Imports SK5110

<Collection("program")>
Public Class StartTests

  <Fact>
  Public Sub StartShowsTheDialogAndF1EndsTheProgram()
    ProgramDriver.FreshInstall()
    Dim d As New ProgramDriver
    Dim title As String = "", company As String = "", fromText As String = ""
    d.WaitDialog().Do_(Sub()
                         title = ProgramDriver.Dialog.Text
                         company = ProgramDriver.Dialog.CntHP.mcntHP_NAME(1)
                         fromText = ProgramDriver.Dialog.txt年月日２From.Text
                       End Sub).Press(Keys.F1)
    d.Run()
    Assert.Equal("SK5110ﾙｰﾃｨﾝｸﾞ別仕入実績表", title)
    Assert.Equal("サンプル商事株式会社", company)
    Assert.Equal(Format(Now, "yyyy/MM/01"), fromText)
    Assert.True(File.Exists(ProgramDriver.DefinitionFile))
  End Sub

End Class
