' Builds the schemas of two shared DataTables, routes the function keys of the print-range form to
' clear, settings, close, print, PDF and CSV paths, and ranks the rows of the shared main table
' into a grid of zones. All state lives in ModSK5110A_Main. sub条件把握 copies the checked radio
' buttons and the two percent bounds there. subたてランク処理 and subよこランク処理 read them to sort gdtbMain
' and write T_RANKU and Y_RANKU, and subランクアイテム数 combines those two ranks into ZONE and
' gintZone_Count. The rank passes therefore run after sub条件把握, and zone counting runs after both
' rank passes.
Option Strict Off
Option Explicit On

Partial Public Class mFrmSK5110
	Inherits System.Windows.Forms.Form
	
	'----------------------------------------------------------------
	'内　容　ＤａｔａＴａｂｌｅにフィールドを設定する
	'（売価日報用）
	'----------------------------------------------------------------
    Private Sub subTotalDataTable_Set()
		
        ' Col holds both key columns so they become one composite primary key; the table then
        ' rejects a second row with the same DBNRI and BUNRI pair.
        Dim Col(1) As DataColumn
		
        ' Clear removes rows but keeps columns, and the columns below are added by name, so this
        ' method expects a table with no columns yet; DataTable throws on a duplicate column name.
        ModSK5110A_Main.gdtbTotal.Clear()
		
        Col(0) = ModSK5110A_Main.gdtbTotal.Columns.Add("DBNRI", GetType(System.Int32))
        ModSK5110A_Main.gdtbTotal.Columns("DBNRI").DefaultValue = 0
		
        Col(1) = ModSK5110A_Main.gdtbTotal.Columns.Add("BUNRI", GetType(System.Int32))
        ModSK5110A_Main.gdtbTotal.Columns("BUNRI").DefaultValue = 0
		
        '主キー
        ModSK5110A_Main.gdtbTotal.PrimaryKey = Col
		
        ' Ten Decimal amount columns UKEI0 to UKEI9 follow, each defaulting to 0, so a new row
        ' added with only its keys set carries 0 rather than DBNull in every amount.
        ModSK5110A_Main.gdtbTotal.Columns.Add("UKEI0", GetType(System.Decimal))
        ModSK5110A_Main.gdtbTotal.Columns("UKEI0").DefaultValue = 0
		
        ModSK5110A_Main.gdtbTotal.Columns.Add("UKEI1", GetType(System.Decimal))
        ModSK5110A_Main.gdtbTotal.Columns("UKEI1").DefaultValue = 0
		
        ModSK5110A_Main.gdtbTotal.Columns.Add("UKEI2", GetType(System.Decimal))
        ModSK5110A_Main.gdtbTotal.Columns("UKEI2").DefaultValue = 0
		
        ModSK5110A_Main.gdtbTotal.Columns.Add("UKEI3", GetType(System.Decimal))
        ModSK5110A_Main.gdtbTotal.Columns("UKEI3").DefaultValue = 0
		
        ModSK5110A_Main.gdtbTotal.Columns.Add("UKEI4", GetType(System.Decimal))
        ModSK5110A_Main.gdtbTotal.Columns("UKEI4").DefaultValue = 0
		
        ModSK5110A_Main.gdtbTotal.Columns.Add("UKEI5", GetType(System.Decimal))
        ModSK5110A_Main.gdtbTotal.Columns("UKEI5").DefaultValue = 0
		
        ModSK5110A_Main.gdtbTotal.Columns.Add("UKEI6", GetType(System.Decimal))
        ModSK5110A_Main.gdtbTotal.Columns("UKEI6").DefaultValue = 0
		
        ModSK5110A_Main.gdtbTotal.Columns.Add("UKEI7", GetType(System.Decimal))
        ModSK5110A_Main.gdtbTotal.Columns("UKEI7").DefaultValue = 0
		
        ModSK5110A_Main.gdtbTotal.Columns.Add("UKEI8", GetType(System.Decimal))
        ModSK5110A_Main.gdtbTotal.Columns("UKEI8").DefaultValue = 0
		
        ModSK5110A_Main.gdtbTotal.Columns.Add("UKEI9", GetType(System.Decimal))
        ModSK5110A_Main.gdtbTotal.Columns("UKEI9").DefaultValue = 0
		
    End Sub
	'----------------------------------------------------------------
	'内　容　ＤａｔａＴａｂｌｅにフィールドを設定する
	'作成日　2008/02/14
	'----------------------------------------------------------------
    Private Sub subSNAMEDataTable_Set()
		
        ' SUB is the single key column, so a second row with the same SUB value is rejected by the
        ' table.
        Dim Col(0) As DataColumn
		
        ModSK5110A_Main.gdtbSNAME.Clear()
		
        Col(0) = ModSK5110A_Main.gdtbSNAME.Columns.Add("SUB", GetType(System.Int32))
        ModSK5110A_Main.gdtbSNAME.Columns("SUB").DefaultValue = 0
		
        '主キー
        ModSK5110A_Main.gdtbSNAME.PrimaryKey = Col
		
        ' NAME defaults to an empty string and VALUE1 and VALUE2 to 0, so rows added with only SUB
        ' set have no DBNull fields.
        ModSK5110A_Main.gdtbSNAME.Columns.Add("NAME", GetType(System.String))
        ModSK5110A_Main.gdtbSNAME.Columns("NAME").DefaultValue = ""
		
        ModSK5110A_Main.gdtbSNAME.Columns.Add("VALUE1", GetType(System.Int32))
        ModSK5110A_Main.gdtbSNAME.Columns("VALUE1").DefaultValue = 0
		
        ModSK5110A_Main.gdtbSNAME.Columns.Add("VALUE2", GetType(System.Int32))
        ModSK5110A_Main.gdtbSNAME.Columns("VALUE2").DefaultValue = 0
		
    End Sub
	'========================================================================================
	'|
	'|機能      :プリント範囲処理
	'|
	'|名称      :gFrmプリント範囲_Out
	'|
	'|引数      :なし
	'|
	'|戻り値    :なし
	'|
	'|機能説明  :プリント範囲処理をコールし、画面遷移を行なう
	'|
	'|備考      :
	'|
	'========================================================================================
	Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
		
		' FRP is created once per call and shown at most once, because only one Case of the Select
		' below runs; it is set to Nothing after its dialog closes.
		Dim FRP As New mFrmRptPrint
		
		Dim intRc As Integer
		
		Dim frmSK5110A_SET As FrmSK5110A_設定
		
		'初期処理
		With ModSK5110A_Main.gFrmプリント範囲
			
			'プログレスバーの表示位置(19-24)
			.CntFP.mcntFPintPbar(0) = 20
			' The progress values are reset and the message area is blanked and redrawn before any
			' key is handled, so each press starts from an empty message.
			.CntFP.mcntFPintPbar(1) = 0
			.CntFP.cntsubFP_Disp(6)
			.CntFP.mcntFPstrMsg = ""
			.CntFP.cntsubFP_Disp(5)
			
		End With 
		
		' e is the pressed function-key code; a code not listed here does nothing beyond the reset
		' above.
		Select Case e
			Case 3 'クリアボタン
				
			With ModSK5110A_Main.gFrmプリント範囲
				
				' The clear key blanks the department name label and returns focus to the first
				' store field; no other input is touched here.
				.lbl部門NmFrom.Text = ""
				.txt店舗From.Focus()
				
			End With 
				
			Case 17 '設定ボタン
				' The settings form is modal, so the panel redraw after it runs only once that
				' form has closed.
				frmSK5110A_SET = New FrmSK5110A_設定
				frmSK5110A_SET.ShowDialog()
				frmSK5110A_SET = Nothing
				
			With ModSK5110A_Main.gFrmプリント範囲
				.CntFP.cntsubFP_Disp(1)
			End With 
				
				'設定画面から戻った場合
				
			Case 1 '終了ボタン
				
				'担当者退避
			ModSK5110A_Main.glngIni担当者 = ModSK5110A_Main.gFrmプリント範囲.glngIni担当者
				
			' The 担当者 value is copied to the module on the line above, before the form closes.
			' The host closes itself once ShowDialog returns in Shown; closing it here, inside the
			' dialog's modal loop, leaves Mono's message loop running with no window.
			ModSK5110A_Main.gFrmプリント範囲.Close()
				
			Case 5 '印刷ボタン
				
				'実行条件チェック
				If fnc実行条件チェック = True Then
					
					' On every output path the condition check runs first and the data fetch
					' second; if either returns False, no dialog is opened.
					If Fncデータ取得実行 = True Then
						' gintPrintType is set before ShowDialog. The values 1, 2 and 3 mark the
						' preview, print and PDF paths.
						ModSK5110A_Main.gintPrintType = 1
						FRP.ShowDialog()
						FRP = Nothing
					Else 
						Exit Sub
					End If
					
				End If
				
			Case 6 '規格変更ボタン
				
				'実行条件チェック
				If fnc実行条件チェック = True Then
					
					'データ取得実行処理
					If Fncデータ取得実行 = True Then
						' This path wraps the dialog in two messages: message 24 before it and
						' message 25 after it. Each replaces the panel text only if FncGET_MSG
						' returns True; otherwise the earlier text stays.
						ModSK5110A_Main.gintPrintType = 2
						With ModSK5110A_Main.gobjCommDB
							If .FncGET_MSG(24, 24) Then
								ModSK5110A_Main.gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
							End If
						End With 
						ModSK5110A_Main.gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
						' Refresh repaints the panel so message 24 is drawn before ShowDialog
						' blocks this thread.
						ModSK5110A_Main.gFrmプリント範囲.CntFP.Refresh()
						FRP.ShowDialog()
						FRP = Nothing
						With ModSK5110A_Main.gobjCommDB
							If .FncGET_MSG(25, 25) Then
								ModSK5110A_Main.gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
							End If
						End With 
						ModSK5110A_Main.gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
						
					Else 
						Exit Sub
						
					End If
				End If
				
			Case 7 'PDF出力
				
				'実行条件チェック
				If fnc実行条件チェック = True Then
					
					If Fncデータ取得実行 = True Then
						
						'帳票作成中メッセージ
						With ModSK5110A_Main.gobjCommDB
							' Message 28 is put on the panel before fncPDFFile_Out runs, so it is
							' on screen while the PDF is written.
							If .FncGET_MSG(28, 28) Then
								ModSK5110A_Main.gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
							End If
						End With 
						ModSK5110A_Main.gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
						
						'帳票ＰＤＦ出力をコールする
						intRc = fncPDFFile_Out
						
						' Only a return code of 0 sets print type 3 and opens the dialog; any
						' other code leaves message 28 on the panel and opens nothing.
						If intRc = 0 Then
							'画面遷移
							ModSK5110A_Main.gintPrintType = 3
							FRP.ShowDialog()
							FRP = Nothing
						End If
						
					Else 
						'メッセージクリア
						With ModSK5110A_Main.gobjCommDB
							' On a failed data fetch the PDF path clears and redraws the message,
							' while the print and CSV paths leave through Exit Sub instead.
							ModSK5110A_Main.gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
						End With 
						With ModSK5110A_Main.gFrmプリント範囲
							.CntFP.cntsubFP_Disp(5)
						End With 
						
					End If
					
				End If
				
			' The CSV path writes its output directly and opens no dialog, then blanks the message
			' panel.
			Case 8 'ＣＳＶボタン
				
				'実行条件チェック
				If fnc実行条件チェック() Then
					
					'データ取得実行処理
					If Fncデータ取得実行 = True Then
						
						'帳票ＣＳＶ出力
						subＣＳＶ書出処理()
						
						'完了メッセージ出力処理
						With ModSK5110A_Main.gFrmプリント範囲
							.CntFP.mcntFPstrMsg = ""
							.CntFP.cntsubFP_Disp(5)
						End With 
						
					Else 
						
						Exit Sub
						
					End If
				End If
				
		End Select
		
		e = 0
		
	End Sub
	'機能終了-------------------------------------------------------------------------------
	'
	'機能説明　実行条件チェック処理
	'返り値　TRUE:条件ＯＫ　FALSE:条件ＮＧ
	'
	'機能終了-------------------------------------------------------------------------------
	Private Function fnc実行条件チェック() As Boolean
		
		' The result starts as True, and only the error flag on the range form turns it to False;
		' no other condition is checked.
		fnc実行条件チェック = True
		
		With ModSK5110A_Main.gFrmプリント範囲
			
			'エラー項目が存在する場合
			If .mblnERR_On Then
				With ModSK5110A_Main.gobjCommDB
					' Message 17 replaces the panel text only if it is found, but the panel is
					' redrawn and False is returned either way.
					If .FncGET_MSG(17, 17) Then
						ModSK5110A_Main.gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
					End If
				End With 
				.CntFP.cntsubFP_Disp(5)
				fnc実行条件チェック = False
				Exit Function
			End If
			
			'エラー項目が存在しない場合
		End With 
	End Function
	'機能終了-------------------------------------------------------------------------------
	'
	'機能説明　帳票出力条件退避処理
	'
	'機能終了-------------------------------------------------------------------------------
	Private Sub sub条件把握()
		
		' All three types are reset to 0 first, so a row with no checked button keeps 0. For rows
		' 1 and 3 the rank procedures then use an empty sort and a zero total, and every row gets
		' rank 0.
		ModSK5110A_Main.gintRbn1_Type = 0
		ModSK5110A_Main.gintRbn2_Type = 0
		ModSK5110A_Main.gintRbn3_Type = 0
		
		With ModSK5110A_Main.gFrmプリント範囲
			
			'=============================================
			'１段目項目
			If .rbn1_1.Checked Then
				ModSK5110A_Main.gintRbn1_Type = 1 '１段目表示順序１項目
				ModSK5110A_Main.gstrNameT = .rbn1_1.Text '縦の項目名
			End If
			
			If .rbn1_2.Checked Then
				ModSK5110A_Main.gintRbn1_Type = 2 '１段目表示順序２項目
				ModSK5110A_Main.gstrNameT = .rbn1_2.Text '縦の項目名
			End If
			
			If .rbn1_3.Checked Then
				ModSK5110A_Main.gintRbn1_Type = 3 '１段目表示順序３項目
				ModSK5110A_Main.gstrNameT = .rbn1_3.Text '縦の項目名
			End If
			
			If .rbn1_4.Checked Then
				ModSK5110A_Main.gintRbn1_Type = 4 '１段目表示順序４項目
				ModSK5110A_Main.gstrNameT = .rbn1_4.Text '縦の項目名
			End If
			
			If .rbn1_5.Checked Then
				ModSK5110A_Main.gintRbn1_Type = 5 '１段目表示順序５項目
				ModSK5110A_Main.gstrNameT = .rbn1_5.Text '縦の項目名
			End If
			
			If .rbn1_6.Checked Then
				ModSK5110A_Main.gintRbn1_Type = 6 '１段目表示順序６項目
				ModSK5110A_Main.gstrNameT = .rbn1_6.Text '縦の項目名
			End If
			
			If .rbn1_7.Checked Then
				ModSK5110A_Main.gintRbn1_Type = 7 '１段目表示順序７項目
				ModSK5110A_Main.gstrNameT = .rbn1_7.Text '縦の項目名
			End If
			
			If .rbn1_8.Checked Then
				ModSK5110A_Main.gintRbn1_Type = 8 '１段目表示順序８項目
				ModSK5110A_Main.gstrNameT = .rbn1_8.Text '縦の項目名
			End If
			
			'１段目項目
			'=============================================
			
			
			'=============================================
			'２段目項目
			If .rbn2_1.Checked Then
                ' Row 2 records only its order number; unlike rows 1 and 3, it stores no caption.
                ModSK5110A_Main.gintRbn2_Type = 1 '２段目表示順序１項目
			End If
			
			If .rbn2_2.Checked Then
                ModSK5110A_Main.gintRbn2_Type = 2 '２段目表示順序２項目
			End If
			
			If .rbn2_3.Checked Then
                ModSK5110A_Main.gintRbn2_Type = 3 '２段目表示順序３項目
			End If
			
			If .rbn2_4.Checked Then
                ModSK5110A_Main.gintRbn2_Type = 4 '２段目表示順序４項目
			End If
			
			If .rbn2_5.Checked Then
                ModSK5110A_Main.gintRbn2_Type = 5 '２段目表示順序５項目
			End If
			
			If .rbn2_6.Checked Then
                ModSK5110A_Main.gintRbn2_Type = 6 '２段目表示順序６項目
			End If
			
			If .rbn2_7.Checked Then
                ModSK5110A_Main.gintRbn2_Type = 7 '２段目表示順序７項目
			End If
			
			If .rbn2_8.Checked Then
                ModSK5110A_Main.gintRbn2_Type = 8 '２段目表示順序８項目
			End If
			
			'２段目項目
			'=============================================
			
			
			'=============================================
			'３段目項目
			If .rbn3_1.Checked Then
				' The row 3 type drives subよこランク処理 and its caption goes to gstrNameY, just as the
				' row 1 type drives subたてランク処理 and gstrNameT.
				ModSK5110A_Main.gintRbn3_Type = 1 '３段目表示順序１項目
				ModSK5110A_Main.gstrNameY = .rbn3_1.Text '横の項目名
			End If
			
			If .rbn3_2.Checked Then
				ModSK5110A_Main.gintRbn3_Type = 2 '３段目表示順序２項目
				ModSK5110A_Main.gstrNameY = .rbn3_2.Text '横の項目名
			End If
			
			If .rbn3_3.Checked Then
				ModSK5110A_Main.gintRbn3_Type = 3 '３段目表示順序３項目
				ModSK5110A_Main.gstrNameY = .rbn3_3.Text '横の項目名
			End If
			
			If .rbn3_4.Checked Then
				ModSK5110A_Main.gintRbn3_Type = 4 '３段目表示順序４項目
				ModSK5110A_Main.gstrNameY = .rbn3_4.Text '横の項目名
			End If
			
			If .rbn3_5.Checked Then
				ModSK5110A_Main.gintRbn3_Type = 5 '３段目表示順序５項目
				ModSK5110A_Main.gstrNameY = .rbn3_5.Text '横の項目名
			End If
			
			If .rbn3_6.Checked Then
				ModSK5110A_Main.gintRbn3_Type = 6 '３段目表示順序６項目
				ModSK5110A_Main.gstrNameY = .rbn3_6.Text '横の項目名
			End If
			
			If .rbn3_7.Checked Then
				ModSK5110A_Main.gintRbn3_Type = 7 '３段目表示順序７項目
				ModSK5110A_Main.gstrNameY = .rbn3_7.Text '横の項目名
			End If
			
			If .rbn3_8.Checked Then
				ModSK5110A_Main.gintRbn3_Type = 8 '３段目表示順序８項目
				ModSK5110A_Main.gstrNameY = .rbn3_8.Text '横の項目名
			End If
			
			'３段目項目
			'=============================================
			
			'ランク区分
			ModSK5110A_Main.gintRank_A = CInt(.txt委託From.Text) 'ランクから
			' Both percent bounds come from CInt, which throws on empty or non-numeric text and
			' rounds halves to even, so "12.5" gives 12.
			ModSK5110A_Main.gintRank_B = CInt(.txt委託To.Text) 'ランクまで
			
		End With 
	End Sub
	'機能終了-------------------------------------------------------------------------------
	'
	'機能説明　ランク処理(縦の項目のみの集計単位にランク付け)
	'
	'機能終了-------------------------------------------------------------------------------
	Private Sub subたてランク処理()
		
		Dim dRankT_A As Decimal
		Dim dRankT_B As Decimal
		Dim dRankY_C As Decimal
		Dim dRankY_A As Decimal
		Dim dRankY_B As Decimal
		
		Dim intRA As Integer
		Dim intRB As Integer
		
		Dim intCount As Integer
		Dim intMax As Integer
		
		Dim rowRankSEL As DataRow
		
		Dim tdtbRank As DataTable
        Dim strSort As String = ""

        ' intRA and intRB are the lower and upper percent bounds; the thresholds below are those
        ' percents of the grand total picked by the row 1 type.
        intRA = ModSK5110A_Main.gintRank_A
        intRB = ModSK5110A_Main.gintRank_B

		' Each type sorts descending on its own column, uses the paired column as tie-breaker, and
		' takes the matching module total as dRankY_C. A type outside 1 to 8 leaves the sort empty
		' and the total 0.
		Select Case ModSK5110A_Main.gintRbn1_Type
			Case 1 '作用件数順
                strSort = " U_KOSU DESC , U_URKEI DESC" & ChrW(&H3000)
                dRankY_C = ModSK5110A_Main.gdecTU_Kosu
			Case 2 '作用額順
                strSort = " U_URKEI DESC , U_KOSU DESC "
                dRankY_C = ModSK5110A_Main.gdecTU_URkei
			Case 3 '素手件数順
                strSort = " S_KOSU DESC , S_UKEI DESC "
                dRankY_C = ModSK5110A_Main.gdecTS_Kosu
			Case 4 '素手額順
                strSort = " S_UKEI DESC , S_KOSU DESC "
                dRankY_C = ModSK5110A_Main.gdecTS_Ukei
			Case 5 '全体件数順
                strSort = " Z_KOSU DESC , Z_UKEI DESC "
                dRankY_C = ModSK5110A_Main.gdecTZ_Kosu
			Case 6 '全体額順
                strSort = " Z_UKEI DESC , Z_KOSU DESC "
                dRankY_C = ModSK5110A_Main.gdecTZ_Ukei
			Case 7 '粗利率順
                strSort = " A_RITU DESC , A_KIN  DESC "
                dRankY_C = ModSK5110A_Main.gdecTA_ritu
			Case 8 '粗利額順
                strSort = " A_KIN  DESC" & ChrW(&H3000) & ", A_RITU DESC "
                dRankY_C = ModSK5110A_Main.gdecTA_kin
		End Select
		
		' Decimal arithmetic keeps fractions. A total of 1000 with bounds 70 and 90 gives
		' thresholds 700 and 900.
		dRankY_A = (dRankY_C * intRA) / 100
		dRankY_B = (dRankY_C * intRB) / 100
		
        ' The sorted view is copied row by row into a clone so that Rows(index) follows the sort
        ' order; sorting a DataView does not reorder the table's own Rows collection.
        Dim dv As DataView = ModSK5110A_Main.gdtbMain.DefaultView
        tdtbRank = ModSK5110A_Main.gdtbMain.Clone

        dv.Sort = strSort

        For Each drv As DataRowView In dv
            tdtbRank.ImportRow(drv.Row)
        Next drv

        ' The old table is cleared only after every row has been imported, and gdtbMain then
        ' points at the sorted copy; any reference still held to the old table now sees it empty.
        ModSK5110A_Main.gdtbMain.Clear()
        ModSK5110A_Main.gdtbMain = tdtbRank

		dRankT_A = 0
		dRankT_B = 0
		
		intMax = ModSK5110A_Main.gdtbMain.Rows.Count
		
		' Rows are ranked in sorted order, and dRankT_B carries a running value across rows, so
		' each rank depends on where its row fell in the sort.
		For intCount = 0 To intMax - 1
			
			rowRankSEL = ModSK5110A_Main.gdtbMain.Rows(intCount)
			
			Select Case ModSK5110A_Main.gintRbn1_Type
				Case 1 '作用件数順
                    dRankT_A = rowRankSEL.Item("U_KOSU")
				Case 2 '作用額順
                    dRankT_A = rowRankSEL.Item("U_URKEI")
				Case 3 '素手件数順
                    dRankT_A = rowRankSEL.Item("S_KOSU")
				Case 4 '素手額順
                    dRankT_A = rowRankSEL.Item("S_UKEI")
				Case 5 '全体件数順
                    dRankT_A = rowRankSEL.Item("Z_KOSU")
				Case 6 '全体額順
                    dRankT_A = rowRankSEL.Item("Z_UKEI")
				Case 7 '粗利率順
                    dRankT_A = rowRankSEL.Item("A_RITU")
				Case 8 '粗利額順
                    dRankT_A = rowRankSEL.Item("A_KIN")
			End Select
			
			' A zero value gets rank 0 and adds nothing to the running value, so zero rows do not
			' shift the ranks of later rows.
			If dRankT_A = 0 Then
                rowRankSEL.Item("T_RANKU") = 0 '不明
			Else 
				
				' For type 7 the running value is a row count compared with the total minus each
				' threshold. With a total of 50 and bounds 70 and 90, the limits are 5 and 15, so
				' rows 1 to 4 get 3, rows 5 to 14 get 2 and the rest get 1.
				If ModSK5110A_Main.gintRbn1_Type = 7 Then
					
					dRankT_B = dRankT_B + 1
					
					If dRankT_B < dRankY_C - dRankY_B Then '上段
                        rowRankSEL.Item("T_RANKU") = 3
					Else 
						If dRankT_B < dRankY_C - dRankY_A Then '中段
                            rowRankSEL.Item("T_RANKU") = 2
						Else '下段
                            rowRankSEL.Item("T_RANKU") = 1
						End If
					End If
				Else 
					
					' Otherwise the running value is a cumulative sum that includes the current
					' row. Values 500, 200, 150, 100 and 50 against 700 and 900 give sums 500,
					' 700, 850, 950 and 1000, and ranks 3, 2, 2, 1 and 1, because the comparisons
					' are strict.
					dRankT_B = dRankT_B + dRankT_A
					
					If dRankT_B < dRankY_A Then '上段
                        rowRankSEL.Item("T_RANKU") = 3
					Else 
						If dRankT_B < dRankY_B Then '中段
                            rowRankSEL.Item("T_RANKU") = 2
						Else '下段
                            rowRankSEL.Item("T_RANKU") = 1
						End If
					End If
				End If
			End If
		Next 
		
	End Sub
	'機能終了-------------------------------------------------------------------------------
	'
	'機能説明　ランク処理(横の項目のみの集計単位にランク付け)
	'
	'機能終了-------------------------------------------------------------------------------
	Private Sub subよこランク処理()
		
		Dim dRankT_A As Decimal
		Dim dRankT_B As Decimal
		
		Dim dRankY_C As Decimal
		Dim dRankY_A As Decimal
		Dim dRankY_B As Decimal
		
		Dim intRA As Integer
		Dim intRB As Integer
		
		Dim intCount As Integer
		Dim intMax As Integer
		
		Dim rowRankSEL As DataRow
		
		Dim tdtbRank As DataTable
        Dim strSort As String = ""

        intRA = ModSK5110A_Main.gintRank_A
        intRB = ModSK5110A_Main.gintRank_B

		' This mirrors subたてランク処理 but is driven by gintRbn3_Type and writes Y_RANKU. Since it
		' re-sorts gdtbMain, the row order left for later code comes from whichever rank procedure
		' runs last.
		Select Case ModSK5110A_Main.gintRbn3_Type
			Case 1 '作用件数順
                strSort = " U_KOSU DESC , U_URKEI DESC" & ChrW(&H3000)
                dRankY_C = ModSK5110A_Main.gdecTU_Kosu
			Case 2 '作用額順
                strSort = " U_URKEI DESC , U_KOSU DESC "
                dRankY_C = ModSK5110A_Main.gdecTU_URkei
			Case 3 '素手件数順
                strSort = " S_KOSU DESC , S_UKEI DESC "
                dRankY_C = ModSK5110A_Main.gdecTS_Kosu
			Case 4 '素手額順
                strSort = " S_UKEI DESC , S_KOSU DESC "
                dRankY_C = ModSK5110A_Main.gdecTS_Ukei
			Case 5 '全体件数順
                strSort = " Z_KOSU DESC , Z_UKEI DESC "
                dRankY_C = ModSK5110A_Main.gdecTZ_Kosu
			Case 6 '全体額順
                strSort = " Z_UKEI DESC , Z_KOSU DESC "
                dRankY_C = ModSK5110A_Main.gdecTZ_Ukei
			Case 7 '粗利率順
                strSort = " A_RITU DESC , A_KIN DESC  "
                dRankY_C = ModSK5110A_Main.gdecTA_ritu
			Case 8 '粗利額順
                strSort = " A_KIN  DESC" & ChrW(&H3000) & ", A_RITU DESC "
                dRankY_C = ModSK5110A_Main.gdecTA_kin
		End Select
		
        dRankY_A = (dRankY_C * intRA) / 100
        dRankY_B = (dRankY_C * intRB) / 100

        ' Any T_RANKU values already on the rows travel with them through ImportRow, so an earlier
        ' row 1 ranking survives this re-sort.
        Dim dv As DataView = ModSK5110A_Main.gdtbMain.DefaultView
        tdtbRank = ModSK5110A_Main.gdtbMain.Clone

        dv.Sort = strSort

        For Each drv As DataRowView In dv
            tdtbRank.ImportRow(drv.Row)
        Next drv

        ModSK5110A_Main.gdtbMain.Clear()
        ModSK5110A_Main.gdtbMain = tdtbRank

		' The running value restarts at 0, so this pass carries nothing over from the row 1
		' ranking.
		dRankT_A = 0
		dRankT_B = 0
		
        intMax = ModSK5110A_Main.gdtbMain.Rows.Count

		For intCount = 0 To intMax - 1
			
            rowRankSEL = ModSK5110A_Main.gdtbMain.Rows(intCount)
			
			Select Case ModSK5110A_Main.gintRbn3_Type
				Case 1 '作用件数順
                    dRankT_A = rowRankSEL.Item("U_KOSU")
				Case 2 '作用額順
                    dRankT_A = rowRankSEL.Item("U_URKEI")
				Case 3 '素手件数順
                    dRankT_A = rowRankSEL.Item("S_KOSU")
				Case 4 '素手額順
                    dRankT_A = rowRankSEL.Item("S_UKEI")
				Case 5 '全体件数順
                    dRankT_A = rowRankSEL.Item("Z_KOSU")
				Case 6 '全体額順
                    dRankT_A = rowRankSEL.Item("Z_UKEI")
				Case 7 '粗利率順
                    dRankT_A = rowRankSEL.Item("A_RITU")
				Case 8 '粗利額順
                    dRankT_A = rowRankSEL.Item("A_KIN")
			End Select
			
            If dRankT_A = 0 Then
                rowRankSEL.Item("Y_RANKU") = 0 '不明
            Else

                ' Type 7 again counts rows rather than summing values, and uses the same
                ' total-minus-threshold limits as the row 1 pass.
                If ModSK5110A_Main.gintRbn3_Type = 7 Then

                    dRankT_B = dRankT_B + 1

                    If dRankT_B < dRankY_C - dRankY_B Then '上段
                        rowRankSEL.Item("Y_RANKU") = 3
                    Else
                        If dRankT_B < dRankY_C - dRankY_A Then '中段
                            rowRankSEL.Item("Y_RANKU") = 2
                        Else '下段
                            rowRankSEL.Item("Y_RANKU") = 1
                        End If
                    End If
                Else

                    dRankT_B = dRankT_B + dRankT_A

                    If dRankT_B < dRankY_A Then '上段
                        rowRankSEL.Item("Y_RANKU") = 3
                    Else
                        If dRankT_B < dRankY_B Then '中段
                            rowRankSEL.Item("Y_RANKU") = 2
                        Else '下段
                            rowRankSEL.Item("Y_RANKU") = 1
                        End If
                    End If
                End If

			End If
		Next 
		
	End Sub
	'機能終了-------------------------------------------------------------------------------
	'
	'機能説明　アイテム数量集計処理
	'
	'機能終了-------------------------------------------------------------------------------
	Private Sub subランクアイテム数()
		
		Dim intCount As Integer
		Dim intMax As Integer
		
		Dim intRan1 As Integer
		Dim intRan2 As Integer
		
		Dim rowRankSEL As DataRow
		
		' Only indexes 1 to 16 are reset; index 0 is never written here.
		For intCount = 1 To 16
			ModSK5110A_Main.gintZone_Count(intCount) = 0
		Next 
		
		intMax = ModSK5110A_Main.gdtbMain.Rows.Count
		
		' T_RANKU and Y_RANKU are read from every row, so both rank passes must have run on the
		' current gdtbMain first; a DBNull in either column fails the implicit Integer conversion.
		For intCount = 0 To intMax - 1
			
            rowRankSEL = ModSK5110A_Main.gdtbMain.Rows(intCount)

            intRan1 = rowRankSEL.Item("T_RANKU")
            intRan2 = rowRankSEL.Item("Y_RANKU")
			
			' The zone number equals (3 - T_RANKU) * 4 + (4 - Y_RANKU). Ranks 2 and 1 give 4 + 3 =
			' 7, ranks 3 and 3 give 1, and ranks 0 and 0 give 16; each hit also adds one to the
			' same index of gintZone_Count.
			Select Case intRan1
				
				Case 3 '上
					
					Select Case intRan2
						Case 3
                            rowRankSEL.Item("ZONE") = 1
							ModSK5110A_Main.gintZone_Count(1) = ModSK5110A_Main.gintZone_Count(1) + 1
						Case 2
                            rowRankSEL.Item("ZONE") = 2
							ModSK5110A_Main.gintZone_Count(2) = ModSK5110A_Main.gintZone_Count(2) + 1
						Case 1
                            rowRankSEL.Item("ZONE") = 3
							ModSK5110A_Main.gintZone_Count(3) = ModSK5110A_Main.gintZone_Count(3) + 1
						Case 0
                            rowRankSEL.Item("ZONE") = 4
							ModSK5110A_Main.gintZone_Count(4) = ModSK5110A_Main.gintZone_Count(4) + 1
						' A Y_RANKU outside 0 to 3 leaves ZONE unchanged and counts nothing, and a
						' T_RANKU outside 0 to 3 matches no outer Case, with the same effect.
						Case Else
					End Select
					
				Case 2 '中
					
					Select Case intRan2
						Case 3
                            rowRankSEL.Item("ZONE") = 5
							ModSK5110A_Main.gintZone_Count(5) = ModSK5110A_Main.gintZone_Count(5) + 1
						Case 2
                            rowRankSEL.Item("ZONE") = 6
							ModSK5110A_Main.gintZone_Count(6) = ModSK5110A_Main.gintZone_Count(6) + 1
						Case 1
                            rowRankSEL.Item("ZONE") = 7
							ModSK5110A_Main.gintZone_Count(7) = ModSK5110A_Main.gintZone_Count(7) + 1
						Case 0
                            rowRankSEL.Item("ZONE") = 8
							ModSK5110A_Main.gintZone_Count(8) = ModSK5110A_Main.gintZone_Count(8) + 1
						Case Else
					End Select
					
				Case 1 '下
					
					Select Case intRan2
						Case 3
                            rowRankSEL.Item("ZONE") = 9
							ModSK5110A_Main.gintZone_Count(9) = ModSK5110A_Main.gintZone_Count(9) + 1
						Case 2
                            rowRankSEL.Item("ZONE") = 10
							ModSK5110A_Main.gintZone_Count(10) = ModSK5110A_Main.gintZone_Count(10) + 1
						Case 1
                            rowRankSEL.Item("ZONE") = 11
							ModSK5110A_Main.gintZone_Count(11) = ModSK5110A_Main.gintZone_Count(11) + 1
						Case 0
                            rowRankSEL.Item("ZONE") = 12
							ModSK5110A_Main.gintZone_Count(12) = ModSK5110A_Main.gintZone_Count(12) + 1
						Case Else
					End Select
					
				Case 0
					
					Select Case intRan2
						Case 3
                            rowRankSEL.Item("ZONE") = 13
							ModSK5110A_Main.gintZone_Count(13) = ModSK5110A_Main.gintZone_Count(13) + 1
						Case 2
                            rowRankSEL.Item("ZONE") = 14
							ModSK5110A_Main.gintZone_Count(14) = ModSK5110A_Main.gintZone_Count(14) + 1
						Case 1
                            rowRankSEL.Item("ZONE") = 15
							ModSK5110A_Main.gintZone_Count(15) = ModSK5110A_Main.gintZone_Count(15) + 1
						Case 0
                            rowRankSEL.Item("ZONE") = 16
							ModSK5110A_Main.gintZone_Count(16) = ModSK5110A_Main.gintZone_Count(16) + 1
						Case Else
					End Select
			End Select
		Next 
		
	End Sub
End Class
