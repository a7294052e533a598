Option Strict Off
Option Explicit On

'============================================================================
'
'       モジュール：ModSK5110A_Main
'       概  要：ルーティング別仕入実績表　共通変数・共通関数
'
'============================================================================
Module ModSK5110A_Main

    '帳票ヘッダー項目
    Public Structure udt帳票ヘッダー項目Data
        ''' <summary>
        ''' Thirty heading texts, filled from fields 1 to 30 of one definition line. The CSV export
        ''' reads entry 3's Nm1 and Nm2 as the first two column headings. It reads entry 2's Nm1 to
        ''' Nm3 and Nm5 to Nm9 for every category block.
        ''' </summary>
        Dim mstrHeaderNm1 As String
        Dim mstrHeaderNm2 As String
        Dim mstrHeaderNm3 As String
        Dim mstrHeaderNm4 As String
        Dim mstrHeaderNm5 As String
        Dim mstrHeaderNm6 As String
        Dim mstrHeaderNm7 As String
        Dim mstrHeaderNm8 As String
        Dim mstrHeaderNm9 As String
        Dim mstrHeaderNm10 As String
        Dim mstrHeaderNm11 As String
        Dim mstrHeaderNm12 As String
        Dim mstrHeaderNm13 As String
        Dim mstrHeaderNm14 As String
        Dim mstrHeaderNm15 As String
        Dim mstrHeaderNm16 As String
        Dim mstrHeaderNm17 As String
        Dim mstrHeaderNm18 As String
        Dim mstrHeaderNm19 As String
        Dim mstrHeaderNm20 As String
        Dim mstrHeaderNm21 As String
        Dim mstrHeaderNm22 As String
        Dim mstrHeaderNm23 As String
        Dim mstrHeaderNm24 As String
        Dim mstrHeaderNm25 As String
        Dim mstrHeaderNm26 As String
        Dim mstrHeaderNm27 As String
        Dim mstrHeaderNm28 As String
        Dim mstrHeaderNm29 As String
        Dim mstrHeaderNm30 As String
    End Structure

    '品区分（SNAME 58）
    Public Structure udtHINKUBN
        ''' <summary>
        ''' strNAME is the category name that the CSV heading line repeats nine times per category.
        ''' The shown code reads no other field of this structure.
        ''' </summary>
        Dim strNAME As String
        Dim intVALUE1 As Integer
        Dim intVALUE2 As Integer
    End Structure

    '集計行のキー
    Public Structure udtItemData
        Dim intDBNRI As Integer
        Dim intBUNRI As Integer
        Dim intBUMON As Integer
        Dim decURKEI As Decimal
    End Structure

    '画面定義
    Public gudt項目Data(23) As Frmプリント範囲.udt項目Data
    ''' <summary>
    ''' The command loader stores commands at 1 to 5 from elements 0 to 4 of a definition line, and
    ''' it never sets index 0.
    ''' </summary>
    Public gudtCommandData(5) As Frmプリント範囲.udtCommandData
    Public gudtチェックボックス項目Data(2) As Frmプリント範囲.udtボックス項目Data
    Public gudtラジオボックス項目Data(3) As Frmプリント範囲.udtボックス項目Data
    ''' <summary>
    ''' Entries 0 to 4 exist, and the CSV export reads only entries 2 and 3.
    ''' </summary>
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data

    ''' <summary>
    ''' There are eleven entries. The CSV heading reads entries 1 to 10 in order, one per category
    ''' block, and entry 0 is not read.
    ''' </summary>
    Public gHINKUBN(10) As udtHINKUBN
    Public gItemData As udtItemData

    'データテーブル
    Public gdtbMain As New DataTable
    ''' <summary>
    ''' FncBUNRI_Ritu calls Rows.Find with two key values, so this table needs a two-column primary
    ''' key with DBNRI first and BUNRI second. It also needs columns UKEI0 to UKEI9.
    ''' </summary>
    Public gdtbTotal As New DataTable
    Public gdtbSNAME As New DataTable
    Public gdecUrkeiT(7) As Decimal

    Public gintPosition As Integer
    ''' <summary>
    ''' Only 2 and 3 change what mFrmRptPrint does after it runs the report, so any other value
    ''' behaves like 1 and leaves the viewer open.
    ''' </summary>
    Public gintPrintType As Integer
    Public gintDateSA As Integer
    Public gint処理タイプ As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gblnReData As Boolean

    ''' <summary>
    ''' This value appears in the report form caption and the CSV file name, and it is the first
    ''' argument of every CSV write.
    ''' </summary>
    Public gstrPGMID As String = "SK5110"
    Public gHeaderTitle As String
    Public gstrVER As String
    Public gstrAPL_PATH As String
    Public gstrPrinterNm As String

    '共通オブジェクト
    Public gobjCommDB As New clsCommDB.clsCommDB
    Public gobjTenpo As New cls共通処理.cls店舗
    Public gobjBumon As New cls共通処理.cls部門
    Public gobjTanto As New cls共通処理.cls担当者
    Public gobjSystm As New cls共通処理.clsシステム
    Public gobjSname As New cls共通処理.clsその他名称
    Public gobj日付管理 As New cls共通処理.cls日付管理
    ''' <summary>
    ''' A single shared dialog instance. The settings form reads its mintPassWord after ShowDialog
    ''' and compares it with gintIniSuperPassWord.
    ''' </summary>
    Public gobjPassWord As New cls共通処理.FrmPassWord
    Public gFrmMs_Get As New cls共通処理.FrmMs_Get
    Public gFrm集計明細 As New Frm集計明細.Frm集計明細
    Public gFrmプリント範囲 As New Frmプリント範囲.Frmプリント範囲
    Public mcnnMate As New Npgsql.NpgsqlConnection

    '共通設定（MATE.xml）
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintIni複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    ''' <summary>
    ''' When this is 1, the CSV export starts in gstrIniCSV_WRITE_PATHLast instead of
    ''' gstrIniCSV_WRITE_PATH. The Last path is overwritten only after an export whose headings and
    ''' detail rows were all written.
    ''' </summary>
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIniTotalPage As Integer
    Public gintIni下代表示 As Integer

    'ファンクションキーの色
    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.Plum
    Public gcolFＣＳＶ As Color = Color.Black

    'ランク処理用
    Public gintRbn1_Type As Integer
    Public gintRbn2_Type As Integer
    Public gintRbn3_Type As Integer
    Public gstrNameT As String
    Public gstrNameY As String
    Public gintRank_A As Integer
    Public gintRank_B As Integer
    Public gdecTU_Kosu As Decimal
    Public gdecTU_URkei As Decimal
    Public gdecTS_Kosu As Decimal
    Public gdecTS_Ukei As Decimal
    Public gdecTZ_Kosu As Decimal
    Public gdecTZ_Ukei As Decimal
    Public gdecTA_ritu As Decimal
    Public gdecTA_kin As Decimal
    Public gintZone_Count(16) As Integer

    '-----------------------------------------------------------
    '   機能  : 部門名称取得（不明の時は空白）
    '-----------------------------------------------------------
    Public Function gFnc部門名称取得(ByVal intBUMON As Integer) As String
        ' Both name lookups write their inputs into slot 0 of the shared gobjBumon and read the
        ' name back from the same slot, so one lookup's inputs can remain for the next. A failed
        ' lookup returns an empty string, and a found name is trimmed.
        With gobjBumon
            .mudtBUMON(0).mintKAISYA = gintIni会社
            .mudtBUMON(0).mintBUMON = intBUMON
            If .fnc部門_get() Then Return Trim(.mudtBUMON(0).mstrNM)
        End With
        Return ""
    End Function

    '-----------------------------------------------------------
    '   機能  : 分類名称取得（不明の時は空白）
    '-----------------------------------------------------------
    Public Function gFnc分類名称取得(ByVal intBUNRI As Integer) As String
        With gobjBumon
            .mudtBUMON(0).mintKAISYA = gintIni会社
            .mudtBUMON(0).mintBUNRI = intBUNRI
            If .fnc分類_get() Then Return Trim(.mudtBUMON(0).mstrNM)
        End With
        Return ""
    End Function

    '-----------------------------------------------------------
    '   機能  : 構成比（gdtbTotal の (DBNRI, BUNRI) 行の UKEI(intPos-1) に対する比率）
    '   返り値: "0.0%" 形式。行がない、または値が正でない時は空白
    '-----------------------------------------------------------
    Public Function FncBUNRI_Ritu(ByVal intPos As Integer, ByVal intDBNRI As Integer, ByVal intBUNRI As Integer, _
                                  ByVal decUKEI As Decimal) As String
        ' The key order is (DBNRI, BUNRI). The CSV export passes BUNRI 99999 here to reach the row
        ' for the division as a whole.
        Dim rowFind As DataRow = gdtbTotal.Rows.Find(New Object() {intDBNRI, intBUNRI})
        If rowFind Is Nothing Then Return ""
        ' intPos counts from 1 while the column suffixes count from 0, so intPos 1 reads UKEI0 and
        ' intPos 10 reads UKEI9.
        Dim decTotal As Decimal = CDec(rowFind.Item("UKEI" & Format(intPos - 1, "0")))
        If decUKEI <= 0 Or decTotal <= 0 Then Return ""
        ' The % format multiplies by 100, so 250 against a total of 1000 gives "25.0%".
        Return Format(decUKEI / decTotal, "0.0%")
    End Function

End Module
