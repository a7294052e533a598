' Stand-in for the shared print-range dialog Frmプリント範囲 of the back-office system: it lays out
' the items, check boxes and radio buttons of the screen definition, fills the free-selection
' lists from the masters, checks what is typed, and hands function keys and focus changes to the
' program through its events.
Imports System.Globalization
Imports Npgsql

Namespace Frmプリント範囲

  '項目定義
  Public Structure udt項目Data
    Public mstrName As String
    Public mintFlag As Integer
    Public mintKey As Integer
    Public mintPosX As Integer
    Public mintPosY As Integer
    Public mintIndex As Integer
    Public mintTabStop As Integer
    Public mintHome As Integer
    Public mintOrder As Integer
    Public mintNoteFlag As Integer
    Public mstrNoteContents As String
    Public mintToTxtFlag As Integer
    Public mstrInitFrom As String
    Public mstrInitTo As String
    Public mlngInitFrom As Long
    Public mlngInitTo As Long
    Public mintNnsMaxByte As Integer
    Public mintCopyFlag As Integer
    Public mstrMemo1 As String
    Public mstrMemo2 As String
  End Structure

  Public Structure udtCommandData
    Public mstrConnand As String
  End Structure

  'チェックボックス・ラジオボタン定義
  Public Structure udtボックス項目Data
    Public mintFlag As Integer
    Public mstrGbxNm As String
    Public mintLocationX As Integer
    Public mintLocationY As Integer
    Public mintSizeWidth As Integer
    Public mintSizeHeight As Integer
    Public mblnchkNm1Flag As Boolean
    Public mintchkNm1_X As Integer
    Public mintchkNm1_Y As Integer
    Public mstrchkNm1 As String
    Public mblnchkNm2Flag As Boolean
    Public mintchkNm2_X As Integer
    Public mintchkNm2_Y As Integer
    Public mstrchkNm2 As String
    Public mblnchkNm3Flag As Boolean
    Public mintchkNm3_X As Integer
    Public mintchkNm3_Y As Integer
    Public mstrchkNm3 As String
    Public mblnchkNm4Flag As Boolean
    Public mintchkNm4_X As Integer
    Public mintchkNm4_Y As Integer
    Public mstrchkNm4 As String
    Public mblnchkNm5Flag As Boolean
    Public mintchkNm5_X As Integer
    Public mintchkNm5_Y As Integer
    Public mstrchkNm5 As String
    Public mblnchkNm6Flag As Boolean
    Public mintchkNm6_X As Integer
    Public mintchkNm6_Y As Integer
    Public mstrchkNm6 As String
    Public mblnchkNm7Flag As Boolean
    Public mintchkNm7_X As Integer
    Public mintchkNm7_Y As Integer
    Public mstrchkNm7 As String
    Public mblnchkNm8Flag As Boolean
    Public mintchkNm8_X As Integer
    Public mintchkNm8_Y As Integer
    Public mstrchkNm8 As String
  End Structure

  '自由選択の結果
  Public Structure udtTENPO_SET
    Public blnTSEL As Boolean
    Public intCd As Integer
  End Structure

  Public Structure udtBUMON_SET
    Public blnBSEL As Boolean
    Public intCd As Integer
  End Structure

  Public Structure udt選択_SET
    Public blnSEL As Boolean
    Public intCd As Integer
  End Structure

  Public Class Frm店舗選択
    Public mintTenpo_Max As Integer
    Public mudtTENPO_SET() As udtTENPO_SET = {}
  End Class

  Public Class Frm部門選択
    Public mintBumon_Max As Integer
    Public mudtBUMON_SET() As udtBUMON_SET = {}
  End Class

  Public Class Frm仕入選択
    Public mintSiire_Max As Integer
    Public mudtSiire_SET() As udt選択_SET = {}
  End Class

  Public Class Frmメーカー選択
    Public mintmaker_Max As Integer
    Public mudtmaker_SET() As udt選択_SET = {}
  End Class

  Public Class Frm季節選択
    Public mintKisetu_Max As Integer
    Public mudtKISETU_SET() As udt選択_SET = {}
  End Class

  Public Class Frmプリント範囲
    Inherits Form

    Public Event Frmプリント範囲_ShownGo()
    Public Event Frmプリント範囲_Disp_New_Go()
    Public Event Frmプリント範囲_Out(ByVal e As Integer)
    Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
    Public Event Frmプリント範囲_Lost(ByVal e As Integer)
    Public Event Frmプリント範囲_Got(ByVal e As Integer)
    Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
    Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

    ' 項目 1〜23 の名前（txt<名前>From / txt<名前>To）
    Public Shared ReadOnly mstr項目名() As String = {"", "店舗", "年月", "日付", "大分類", "分類", "部門", "仕入先", "メーカー", _
      "商品", "得意先", "担当者", "クラス", "委託", "レポート", "レジ", "品番", "カラー", "サイズ", "季節", "年月日", "年月日２", "年月日３", "年月日４"}
    ' 自由選択の項目と、そのリストの Got 番号
    Private Shared ReadOnly mint自由選択項目() As Integer = {1, 6, 7, 8, 19}
    Private Shared ReadOnly mint自由選択Got() As Integer = {42, 102, 103, 104, 105}

    Public mcnnMate As NpgsqlConnection
    Public gobjCommDB As clsCommDB.clsCommDB
    Public mstr画面定義_File As String = ""
    Public gudt項目Data(23) As udt項目Data
    Public gudtCommandData(5) As udtCommandData
    Public gudtチェックボックス項目Data(2) As udtボックス項目Data
    Public gudtラジオボックス項目Data(3) As udtボックス項目Data

    Public CntHP As New cntHaedPanel86.cntHeadPanel86
    Public WithEvents CntFP As New cntFkeyPanel86.cntFkeyPanel86
    Public Fkey(24) As Boolean
    Public mblnChk_Cancel As Boolean
    Public mblnERR_On As Boolean
    Public glngIni担当者 As Long

    Public txt店舗From, txt店舗To, txt年月From, txt年月To, txt日付From, txt日付To, txt大分類From, txt大分類To, _
      txt分類From, txt分類To, txt部門From, txt部門To, txt仕入先From, txt仕入先To, txtメーカーFrom, txtメーカーTo, _
      txt商品From, txt商品To, txt得意先From, txt得意先To, txt担当者From, txt担当者To, txtクラスFrom, txtクラスTo, _
      txt委託From, txt委託To, txtレポートFrom, txtレポートTo, txtレジFrom, txtレジTo, txt品番From, txt品番To, _
      txtカラーFrom, txtカラーTo, txtサイズFrom, txtサイズTo, txt季節From, txt季節To, txt年月日From, txt年月日To, _
      txt年月日２From, txt年月日２To, txt年月日３From, txt年月日３To, txt年月日４From, txt年月日４To As NnsTextBox.NnsTextBox
    Public rbn1_1, rbn1_2, rbn1_3, rbn1_4, rbn1_5, rbn1_6, rbn1_7, rbn1_8, rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6, rbn2_7, rbn2_8, _
      rbn3_1, rbn3_2, rbn3_3, rbn3_4, rbn3_5, rbn3_6, rbn3_7, rbn3_8 As RadioButton
    Public chk1_1, chk1_2, chk1_3, chk1_4, chk1_5, chk1_6, chk1_7, chk1_8, chk2_1, chk2_2, chk2_3, chk2_4, chk2_5, chk2_6, chk2_7, chk2_8 As CheckBox
    Public lst店舗, lst部門, lst仕入先, lstメーカー, lst季節 As CheckedListBox
    Public lbl部門NmFrom As New Label

    Public gFrm店舗選択 As New Frm店舗選択
    Public gFrm部門選択 As New Frm部門選択
    Public gFrm仕入選択 As New Frm仕入選択
    Public gFrmメーカー選択 As New Frmメーカー選択
    Public gFrm季節選択 As New Frm季節選択

    Private ReadOnly mtxtFrom(23), mtxtTo(23) As NnsTextBox.NnsTextBox
    Private ReadOnly mlbl項目(23) As Label
    Private ReadOnly mgbxBox(5) As GroupBox          ' 1〜2 チェック、3〜5 ラジオ
    Private ReadOnly mlstErr As New HashSet(Of Control)

    Public Sub New()
      Text = "Frmプリント範囲"
      KeyPreview = True
      StartPosition = FormStartPosition.CenterScreen
      FormBorderStyle = FormBorderStyle.FixedSingle
      MaximizeBox = False
      ClientSize = New Size(800, 600)
      CntHP.SetBounds(0, 0, 800, 80)
      CntFP.SetBounds(0, 500, 796, 99)
      CntHP.TabStop = False
      CntFP.TabStop = False
      Controls.Add(CntHP)
      Controls.Add(CntFP)
      Dim typMe As Type = GetType(Frmプリント範囲)
      For i As Integer = 1 To 23
        mlbl項目(i) = New Label With {.AutoSize = True, .Visible = False}
        mtxtFrom(i) = New NnsTextBox.NnsTextBox With {.Visible = False, .Tag = i}
        mtxtTo(i) = New NnsTextBox.NnsTextBox With {.Visible = False, .Tag = 50 + i}
        typMe.GetField("txt" & mstr項目名(i) & "From").SetValue(Me, mtxtFrom(i))
        typMe.GetField("txt" & mstr項目名(i) & "To").SetValue(Me, mtxtTo(i))
        For Each txt As TextBox In {mtxtFrom(i), mtxtTo(i)}
          AddHandler txt.Enter, AddressOf subCtl_Enter
          AddHandler txt.Leave, AddressOf subTxt_Leave
          AddHandler txt.TextChanged, AddressOf subTxt_TextChanged
          AddHandler txt.KeyPress, AddressOf subTxt_KeyPress
        Next
        Controls.AddRange(New Control() {mlbl項目(i), mtxtFrom(i), mtxtTo(i)})
      Next
      For k As Integer = 0 To mint自由選択項目.Length - 1
        Dim lst As New CheckedListBox With {.Visible = False, .Tag = mint自由選択Got(k), .CheckOnClick = True, .IntegralHeight = False}
        typMe.GetField("lst" & mstr項目名(mint自由選択項目(k))).SetValue(Me, lst)
        AddHandler lst.Enter, AddressOf subCtl_Enter
        AddHandler lst.ItemCheck, AddressOf subLst_ItemCheck
        Controls.Add(lst)
      Next
      lbl部門NmFrom.AutoSize = True
      Controls.Add(lbl部門NmFrom)
      For intG As Integer = 1 To 5
        mgbxBox(intG) = New GroupBox With {.Visible = False}
        For k As Integer = 1 To 8
          If intG <= 2 Then
            Dim chk As New CheckBox With {.Tag = intG * 10 + k, .AutoSize = True, .Visible = False}
            typMe.GetField("chk" & intG & "_" & k).SetValue(Me, chk)
            AddHandler chk.CheckedChanged, AddressOf subBox_CheckedChanged
            mgbxBox(intG).Controls.Add(chk)
          Else
            Dim rbn As New RadioButton With {.Tag = intG * 10 + k, .AutoSize = True, .Visible = False}
            typMe.GetField("rbn" & (intG - 2) & "_" & k).SetValue(Me, rbn)
            AddHandler rbn.CheckedChanged, AddressOf subBox_CheckedChanged
            mgbxBox(intG).Controls.Add(rbn)
          End If
        Next
        Controls.Add(mgbxBox(intG))
      Next
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
      If gobjCommDB IsNot Nothing Then glngIni担当者 = CLng(Val(gobjCommDB.Xml初期設定.Xml担当者))
      For i As Integer = 1 To 23
        sub項目配置(i)
      Next
      For intG As Integer = 1 To 5
        If intG <= 2 Then
          subボックス配置(intG, gudtチェックボックス項目Data(intG))
        Else
          subボックス配置(intG, gudtラジオボックス項目Data(intG - 2))
        End If
      Next
      MyBase.OnLoad(e)
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
      MyBase.OnShown(e)
      RaiseEvent Frmプリント範囲_ShownGo()
      RaiseEvent Frmプリント範囲_Disp_New_Go()
    End Sub

    '項目の配置（0:非表示 1:範囲入力 10,11:自由選択リスト）
    Private Sub sub項目配置(ByVal i As Integer)
      Dim udt As udt項目Data = gudt項目Data(i)
      Dim lst As CheckedListBox = fnc自由選択リスト(i)
      Dim blnList As Boolean = lst IsNot Nothing AndAlso (udt.mintFlag = 10 OrElse udt.mintFlag = 11)
      Dim blnText As Boolean = udt.mintFlag = 1
      mlbl項目(i).Visible = blnList OrElse blnText
      mlbl項目(i).Text = Trim(udt.mstrName)
      mlbl項目(i).Location = New Point(Math.Max(0, udt.mintPosX - 200), udt.mintPosY + 3)
      If lst IsNot Nothing Then
        lst.Visible = blnList
        lst.SetBounds(udt.mintPosX, udt.mintPosY, 300, 46)
        lst.TabIndex = udt.mintIndex * 2
      End If
      Dim blnDate As Boolean = udt.mintNoteFlag = 2
      Dim intWidth As Integer = Math.Max(40, If(blnDate, 10, udt.mintNnsMaxByte) * 9 + 10)
      mtxtFrom(i).Visible = blnText
      mtxtTo(i).Visible = blnText AndAlso udt.mintToTxtFlag = 1
      For Each txt As NnsTextBox.NnsTextBox In {mtxtFrom(i), mtxtTo(i)}
        txt.MaxLength = If(blnDate, 10, Math.Max(1, udt.mintNnsMaxByte))
        txt.Width = intWidth
        txt.TabIndex = udt.mintIndex * 2 + If(txt Is mtxtTo(i), 1, 0)
      Next
      mtxtFrom(i).Location = New Point(udt.mintPosX, udt.mintPosY)
      mtxtTo(i).Location = New Point(udt.mintPosX + intWidth + 20, udt.mintPosY)
      If i = 16 Then
        mtxtFrom(i).Text = udt.mstrInitFrom
        mtxtTo(i).Text = udt.mstrInitTo
      ElseIf blnDate Then
        mtxtFrom(i).Text = Format(udt.mlngInitFrom, "0000/00/00")
        mtxtTo(i).Text = Format(udt.mlngInitTo, "0000/00/00")
      Else
        mtxtFrom(i).Text = CStr(udt.mlngInitFrom)
        mtxtTo(i).Text = CStr(udt.mlngInitTo)
      End If
      If i = 6 Then lbl部門NmFrom.Location = New Point(mtxtTo(i).Right + 20, udt.mintPosY + 3)
    End Sub

    'チェックボックス・ラジオボタンの配置
    Private Sub subボックス配置(ByVal intG As Integer, ByVal udt As udtボックス項目Data)
      Dim typBox As Type = GetType(udtボックス項目Data)
      mgbxBox(intG).Visible = udt.mintFlag = 1
      mgbxBox(intG).Text = udt.mstrGbxNm
      mgbxBox(intG).SetBounds(udt.mintLocationX, udt.mintLocationY, udt.mintSizeWidth, udt.mintSizeHeight)
      For k As Integer = 1 To 8
        Dim btn As Control = mgbxBox(intG).Controls(k - 1)
        btn.Visible = CBool(typBox.GetField("mblnchkNm" & k & "Flag").GetValue(udt))
        btn.Text = CStr(typBox.GetField("mstrchkNm" & k).GetValue(udt))
        btn.Location = New Point(CInt(typBox.GetField("mintchkNm" & k & "_X").GetValue(udt)), CInt(typBox.GetField("mintchkNm" & k & "_Y").GetValue(udt)))
      Next
    End Sub

    Private Function fnc自由選択リスト(ByVal i As Integer) As CheckedListBox
      If Array.IndexOf(mint自由選択項目, i) < 0 Then Return Nothing
      Return CType(GetType(Frmプリント範囲).GetField("lst" & mstr項目名(i)).GetValue(Me), CheckedListBox)
    End Function

    'ファンクションキー設定の反映
    Public Sub subFkey_Function()
      For i As Integer = 1 To 24
        CntFP.mcntFPintF_FUNC(i) = Fkey(i)
      Next
      CntFP.cntsubFP_Disp(1)
    End Sub

    ' F1〜F12 = 1〜12、Shift+F1〜F12 = 13〜24
    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
      If e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 Then
        CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
        e.Handled = True
      End If
      MyBase.OnKeyDown(e)
    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
      If Fkey(e) Then RaiseEvent Frmプリント範囲_Out(e)
    End Sub

    ' Shift+Tab = 1、Tab = 2、Enter = 3（Enter は Tab と同じく次へ）
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
      Dim intLost As Integer = 0
      Select Case keyData
        Case Keys.Tab Or Keys.Shift : intLost = 1
        Case Keys.Tab : intLost = 2
        Case Keys.Enter : intLost = 3
      End Select
      If intLost > 0 AndAlso (TypeOf ActiveControl Is NnsTextBox.NnsTextBox OrElse TypeOf ActiveControl Is CheckedListBox) Then
        RaiseEvent Frmプリント範囲_Lost(intLost)
        If intLost = 3 Then
          SelectNextControl(ActiveControl, True, True, True, True)
          Return True
        End If
      End If
      Return MyBase.ProcessDialogKey(keyData)
    End Function

    Private Function fnc項目番号(ByVal ctl As Control) As Integer
      Dim intCd As Integer = CInt(ctl.Tag)
      If TypeOf ctl Is CheckedListBox Then Return mint自由選択項目(Array.IndexOf(mint自由選択Got, intCd))
      Return If(intCd > 50, intCd - 50, intCd)
    End Function

    ' Got：From = i、To = 50 + i、リスト = 42/102/103/104/105
    Private Sub subCtl_Enter(ByVal sender As Object, ByVal e As EventArgs)
      Dim ctl As Control = CType(sender, Control)
      CntFP.mcntFPstrMsg = Trim(gudt項目Data(fnc項目番号(ctl)).mstrMemo1)
      CntFP.cntsubFP_Disp(5)
      RaiseEvent Frmプリント範囲_Got(CInt(ctl.Tag))
    End Sub

    Private Sub subTxt_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
      RaiseEvent Frmプリント範囲_Txtchg(CInt(CType(sender, Control).Tag))
    End Sub

    Private Sub subTxt_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
      RaiseEvent Frmプリント範囲_TxtIn(CInt(CType(sender, Control).Tag))
    End Sub

    '入力チェック
    Private Sub subTxt_Leave(ByVal sender As Object, ByVal e As EventArgs)
      Dim txt As NnsTextBox.NnsTextBox = CType(sender, NnsTextBox.NnsTextBox)
      Dim i As Integer = fnc項目番号(txt)
      If fnc入力チェック(gudt項目Data(i), i, txt.Text) Then
        mlstErr.Remove(txt)
        txt.BackColor = SystemColors.Window
        If txt Is txt部門From Then lbl部門NmFrom.Text = fnc部門名称(CInt(txt.Text))
      Else
        mlstErr.Add(txt)
        txt.BackColor = Color.LightPink
        CntFP.mcntFPstrMsg = Trim(gudt項目Data(i).mstrMemo1)
        CntFP.cntsubFP_Disp(5)
      End If
      mblnERR_On = mlstErr.Count > 0
    End Sub

    ''' <summary>数値項目：範囲内の整数　日付項目：yyyy/mm/dd か 0000/00/00・9999/99/99　品番：任意</summary>
    Public Shared Function fnc入力チェック(ByVal udt As udt項目Data, ByVal intItem As Integer, ByVal strText As String) As Boolean
      If intItem = 16 Then Return True
      If strText.Trim = "" Then Return False
      If udt.mintNoteFlag = 2 Then
        Dim dtm As Date
        Return strText = "0000/00/00" OrElse strText = "9999/99/99" OrElse _
          Date.TryParseExact(strText, "yyyy/MM/dd", CultureInfo.InvariantCulture, DateTimeStyles.None, dtm)
      End If
      Dim lng As Long
      Return Long.TryParse(strText.Trim, NumberStyles.None, CultureInfo.InvariantCulture, lng) AndAlso _
        lng >= udt.mlngInitFrom AndAlso lng <= udt.mlngInitTo
    End Function

    Private Function fnc会社() As Integer
      Return CInt(Val(gobjCommDB.Xml初期設定.Xml会社))
    End Function

    Private Function fnc部門名称(ByVal intBUMON As Integer) As String
      Dim objBumon As New cls共通処理.cls部門 With {.mcnnMate = mcnnMate}
      objBumon.mudtBUMON(0).mintKAISYA = fnc会社()
      objBumon.mudtBUMON(0).mintBUMON = intBUMON
      Return If(objBumon.fnc部門_get(), Trim(objBumon.mudtBUMON(0).mstrNM), "")
    End Function

    'マスターからリストを作る（コード順、未選択）
    Private Function fnc自由選択(ByVal lst As CheckedListBox, ByVal strTable As String) As List(Of Integer)
      Dim lstCd As New List(Of Integer)
      lst.Items.Clear()
      Using cmd As New NpgsqlCommand("SELECT " & strTable & ", NM FROM " & strTable & " WHERE KAISYA = @k ORDER BY " & strTable, mcnnMate)
        cmd.Parameters.AddWithValue("k", fnc会社())
        Using rdr As NpgsqlDataReader = cmd.ExecuteReader()
          While rdr.Read()
            lstCd.Add(rdr.GetInt32(0))
            lst.Items.Add(rdr.GetInt32(0) & " " & rdr.GetString(1).Trim)
          End While
        End Using
      End Using
      Return lstCd
    End Function

    Public Sub Sub店舗自由選択()
      Dim lstCd As List(Of Integer) = fnc自由選択(lst店舗, "TENPO")
      gFrm店舗選択.mintTenpo_Max = lstCd.Count
      gFrm店舗選択.mudtTENPO_SET = lstCd.ConvertAll(Function(intCd) New udtTENPO_SET With {.intCd = intCd}).ToArray
    End Sub

    Public Sub Sub部門自由選択()
      Dim lstCd As List(Of Integer) = fnc自由選択(lst部門, "BUMON")
      gFrm部門選択.mintBumon_Max = lstCd.Count
      gFrm部門選択.mudtBUMON_SET = lstCd.ConvertAll(Function(intCd) New udtBUMON_SET With {.intCd = intCd}).ToArray
    End Sub

    Public Sub Sub季節自由選択()
      Dim lstCd As List(Of Integer) = fnc自由選択(lst季節, "KISETU")
      gFrm季節選択.mintKisetu_Max = lstCd.Count
      gFrm季節選択.mudtKISETU_SET = lstCd.ConvertAll(Function(intCd) New udt選択_SET With {.intCd = intCd}).ToArray
    End Sub

    Private Sub subLst_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs)
      Dim blnSel As Boolean = e.NewValue = CheckState.Checked
      Select Case CInt(CType(sender, Control).Tag)
        Case 42 : gFrm店舗選択.mudtTENPO_SET(e.Index).blnTSEL = blnSel
        Case 102 : gFrm部門選択.mudtBUMON_SET(e.Index).blnBSEL = blnSel
        Case 105 : gFrm季節選択.mudtKISETU_SET(e.Index).blnSEL = blnSel
      End Select
    End Sub

    Private Sub subBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
      Dim intTag As Integer = CInt(CType(sender, Control).Tag)
      Dim k As Integer = intTag Mod 10
      If TypeOf sender Is RadioButton AndAlso Not CType(sender, RadioButton).Checked Then Exit Sub
      Select Case intTag \ 10
        Case 1 : RaiseEvent Frmプリント範囲_Chk1Chg(k)
        Case 2 : RaiseEvent Frmプリント範囲_Chk2chg(k)
        Case 3 : RaiseEvent Frmプリント範囲_Rbn1Chg(k)
        Case 4 : RaiseEvent Frmプリント範囲_Rbn2Chg(k)
        Case 5 : RaiseEvent Frmプリント範囲_Rbn3Chg(k)
      End Select
    End Sub

  End Class

End Namespace
