Imports SK5110

''' <summary>Free selection, input checks, F3 and the dialog's events.</summary>
<Collection("program")>
Public Class InputTests

  ''' <summary>
  ''' The program's range dialog, through which the tests read and set its controls.
  ''' </summary>
  Private Shared ReadOnly Property D() As Frmプリント範囲.Frmプリント範囲
    Get
      Return ProgramDriver.Dialog
    End Get
  End Property

  <Fact>
  Public Sub FreeSelectionListsFillOnceFromTheMasters()
    ProgramDriver.FreshInstall()
    Dim run As New ProgramDriver
    Dim stores, items, seasons As String, focusAfterSeasons As Boolean
    Dim ticked As New List(Of String)
    ' Focusing a list fills it from the masters. Ticks are set between the first and second focus
    ' on the store and department lists, so the checked counts of 1 show those lists kept their
    ' ticks. Department index 0 is ticked and then unticked, leaving only index 6 (101).
    run.WaitDialog().Focus(Function() D.lst店舗).Focus(Function() D.lst部門) _
      .Do_(Sub()
             D.lst店舗.SetItemChecked(1, True)
             D.lst部門.SetItemChecked(0, True)
             D.lst部門.SetItemChecked(6, True)
             D.lst部門.SetItemChecked(0, False)
           End Sub) _
      .Focus(Function() D.lst季節).Do_(Sub() focusAfterSeasons = D.ActiveControl Is D.txt年月日２From) _
      .Do_(Sub() D.lst季節.SetItemChecked(1, True)) _
      .Focus(Function() D.lst店舗).Focus(Function() D.lst部門) _
      .Do_(Sub()
             stores = String.Join("|", D.lst店舗.Items.Cast(Of String)) & "|" & D.lst店舗.CheckedIndices.Count
             items = String.Join("|", D.lst部門.Items.Cast(Of String)) & "|" & D.lst部門.CheckedIndices.Count
             seasons = String.Join("|", D.lst季節.Items.Cast(Of String))
             ticked.Add(D.gFrm店舗選択.mintTenpo_Max & ":" & String.Join(",", D.gFrm店舗選択.mudtTENPO_SET.Select(Function(s) s.intCd & "=" & s.blnTSEL)))
             ticked.Add(D.gFrm部門選択.mintBumon_Max & ":" & String.Join(",", D.gFrm部門選択.mudtBUMON_SET.Select(Function(s) s.intCd & "=" & s.blnBSEL)))
             ticked.Add(D.gFrm季節選択.mintKisetu_Max & ":" & String.Join(",", D.gFrm季節選択.mudtKISETU_SET.Select(Function(s) s.intCd & "=" & s.blnSEL)))
           End Sub).Press(Keys.F1)
    run.Run()
    Assert.Equal("1 本店|2 渋谷店|3 新宿店|1", stores)
    Assert.Equal("10 シャツ|11 パンツ|20 ブラウス|21 スカート|99 バッグ|100 小物|101 その他雑貨|1", items)
    Assert.Equal("1 春夏|2 秋冬", seasons)
    ' Focusing the season list is expected to move focus straight on to txt年月日２From; ticking an
    ' item in code still works.
    Assert.True(focusAfterSeasons)
    ' Each selection form's array mirrors its list: 3 stores with 2 ticked, 7 departments with 101
    ' ticked, and 2 seasons with 2 ticked.
    Assert.Equal({"3:1=False,2=True,3=False", "7:10=False,11=False,20=False,21=False,99=False,100=False,101=True", "2:1=False,2=True"}, ticked)
  End Sub

  <Fact>
  Public Sub WrongInputIsMarkedAndStopsTheFunctionKeys()
    ProgramDriver.FreshInstall()
    Dim run As New ProgramDriver
    Dim marked As String = "", csvFormOpened As Boolean
    ' 2026/02/30 is not a date, so leaving the field turns it pink and sets mblnERR_On. F8 and F5
    ' are then expected to open no Frm集計明細 and fetch no data. Entering a valid date and pressing
    ' Enter clears the mark.
    run.WaitDialog().Focus(Function() D.txt年月日２From).Do_(Sub() D.txt年月日２From.Text = "2026/02/30").Press(Keys.Tab) _
      .Do_(Sub() marked = D.mblnERR_On & "," & (D.txt年月日２From.BackColor = Color.LightPink) & "," & D.CntFP.mcntFPstrMsg) _
      .Press(Keys.F8).Press(Keys.F5) _
      .Do_(Sub() csvFormOpened = ProgramDriver.OpenForm(Of Frm集計明細.Frm集計明細)() IsNot Nothing) _
      .Focus(Function() D.txt年月日２From).Do_(Sub() D.txt年月日２From.Text = "2026/12/01").Press(Keys.Enter) _
      .Do_(Sub() marked &= "|" & D.mblnERR_On & "," & (D.txt年月日２From.BackColor = Color.LightPink)) _
      .Press(Keys.F1)
    run.Run()
    Assert.Equal("True,True,売上対象期間を設定してください。|False,False", marked)
    Assert.Contains("入力項目にエラーがあります。", run.FooterMessages)
    Assert.False(csvFormOpened)
    Assert.DoesNotContain("データ取得中です。", run.FooterMessages)
  End Sub

  <Fact>
  Public Sub F3ClearsTheDepartmentNameAndGoesToTheStore()
    ' Turns on both the store and department ranges. Typing 20 shows the department name; F3 in
    ' the date field clears it and moves focus to the store input.
    ProgramDriver.Definition("Xml店舗", 2, "0001", "Xml部門", 2, "0001")
    Dim run As New ProgramDriver
    Dim shown As String = "", cleared As String = ""
    run.WaitDialog().Focus(Function() D.txt部門From).Do_(Sub() D.txt部門From.Text = "20").Press(Keys.Tab) _
      .Do_(Sub() shown = D.lbl部門NmFrom.Text).Focus(Function() D.txt年月日２From).Press(Keys.F3) _
      .Do_(Sub() cleared = D.lbl部門NmFrom.Text & "|" & (D.ActiveControl Is D.txt店舗From)) _
      .Press(Keys.F1)
    run.Run()
    Assert.Equal("ブラウス", shown)
    Assert.Equal("|True", cleared)
  End Sub

  <Fact>
  Public Sub DefinitionTurnsOnItemsBoxesAndButtonsWhoseEventsReachTheProgram()
    ProgramDriver.Definition("Xml大分類", 2, "0001", "Xml大分類", 6, "0005", "Xml品番", 6, "0006", "Xml仕入先", 2, "0010", "Xmlメーカー", 2, "0010", "Xml品番", 2, "0001",
                             "Xmlチェック1", 1, "1", "Xmlラジオ2", 1, "1")
    Dim run As New ProgramDriver
    Dim events As New List(Of String)
    Dim layout As String = ""
    run.WaitDialog().Do_(Sub()
                           AddHandler D.Frmプリント範囲_Got, Sub(e) events.Add("Got" & e)
                           AddHandler D.Frmプリント範囲_Lost, Sub(e) events.Add("Lost" & e)
                           AddHandler D.Frmプリント範囲_Txtchg, Sub(e) events.Add("Chg" & e)
                           AddHandler D.Frmプリント範囲_TxtIn, Sub(e) events.Add("In" & e)
                           AddHandler D.Frmプリント範囲_Chk1Chg, Sub(e) events.Add("Chk1_" & e)
                           AddHandler D.Frmプリント範囲_Rbn2Chg, Sub(e) events.Add("Rbn2_" & e)
                           AddHandler D.Frmプリント範囲_Out, Sub(e) events.Add("Out" & e)
                           ' Records where the first range box sits and its limits (MaxLength 4,
                           ' from 0, to 9999). It also records the 11-character HINBAN From value,
                           ' the To value of fifteen z characters, and which checkboxes, radio
                           ' buttons and groups are shown.
                           layout = String.Join("|", D.txt大分類From.Location.ToString, D.txt大分類To.Visible, D.txt大分類From.MaxLength, D.txt大分類From.Text,
                                                D.txt大分類To.Text, D.txt品番From.Text.Length, D.txt品番To.Text, D.lst仕入先.Visible, D.chk1_1.Parent.Text,
                                                D.chk1_1.Text, D.chk1_2.Visible, D.chk1_3.Visible, D.rbn2_6.Text, D.rbn2_7.Visible, D.rbn1_1.Parent.Visible)
                         End Sub) _
      .Focus(Function() D.txt大分類From).Type("7").Do_(Sub() D.mblnChk_Cancel = True).Press(Keys.Tab) _
      .Do_(Sub() events.Add("Cancel" & D.mblnChk_Cancel)) _
      .Focus(Function() D.txt品番To).Focus(Function() D.lst仕入先).Focus(Function() D.lstメーカー) _
      .Do_(Sub() D.chk1_2.Checked = True).Do_(Sub() D.rbn2_3.Checked = True).Footer(13) _
      .Do_(Sub() events.Add(D.CntFP.mcntFPstrMsg)).Press(Keys.F1)
    run.Run()
    Assert.Equal("{X=220,Y=215}|True|4|0|9999|11|zzzzzzzzzzzzzzz|True|プリント店舗|個別店舗|True|False|期間指定|False|False", layout)
    ' Each handler records its event with the number it receives. mblnChk_Cancel, set to True
    ' before the Tab, is expected to read False after it. Chg4 passes the filter only if recorded
    ' exactly once, and the expected list contains it, so item 4 must raise a single text change.
    ' The empty entry is the message line after Footer(13).
    Assert.Equal({"Got4", "In4", "Chg4", "Lost2", "Got54", "Cancel" & False, "Got66", "Got103", "Got104", "Chk1_2", "Rbn2_3", "Out13", "", "Out1"},
                 events.Where(Function(e) e <> "Chg4" OrElse events.IndexOf(e) = events.LastIndexOf(e)))
  End Sub

  <Theory>
  <InlineData(4, 0, "9999", True)>
  <InlineData(4, 0, "10000", False)>
  <InlineData(4, 0, "1.5", False)>
  <InlineData(4, 0, "  ", False)>
  <InlineData(21, 2, "2026/12/31", True)>
  <InlineData(21, 2, "0000/00/00", True)>
  <InlineData(21, 2, "2026/13/01", False)>
  <InlineData(16, 0, "", True)>
  Public Sub InputCheckRules(ByVal item As Integer, ByVal noteFlag As Integer, ByVal text As String, ByVal ok As Boolean)
    ' fnc入力チェック is called on the type, so no dialog is needed. With the range 0 to 9999, item 4
    ' takes 9999 but not 10000, a decimal or blanks. With note flag 2, item 21 takes real dates
    ' and 0000/00/00 but not month 13.
    Dim udt As New Frmプリント範囲.udt項目Data With {.mintNoteFlag = noteFlag, .mlngInitFrom = 0, .mlngInitTo = 9999}
    Assert.Equal(ok, Frmプリント範囲.Frmプリント範囲.fnc入力チェック(udt, item, text))
  End Sub

End Class
