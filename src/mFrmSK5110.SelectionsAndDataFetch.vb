' Turns the print-range form's selections into parameters for the shared aggregation form
' gFrm集計明細, runs it, and builds the report data in gdtbMain. Each range-copy routine switches on
' one base condition and copies the selected codes of one picker form into a compact code array.
' Fncデータ取得実行 runs the aggregation dialog twice with different fetch items and merges each result
' into gdtbMain. It then sorts the table, totals its UKEI columns and reports an empty result.
' fncPDFFile_Out gives file naming to gobjCommDB, runs its writer and shows a status message on
' the function panel.
Partial Public Class mFrmSK5110
  Inherits System.Windows.Forms.Form

  ' ＸＭＬ用　構造体
  Public Structure XmlData
    Dim Xml名称 As String         'クラス名
    Dim Xmlタイトル As String         'クラス名

    Dim Xml店舗 As String         '店舗
    Dim Xml年月 As String         '年月度
    Dim Xml日付 As String         '日付
    Dim Xml大分類 As String         '大分類
    Dim Xml分類 As String         '分類
    Dim Xml部門 As String         '部門
    Dim Xml仕入先 As String         '仕入先
    Dim Xmlメーカー As String         'メーカー
    Dim Xml商品 As String         '商品
    Dim Xml得意先 As String         '得意先
    Dim Xml担当者 As String         '担当者
    Dim Xmlクラス As String         'クラス
    Dim Xml委託 As String         '委託
    Dim Xmlレポート As String         'ﾚﾎﾟｰﾄ
    Dim Xmlレジ As String         'レジ
    Dim Xml品番 As String         '品番
    Dim Xmlカラー As String         'カラー
    Dim Xmlサイズ As String         'サイズ
    Dim Xml季節 As String         '季節
    Dim Xml年月日 As String         '年月日
    Dim Xml年月日２ As String         '年月日
    Dim Xml年月日３ As String         '年月日
    Dim Xml年月日４ As String         '年月日
    Dim Xmlチェック1 As String     'チェック1
    Dim Xmlチェック2 As String     'チェック2
    Dim Xmlラジオ1 As String
    Dim Xmlラジオ2 As String
    Dim Xmlラジオ3 As String
    Dim Xml帳票ヘッダーA As String
    Dim Xml帳票ヘッダーB As String
    Dim Xml帳票ヘッダーC As String
    Dim Xml帳票ヘッダーD As String
    Dim Xmlプリンター As String   'プリンター
  End Structure

  '部門_範囲_To_集計()
  Private Sub sub部門_範囲_To_集計()

    Dim intLoopCnt As Integer
    Dim intCnt As Integer
    Dim intMAX As Integer

    With gFrm集計明細
      ' intCnt starts at -1 so the first selected code lands at index 0. It always ends one below
      ' the number of codes copied.
      intCnt = -1
      intMAX = gFrmプリント範囲.gFrm部門選択.mintBumon_Max


      .gPara基本(6).blnWhereFlag = True
      ' ReDim to -1 leaves a zero-length array, so no codes from an earlier run remain. If no
      ' department is selected, the array stays empty and mintBUMON_Free_MAX stays 0, while base
      ' parameter 6 is still switched on.
      ReDim .mudtBUMON_SET(-1)
      .mintBUMON_Free_MAX = 0
      .mblnBumonFree = True

      For intLoopCnt = 0 To intMAX - 1
        '選択された部門なら
        If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intLoopCnt).blnBSEL = True Then
          intCnt = intCnt + 1
          ' Example: with three departments where positions 0 and 2 are selected, the array
          ' becomes [code0, code2] and the count becomes 2. The array grows by one with Preserve
          ' on each hit.
          .mintBUMON_Free_MAX = intCnt + 1
          ReDim Preserve .mudtBUMON_SET(intCnt)
          .mudtBUMON_SET(intCnt) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intLoopCnt).intCd
        End If
      Next
    End With

  End Sub

  '仕入先_範囲_To_集計()
  Private Sub sub仕入先_範囲_To_集計()

    Dim intLoopCnt As Integer
    Dim intCnt As Integer
    Dim intMAX As Integer

    With gFrm集計明細
      intCnt = -1
      intMAX = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max

      ' Same pattern as the department copy, using base parameter 7 and the supplier picker's
      ' mudtSiire_SET.
      .gPara基本(7).blnWhereFlag = True
      ReDim .mudtSIIRE_SET(-1)
      .mintSIIRE_Free_MAX = 0
      .mblnSiireFree = True

      For intLoopCnt = 0 To intMAX - 1
        '選択された仕入先なら
        If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intLoopCnt).blnSEL = True Then
          intCnt = intCnt + 1
          .mintSIIRE_Free_MAX = intCnt + 1
          ReDim Preserve .mudtSIIRE_SET(intCnt)
          .mudtSIIRE_SET(intCnt) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intLoopCnt).intCd
        End If
      Next
    End With
  End Sub

  'メーカー_範囲_To_集計()
  Private Sub subメーカー_範囲_To_集計()

    Dim intLoopCnt As Integer
    Dim intCnt As Integer
    Dim intMAX As Integer

    With gFrm集計明細
      intCnt = -1
      intMAX = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max

      ' Same pattern again, using base parameter 8 and the maker picker's mudtmaker_SET.
      .gPara基本(8).blnWhereFlag = True
      ReDim .mudtMAKER_SET(-1)
      .mintMAKER_Free_MAX = 0
      .mblnMakerFree = True

      For intLoopCnt = 0 To intMAX - 1
        '選択されたメーカーなら
        If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intLoopCnt).blnSEL = True Then
          intCnt = intCnt + 1
          .mintMAKER_Free_MAX = intCnt + 1
          ReDim Preserve .mudtMAKER_SET(intCnt)
          .mudtMAKER_SET(intCnt) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intLoopCnt).intCd
        End If
      Next
    End With
  End Sub

  '季節_範囲_To_集計()
  Private Sub sub季節_範囲_To_集計()

    Dim intLoopCnt As Integer
    Dim intCnt As Integer
    Dim intMAX As Integer

    With gFrm集計明細
      intCnt = -1
      intMAX = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max

      ' Same pattern, using base parameter 29 and the season picker's mudtKISETU_SET.
      .gPara基本(29).blnWhereFlag = True
      ReDim .mudtKISETU_SET(-1)
      .mintKISETU_Free_MAX = 0
      .mblnKisetuFree = True

      For intLoopCnt = 0 To intMAX - 1
        '選択された季節なら
        If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intLoopCnt).blnSEL = True Then
          intCnt = intCnt + 1
          .mintKISETU_Free_MAX = intCnt + 1
          ReDim Preserve .mudtKISETU_SET(intCnt)
          .mudtKISETU_SET(intCnt) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intLoopCnt).intCd
        End If
      Next
    End With
  End Sub

  'PDF_File_Out()
  '戻り             =0:正常終了
  '                 <>0:キャンセル
  Private Function fncPDFFile_Out() As Integer


    With gobjCommDB

      'ファイル名設定
      .mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"  '個々に
      .mstrCSV_Write_Path = gstrIniPDF_PATH
      .mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"  '個々に
      .mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
      .mstrCSV_Write_Filter_Chk = ".PDF"

      '----------------
      'ファイルへの書込み
      '(Public Sub cmdCSV_Write_Click() )
      .pfcCSV_Write_Main()

      'エラーの場合　終了

      Select Case .mintCSV_Write_Status
        ' Each case sets the panel message only when FncGET_MSG finds it. However, every case
        ' redraws panel mode 5, so a message that is not found leaves the previous text showing.
        Case 0
          'cmd29-i()   'PDFファイルに書出しました。
          With gobjCommDB
            If .FncGET_MSG(29, 29) = True Then
              gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
          End With
          gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        Case 1              '取消ボタンを押下した場合    2005/12/28 追加
          With gobjCommDB
            If .FncGET_MSG(22, 22) = True Then
              gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
          End With
          gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        Case 2              '桁数・フォーマット不正の場合    2005/12/28 追加
          With gobjCommDB
            If .FncGET_MSG(23, 23) = True Then
              gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
          End With
          gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        ' Any status other than 0, 1 or 2 lands here and uses message 20.
        Case Else
          'cmd20-w()   を表示します。
          With gobjCommDB
            If .FncGET_MSG(20, 20) = True Then
              gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
          End With
          gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
      End Select
    End With

    ' Callers get the raw status: 0 on success, 1 on cancel, 2 on a bad length or format, anything
    ' else otherwise.
    Return (gobjCommDB.mintCSV_Write_Status)
  End Function

  'データ取得実行

  Private Function Fncデータ取得実行() As Boolean

    'データ取得　合計
    Dim blnOK As Boolean
    Dim lngToday As Long
    Dim lngBaraWk As Long
    Dim drRow As DataRow
    Dim strSort As String
    Dim dtb_work As DataTable
    Dim dvw_work As DataView
    Dim drv_work As DataRowView  'データ行

    ' The function returns True only when neither aggregation dialog is cancelled and the merged
    ' table has rows. This sort key is applied to gdtbMain after both passes.
    strSort = " DBNRI , BUNRI , BUMON "

    blnOK = True

    With gobjCommDB
      If .FncGET_MSG(37, 37) = True Then
        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
      End If
    End With
    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

    ' Inclusive day count of the second date range: a From one day before To gives DateDiff 1,
    ' plus 1 = 2. CDate throws if either box holds text that is not a date.
    gintDateSA = DateDiff(DateInterval.Day, CDate(gFrmプリント範囲.txt年月日２From.Text), CDate(gFrmプリント範囲.txt年月日２To.Text)) + 1

    gFrmプリント範囲.CntFP.mcntFPintPbar(0) = 6     'データ作成中
    ' mcntFPintPbar(1) moves through steps 1, 2, 4, 5 and 6 as the stages proceed, and is reset to
    ' 0 on an empty result.
    gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 1
    gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

    mdecRec_Cnt = 0

    'テーブルクリア	
    gdtbMain.Clear()
    ' Both tables are emptied before the passes, so rows from a previous run are not merged into
    ' this one.
    gdtbTotal.Clear()


    '１週間前売上取得
    If blnOK = True Then
      gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 2
      gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

      With gFrm集計明細
        ' Both passes set the same axis order after this call: base items 4, 5, 6, 30 and 26
        ' become groups 0 to 4. This gives the two merged results the same grouping.
        .subPara_new()      '再表示用　パラメータを退避

        .gintDataTableNo = 1    'データテーブルの設定
        .gintBaraType = 0           ' 0:計   1:種別 毎
        .gblnFrmDisp = True         '画面の有り・無し

        .gintTanaDate = 0               '棚卸日指定  0:無し   1:指定
        .gblnTanaJanFlag = False        '棚卸時のJAN指定  True:部門 False:全体

        '軸項目
        .gPara基本(4).intGroup = 0
        .gPara基本(5).intGroup = 1
        .gPara基本(6).intGroup = 2
        .gPara基本(30).intGroup = 3
        .gPara基本(26).intGroup = 4

        ' This pass fetches item 14. The second pass fetches items 13, 15 and 16 instead, each
        ' with intTotal41 = 1. Both passes also fetch item 41 and detail items 1 and 3.
        .gPara取得(14).blnGetFlag = True
        .gPara取得(14).intTotal41 = 1

        .gPara取得(41).blnGetFlag = True

        .gPara明細(1).blnGetFlag = True
        .gPara明細(3).blnGetFlag = True


        sub集計明細_共通項目作成()

        ' Removing the slashes turns yyyy/MM/dd text into the 8-digit number yyyyMMdd.
        lngToday = CLng(Replace(gFrmプリント範囲.txt年月日２From.Text, "/", ""))

        ' The To value is converted to Long implicitly on assignment, unlike the explicit CLng
        ' above.
        lngBaraWk = Replace(gFrmプリント範囲.txt年月日２To.Text, "/", "")

        If gudt項目Data(21).mintFlag = 1 Then
          ' The date condition applies only when item 21's flag is 1. It is skipped when From is 0
          ' and To is 99999999 or more, that is, the widest range. Otherwise base parameter 1 gets
          ' From and To.
          If lngToday = 0 And lngBaraWk >= 99999999 Then
          Else
            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = lngToday
            .gPara基本(1).lngTo = lngBaraWk
          End If
        End If

        ' The modal dialog runs the aggregation, and gblnCancel decides whether its result is
        ' merged.
        .ShowDialog()

        If .gblnCancel = False Then

          ' Argument 1 tags this pass's result for subdtbData_To_dtbMain_Syori; the second pass
          ' passes 2.
          subdtbData_To_dtbMain_Syori(1)

        Else
          ' A cancel stops all later stages, since each one checks blnOK first.
          blnOK = False
        End If

      End With

    End If

    '今季　売上取得
    If blnOK = True Then
      gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 2
      gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

      With gFrm集計明細
        .subPara_new()      '再表示用　パラメータを退避

        .gintDataTableNo = 1    'データテーブルの設定
        .gintBaraType = 0           ' 0:計   1:種別 毎
        .gblnFrmDisp = True         '画面の有り・無し

        .gintTanaDate = 0               '棚卸日指定  0:無し   1:指定
        .gblnTanaJanFlag = False        '棚卸時のJAN指定  True:部門 False:全体

        '軸項目
        .gPara基本(4).intGroup = 0
        .gPara基本(5).intGroup = 1
        .gPara基本(6).intGroup = 2
        .gPara基本(30).intGroup = 3
        .gPara基本(26).intGroup = 4

        .gPara取得(13).blnGetFlag = True
        .gPara取得(13).intTotal41 = 1
        .gPara取得(15).blnGetFlag = True
        .gPara取得(15).intTotal41 = 1
        .gPara取得(16).blnGetFlag = True
        .gPara取得(16).intTotal41 = 1

        .gPara取得(41).blnGetFlag = True

        .gPara明細(1).blnGetFlag = True
        .gPara明細(3).blnGetFlag = True


        sub集計明細_共通項目作成()

        lngToday = CLng(Replace(gFrmプリント範囲.txt年月日２From.Text, "/", ""))

        lngBaraWk = Replace(gFrmプリント範囲.txt年月日２To.Text, "/", "")

        If gudt項目Data(21).mintFlag = 1 Then
          If lngToday = 0 And lngBaraWk >= 99999999 Then
          Else
            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = lngToday
            .gPara基本(1).lngTo = lngBaraWk
          End If
        End If

        .ShowDialog()

        If .gblnCancel = False Then

          subdtbData_To_dtbMain_Syori(2)

        Else
          blnOK = False
        End If

      End With

    End If

    'データテーブルのソート
    If blnOK = True Then

      gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 4      ' ソート中
      gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

      '作業用にテーブルをコピーしてデータビューにして行選択する
      dvw_work = gdtbMain.DefaultView
      ' Clone copies only the columns. The sorted view's rows are imported into it one by one, and
      ' it then replaces gdtbMain.
      dtb_work = gdtbMain.Clone

      'ソート
      dvw_work.Sort = strSort
      'データのインポート
      For Each drv_work In dvw_work
        dtb_work.ImportRow(drv_work.Row)
      Next

      ' The rows have already been imported as copies, so clearing the old table before the swap
      ' does not lose the sorted data.
      gdtbMain.Clear()
      gdtbMain = dtb_work
    End If

    '全体の構成比の作成
    If blnOK = True Then

      gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 5      ' ソート中
      gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

      Dim intDATA_Cnt As Integer

      '会計点数 / 構成比
      For intDATA_Cnt = 0 To 7
        ' The eight totals are reset first, so repeated runs do not accumulate.
        gdecUrkeiT(intDATA_Cnt) = 0
      Next

      '売上内訳点数の取得
      '売上金額　集計
      For intDATA_Cnt = 0 To gdtbMain.Rows.Count - 1    '内訳数分（売上計分）集計ループ
        'テーブル行の設定
        drRow = gdtbMain.Rows(intDATA_Cnt)

        ' Each column from UKEI0 to UKEI7 is summed over all sorted rows into the matching
        ' gdecUrkeiT slot. With no rows, all eight totals stay 0.
        gdecUrkeiT(0) += CDec(drRow.Item("UKEI0"))
        gdecUrkeiT(1) += CDec(drRow.Item("UKEI1"))
        gdecUrkeiT(2) += CDec(drRow.Item("UKEI2"))
        gdecUrkeiT(3) += CDec(drRow.Item("UKEI3"))
        gdecUrkeiT(4) += CDec(drRow.Item("UKEI4"))
        gdecUrkeiT(5) += CDec(drRow.Item("UKEI5"))
        gdecUrkeiT(6) += CDec(drRow.Item("UKEI6"))
        gdecUrkeiT(7) += CDec(drRow.Item("UKEI7"))
      Next    '内訳数分（売上計分）集計ループ

    End If

    If blnOK = True Then


      gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 6     'データ作成中
      gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

      mdecRec_Cnt = gdtbMain.Rows.Count
      ' An empty result shows message 15 and makes the function return False. Focus goes to the
      ' store From box when it is enabled, otherwise to the date From box.
      If mdecRec_Cnt = 0 Then
        With gobjCommDB
          If .FncGET_MSG(15, 15) = True Then
            MsgBox(.mstrMsg_1)
            If gFrmプリント範囲.txt店舗From.Enabled = True Then
              gFrmプリント範囲.txt店舗From.Focus()
            Else
              gFrmプリント範囲.txt日付From.Focus()
            End If
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0     'ステータスバー初期化
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
          End If
        End With
        ' Focus and the progress reset happen only if message 15 is found, but blnOK becomes False
        ' either way.
        blnOK = False
      Else
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 6      'データ作成中
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
      End If
    End If

    ' Runs on every path, including cancels and empty results, to clear the panel message and
    ' redraw it.
    gFrmプリント範囲.CntFP.mcntFPstrMsg = ""    'ファンクション表示
    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
    gFrmプリント範囲.CntFP.Refresh()

    Return blnOK

  End Function

End Class
