''' <summary>
''' Sets up a settings screen. When first shown it fills the header, enables F1 (end), F3 (cancel)
''' and F12 (run) on the function panel, then asks for a password. Keys F1 to F12 go to the panel as
''' numbers 1 to 12. The panel's cntFkey_Down event routes them back here, where F1 closes the form.
''' </summary>
Public Class FrmSK5110A_設定


  Private Fkey(24) As Boolean

  Const F終了 As Integer = 1
  Const F中止 As Integer = 3
  Const F実行 As Integer = 12

  'フォーム表示処理
  Private Sub FrmSK5110_設定_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

    '見出し初期化
    CntHP.mcntHP_Init()

    'ファンクション初期化
    '(Form_Load　自分で使用する情報)
    CntFP.mcntFP_Init()

    '見出し設定
    CntHP.mcntHP_NAME(0) = "ﾙｰﾃｨﾝｸﾞ別売上構成比　設定"
    CntHP.mcntHP_Disp()

    CntFP.mcntFPintF_FUNC(0) = True

    '終了 (F1)
    CntFP.mcntFPintF_FUNC(F終了) = True
    CntFP.mcntFPstrL_NAME(F終了) = "F1"
    CntFP.mcntFPstrB_NAME(F終了) = "終了"
    CntFP.mcntFPcolBColor(F終了) = Color.LightCoral
    CntFP.mcntFPcolFColor(F終了) = Color.Black

    '中止 (F3)
    CntFP.mcntFPintF_FUNC(F中止) = True
    CntFP.mcntFPstrL_NAME(F中止) = "F3"
    CntFP.mcntFPstrB_NAME(F中止) = "中止"
    CntFP.mcntFPcolBColor(F中止) = Color.LightPink
    CntFP.mcntFPcolFColor(F中止) = Color.Red

    '実行 (F12)
    CntFP.mcntFPintF_FUNC(F実行) = True
    CntFP.mcntFPstrL_NAME(F実行) = "F12"
    CntFP.mcntFPstrB_NAME(F実行) = "実行"
    CntFP.mcntFPcolBColor(F実行) = Color.WhiteSmoke
    CntFP.mcntFPcolFColor(F実行) = Color.DarkGreen


    'Fkeyのコピー
    Dim intPrg_Cnt As Integer

    ' Slot 0 of Fkey is not copied. Slots 1 to 24 take the panel's flags after F1, F3 and F12 have
    ' been enabled above.
    For intPrg_Cnt = 1 To 24
      Fkey(intPrg_Cnt) = CntFP.mcntFPintF_FUNC(intPrg_Cnt)
    Next

    CntFP.cntsubFP_Disp(1)

    sub処理開始()

  End Sub

  Private Sub FrmSK5110_設定_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
      ' Keys.F1 to Keys.F12 are consecutive values, so pressing F3 gives 3 here, which matches the
      ' F中止 constant.
      CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
    End If
  End Sub

  Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
    Select Case e
      Case F終了
        Me.Close()
      Case F中止

      Case F実行

    End Select
  End Sub


  Private Sub sub処理開始()

    gobjPassWord.ShowDialog()

    ' The check runs only after the panel is drawn. Any value other than gintIniSuperPassWord
    ' closes the form right after it appears.
    If gobjPassWord.mintPassWord <> gintIniSuperPassWord Then
      MsgBox("パスワードが違います。処理を終了します。")
      Me.Close()
      Exit Sub
    End If

  End Sub

End Class
