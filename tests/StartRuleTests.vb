Imports System.Reflection
Imports SK5110

''' <summary>The rules the start rests on: the closing-day month, the share, the definition reading.</summary>
<Collection("program")>
Public Class StartRuleTests

  ''' <summary>
  ''' Each row gives a closing day, a date, and the first and last day of the closing month that
  ''' holds that date. For example, with closing day 20, 2026/12/16 falls in 11/21–12/20, and
  ''' 2026/12/21 falls in a month that runs into 2027. With closing day 31 in February, the month
  ''' ends on the 28th.
  ''' </summary>
  <Theory>
  <InlineData(0, 20261216, 20261201, 20261231)>
  <InlineData(31, 20260215, 20260201, 20260228)>
  <InlineData(20, 20261216, 20261121, 20261220)>
  <InlineData(20, 20261221, 20261221, 20270120)>
  Public Sub ClosingDayMonthHoldsTheDate(ByVal sime As Integer, ByVal day As Integer, ByVal first As Integer, ByVal last As Integer)
    ' Start and end are set to the same day, so the month found depends on that one date only.
    ' Both calls must return True.
    Dim dates As New cls共通処理.cls日付管理 With {.mint締日 = sime, .mintStartDate = day, .mintEndDate = day}
    Assert.True(dates.Fnc日付範囲取得())
    Assert.True(dates.Fnc年月範囲取得())
    Assert.Equal({first, last}, {dates.mintStart月日付, dates.mintEnd月日付})
  End Sub

  <Fact>
  Public Sub DateRangeMustBeRealAndInOrder()
    ' A day of 32 is rejected, and so is a start that comes after the end.
    Assert.False(New cls共通処理.cls日付管理 With {.mintStartDate = 20261232, .mintEndDate = 20261231}.Fnc日付範囲取得())
    Assert.False(New cls共通処理.cls日付管理 With {.mintStartDate = 20261202, .mintEndDate = 20261201}.Fnc日付範囲取得())
  End Sub

  ''' <summary>
  ''' Reflection reaches the form's private instance methods. An exception they throw comes back
  ''' wrapped in TargetInvocationException.
  ''' </summary>
  Private Shared Function Invoke(ByVal form As mFrmSK5110, ByVal name As String, ByVal ParamArray args() As Object) As Object
    Return GetType(mFrmSK5110).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, args)
  End Function

  <Fact>
  Public Sub ShareIsOfTheTotalRowColumnAndBlankWhenNotPositive()
    ' The DBNRI, BUNRI and UKEI columns that the row below uses come from subTotalDataTable_Set,
    ' run on a new table.
    ModSK5110A_Main.gdtbTotal = New DataTable
    Using form As New mFrmSK5110
      Invoke(form, "subTotalDataTable_Set")
    End Using
    Dim row As DataRow = ModSK5110A_Main.gdtbTotal.NewRow
    row("DBNRI") = 1 : row("BUNRI") = 99999 : row("UKEI0") = 1000D : row("UKEI2") = 400D
    ModSK5110A_Main.gdtbTotal.Rows.Add(row)
    ' The first argument picks the column: 250 of UKEI0 1000 gives 25.0%, and 200 of UKEI2 400
    ' gives 50.0%. The result is blank for column 2, which is left unset, for a zero value, and
    ' for DBNRI 2, which has no row.
    Assert.Equal("25.0%", ModSK5110A_Main.FncBUNRI_Ritu(1, 1, 99999, 250D))
    Assert.Equal("50.0%", ModSK5110A_Main.FncBUNRI_Ritu(3, 1, 99999, 200D))
    Assert.Equal("", ModSK5110A_Main.FncBUNRI_Ritu(2, 1, 99999, 200D))
    Assert.Equal("", ModSK5110A_Main.FncBUNRI_Ritu(1, 1, 99999, 0D))
    Assert.Equal("", ModSK5110A_Main.FncBUNRI_Ritu(1, 2, 99999, 250D))
  End Sub

  <Fact>
  Public Sub DefinitionStringsAreReadByPosition()
    Using form As New mFrmSK5110
      Invoke(form, "sub各項目定義変換処理", Split("Dummy,品番*:,0001,021,0220,0436,0000,0000,0030,00001,0000,品番,000000001,    ,zzz   ,0000000015,00000001,品番を設定,,", ","), 16)
      Invoke(form, "sub各項目定義変換処理", Split("Dummy,店舗*:,0000,003,0220,0110,0001,0001,0003,00001,0000,店舗,000000001,0000000000005,0000000099999,0000000005,00000001,店舗を設定,,", ","), 1)
      With ModSK5110A_Main.gudt項目Data(16)
        ' The text bounds keep four spaces as given, but "zzz   " loses its trailing spaces.
        Assert.Equal({"    ", "zzz", "1"}, {.mstrInitFrom, .mstrInitTo, CStr(.mintToTxtFlag)})
      End With
      With ModSK5110A_Main.gudt項目Data(1)
        ' The numeric bounds are parsed from zero-padded fields, such as 0000000000005 to 5.
        Assert.Equal({5L, 99999L, 0L}, {.mlngInitFrom, .mlngInitTo, CLng(.mintToTxtFlag)})
      End With

      ' The check-box string must have 39 parts. Leading zeros are dropped, as in "024" to 24, and
      ' the name " 個別店舗 " is trimmed while "枠 " is not.
      Dim parts() As String = Split("Dummy,1,枠 ,220,430,590,062,1,152,024, 個別店舗 ,0,388,024,店舗合計,0,0,0,a,0,0,0,b,0,0,0,c,0,0,0,d,0,0,0,e,0,0,0,f", ",")
      Assert.Equal(39, parts.Length)
      Invoke(form, "subチェックボックス定義変換処理", parts, 1)
      With ModSK5110A_Main.gudtチェックボックス項目Data(1)
        Assert.Equal({"1", "枠 ", "True", "152", "24", "個別店舗", "False"}, {CStr(.mintFlag), .mstrGbxNm, CStr(.mblnchkNm1Flag), CStr(.mintchkNm1_X), CStr(.mintchkNm1_Y), .mstrchkNm1, CStr(.mblnchkNm2Flag)})
      End With
      ' The radio-box converter reads past 38 parts, so it fails with an index error here.
      Dim ex As TargetInvocationException = Assert.Throws(Of TargetInvocationException)(Sub() Invoke(form, "subラジオボックス定義変換処理", parts.Take(38).ToArray, 1))
      Assert.IsType(Of IndexOutOfRangeException)(ex.InnerException)
    End Using
  End Sub

End Class
