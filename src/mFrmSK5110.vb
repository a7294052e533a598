' Starts the program and prepares a print range form that does the actual work. The Shared Main
' runs this small form. Its Load handler opens the common database layer, gives one connection to
' the global helper objects, copies the initial settings into globals, reads the screen definition
' XML, and loads code names. Its Shown handler connects the print range form's events to handlers
' in this class, passes it the definition arrays, fills its header and footer panels, and shows it
' modally. When that dialog returns, this form closes, and FormClosed writes back a few settings
' and releases the shared objects.
Option Strict Off
Option Explicit On

Imports System.Drawing.Color
Imports ActiveReports
Imports System.Math
Imports System.Text
Imports System.IO
Imports System.Diagnostics
Imports clsCommDB
Imports cls共通処理

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class mFrmSK5110
    Inherits System.Windows.Forms.Form
    '============================================================================
    '
    '       クラス：mFrmSK5110
    '       概  要：ルーティング別仕入実績表
    '       備  考：
    '
    '============================================================================
    '----->Event FrmSK5110_Shown()
    '----->Event mFrmSK5110_FormClosed()
    '----->Event mFrmSK5110_Load()
    '----->Sub subCommand_処理()
    '----->Sub subSNAME_GET()
    '----->Sub Main()

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    '-----------------------------------------------------------------
    ' 宣言エリア
    '-----------------------------------------------------------------
    Dim mblnDBOpen As Boolean
    '   ==================  画面定義 XML 用  ===================
    Private mstr画面定義_File As String = "\INI\SK5110_ﾙｰﾃｨﾝｸﾞ別仕入実績表.xml"
    ''' <summary>
    ''' Full path of the screen definition file, built in subXml_画面定義_Read from the startup path
    ''' plus the relative name above. That name already begins with a backslash, so no separator is
    ''' inserted.
    ''' </summary>
    Private mstrXml画面定義_File As String
    ''' <summary>
    ''' The definition file is decoded with this code page before deserializing, so its text must be
    ''' Shift_JIS unless it starts with a byte order mark.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

    ''' <summary>
    ''' Holds a fresh empty instance until a successful XML read replaces it. Shown reads the
    ''' printer name from it.
    ''' </summary>
    Public mXml画面定義 As XmlData = New XmlData
    ' データの読込と保管に必要なオブジェクト
    Private serializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlData))


    Dim mdecRec_Cnt As Decimal = 0                              'レコードカウント
    Dim mdecRec_Cnt_M As Decimal = 0                            'レコードカウント
    Dim mdecRec_Cnt_T As Decimal = 0                            'レコードカウント

    Dim mTxtBox As NnsTextBox.NnsTextBox


    Dim mintTag As Integer

    ''' <summary>
    ''' Receives the raw argument string from Command() in Load. The processing type is taken from
    ''' gudtCommandData instead.
    ''' </summary>
    Dim mstrCommand As String   ' コマンド行パラメタ

    Dim mintBakGot_e As Integer

    '店舗フリー（共通）
    Dim mblntenpoFree_Get1 As Boolean = False
    '部門フリー（共通）
    Dim mblnbumonFree_Get102 As Boolean = False
    '季節フリー（共通）
    Dim mblnkisetFree_Get105 As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form は、コンポーネント一覧に後処理を実行するために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'mFrmSK5110
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(104, 19)
        Me.ControlBox = False
        ' Left enabled: Mono does not close a disabled form, so neither F1 nor message 90 could end the program.
        Me.ForeColor = System.Drawing.Color.White
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "mFrmSK5110"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.TransparencyKey = System.Drawing.Color.White
        Me.ResumeLayout(False)

    End Sub

    '---------------------------------------------------------------------------------------
    ' サブルーチン名   フォームLoad メインルーチン
    '---------------------------------------------------------------------------------------
    Private Sub mFrmSK5110_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '-------------------------------------------------------------------------------
        '　画面定義の初期化
        '-------------------------------------------------------------------------------
        gstrVER = "Ver " & Me.ProductVersion    ' バージョン

        'ソリューション名を取得
        gstrAPL_PATH = System.Windows.Forms.Application.StartupPath

        'データベース接続文字列を取得し、オープンする
        gobjCommDB.mstrPATH = gstrAPL_PATH
        ' End stops the process at once without raising FormClosed, so a failed start saves no
        ' settings and closes nothing.
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If
        '作成したConnectionオブジェクトを取得（23/04/21見直しMATE対応）
        If mcnnMate.State = ConnectionState.Closed Then
            ' A new connection is opened only when the shared one is still closed.
            If gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            mcnnMate = gobjCommDB.mcnnMate
            ' True means this form owns the connection, and FormClosed must close it.
            mblnDBOpen = True
        Else
            ' An already open connection is adopted as it is, and closing it is left to whoever
            ' opened it.
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If
        ' Every helper object and subform gets the same connection, so all queries in this program
        ' share one session.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate                   ' １は、DataAdpterがエラーになる
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate                   ' もともとすでにオープンしたオブジェクトがあり（mCnnなので）
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        ' Helpers that take gobjCommDB use the same common layer, including its message lookup and
        ' initial settings.
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSname.mobjcommDB = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB                  'プリントモジュール

        'ＤＢタイム取得後共通項目を設定
        gobjCommDB.pfcGetSysdate()
        ' These database date and time values are overwritten further down by the local clock.
        gintSTART_Date = gobjCommDB.mintSYSDATE             ' システム日付取得 yyyymmdd形式
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time        ' システム時間取得 HHmmss形式

        ' Each initial setting is copied into a global. Only the operator, operator level and last
        ' CSV write path are written back when the form closes.
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintIni複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示    '0以外は入荷割戻値

        ' Command() returns everything after the program name, or an empty string when there are
        ' no arguments.
        mstrCommand = Command()                           ' コマンドライン取得

        subXml_画面定義_Read()
        ' An unreadable definition closed the form, and FormClosed has released the shared objects.
        If Me.IsDisposed Then Exit Sub

        ' The system array is cleared and the company key is set in element 0 before the fetch.
        ' The start month and closing day are then read from the same element.
        gobjSystm.subシステム_Clear_All()
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME

        '--------------------------------------------
        '   日付管理クラスへ値の設定
        gobj日付管理.mint週開始 = gintIni週開始曜日
        ' The date manager needs the week start, period start and closing day before any date
        ' range is computed.
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日
        '--------------------------------------------

        'システム時刻を取得する
        gintSTART_Date = Format(Now, "yyyyMMdd")                    ' システム日付取得 yyyymmdd形式
        ' These lines replace the database values read earlier with the local clock. Format
        ' returns text that is converted to an integer, so a time of 9:05:07 becomes "090507" and
        ' then 90507, losing the leading zero.
        gintSTART_Time = Format(Now, "HHmmss")                      ' システム時間取得 HHmmss形式

        'DataTable項目宣言
        Call subMainDataTable_Set()
        Call subTotalDataTable_Set()
        Call subSNAMEDataTable_Set()

        ' ｺｰﾄﾞ名称（SNAME）を取得する
        Call subSNAME_GET()

    End Sub

    '---------------------------------------------------------------------------------------
    ' サブルーチン名   : フォームClose処理
    '---------------------------------------------------------------------------------------
    Private Sub mFrmSK5110_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Written back as text. Operator 123 becomes "00123", and level 5 becomes "5", because the
        ' "0" pattern gives at least one digit without padding.
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        gobjCommDB.psb共通終了()
        ' Only a connection that Load opened here is closed. An adopted one stays open.
        If mblnDBOpen = True Then
            gobjCommDB.mcnnMate.Close()    '20/04/21データーベースクローズ
        End If

        ' After these references are cleared, any later use of these objects in this run would
        ' meet Nothing.
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSystm = Nothing
        gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing
    End Sub

    '---------------------------------------------------------------------------------------
    ' サブルーチン名   FrmSK5110_Shown メインルーチン
    '---------------------------------------------------------------------------------------
    Private Sub FrmSK5110_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim intWk_C As Integer
        ' Mono still raises Shown for a form that Load closed (message 90); it is disposed by then.
        If Me.IsDisposed Then Exit Sub

        ' This form only configures the print range form and waits. Display, printing, PDF and CSV
        ' output run inside that form through the handlers attached here.
        With gFrmプリント範囲
            'デリゲート作成（ファンクションキー用）
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            'デリゲート作成（テキスト変更用）
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            'デリゲート作成（ラジオボックス変更用）
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            'デリゲート作成（チェックボックス変更用）
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg

            'XMLファイル名の引継ぎ（ディレクトリ．アプリケーション名は取得済み）
            .mstr画面定義_File = mstr画面定義_File


            ' Each definition array filled by the XML read is handed to the print range form, so
            ' it builds its command, checkbox, radio and item fields from the same data.
            ReDim .gudtCommandData(UBound(gudtCommandData) + 1)
            .gudtCommandData = gudtCommandData

            ReDim .gudtチェックボックス項目Data(UBound(gudtチェックボックス項目Data) + 1)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data

            ReDim .gudtラジオボックス項目Data(UBound(gudtラジオボックス項目Data) + 1)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data

            ReDim .gudt項目Data(UBound(gudt項目Data) + 1)
            .gudt項目Data = gudt項目Data

            ' The report title comes from the memo of the first item definition, with trailing
            ' spaces removed.
            gHeaderTitle = .gudt項目Data(0).mstrMemo1.TrimEnd

            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "") 'フォームタイトル設定

            '------------------------------------------------------------------------------------------
            '　ヘッダーパネル定義
            '------------------------------------------------------------------------------------------
            .CntHP.mcntHP_Init()
            .CntHP.mcntHP_NAME(0) = gHeaderTitle ' フォームタイトル(0: 画面ID+タイトル)
            .CntHP.mcntHP_NAME(1) = gstrIni名称  ' 会社名(1: 会社名)
            .CntHP.mcntHP_NAME(2) = gstrVER      ' バージョン(2: バージョン)
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            ' The "####0" pattern prints at least one digit with no padding, so shop 7 shows as
            ' "7".
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")

            '20180725 プリンタ名称の併記を追加
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                ' Slot 11 is filled only when the definition names a printer. Otherwise it keeps
                ' whatever mcntHP_Init set.
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If

            .CntHP.mcntHP_Disp()    ' ヘッダーパネル表示


            '------------------------------------------------------------------------------------------
            '　フッターパネル定義
            '------------------------------------------------------------------------------------------
            .CntFP.mcntFP_Init()            ' 初期化
            '-----> マスター初期化
            '-----> F1〜F9、F12（上段.下段）を使用
            .CntFP.mcntFPintF_FUNC(0) = True
            ' Slots 1 to 12 are the upper row for F1 to F12. Slot 12+n is the lower-row button on
            ' key Fn, which is why slots 13 and 17 are labelled F1 and F5.
            .CntFP.mcntFPintF_FUNC(1) = True '(1:F1)
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = LightCoral
            .CntFP.mcntFPcolFColor(1) = Black
            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = LightPink
            .CntFP.mcntFPcolFColor(3) = Red
            .CntFP.mcntFPintF_FUNC(5) = True
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示
            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字
            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ
            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ
            .CntFP.mcntFPintF_FUNC(9) = False
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再分析"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ
            .CntFP.mcntFPintF_FUNC(12) = False
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "実行"
            .CntFP.mcntFPcolBColor(12) = White
            .CntFP.mcntFPcolFColor(12) = Black

            '------>管理者機能追加
            .CntFP.mcntFPintF_FUNC(13) = False
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = LightGray
            .CntFP.mcntFPcolFColor(13) = Black
            '------>メンテナンス追加
            .CntFP.mcntFPintF_FUNC(17) = False
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(17) = LightGray
            .CntFP.mcntFPcolFColor(17) = Black

            ' Copies the footer flag of each of the 24 slots into the print range form's Fkey
            ' array before the buttons are drawn.
            For intWk_C = 1 To 24       'ファンクション設定
                .Fkey(intWk_C) = .CntFP.mcntFPintF_FUNC(intWk_C)
            Next

            .CntFP.cntsubFP_Disp(1)                 ' Button表示

            .mblnChk_Cancel = False
            '-------------------------------------------------------
            '-------------------------------------------------------
            '--->Title変更（担当名)
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            ' Slot 8 is redrawn with the operator padded to five digits, so operator 42 changes
            ' from "42" to "00042".
            .CntHP.mcntHP_Disp()                        ' ヘッダーパネル表示

            '-------------------------------------------------------
            ' 使用不能なファンクションをここに設定する（F**=False）
            '-------------------------------------------------------
            .Fkey(1) = True    ' 終了処理
            ' These settings override the footer flags copied above. F3, F13 and F17 become usable
            ' even though their buttons were defined with False, and F12 is turned off.
            .Fkey(3) = True    ' 中止
            .Fkey(5) = True    '表示
            .Fkey(6) = True    '即印字
            .Fkey(7) = True    'ＰＤＦ
            .Fkey(8) = True    'ＣＳＶ
            .Fkey(12) = False   'トリガーファンクション
            .Fkey(13) = True    '担当者
            .Fkey(17) = True    '設定
            ' subFkey_Function applies the Fkey array set above, so it must run after every
            ' override.
            .subFkey_Function()

            ' Command行によって処理タイプを設定する
            Call subCommand_処理()

            ' ShowDialog blocks until the print range form closes. Closing this main form then
            ' ends Application.Run and raises FormClosed.
            .ShowDialog()
            Me.Close()
        End With
    End Sub

    '-----------------------------------------------------------
    '   サブルーチン名  : subCommand_処理
    '   機能            : Command行によって処理を設定する
    '   返        値    : なし
    '   機能説明        : ReadMeのコマンドに沿うような設定をする
    '   備        考    :
    '-----------------------------------------------------------
    Private Sub subCommand_処理()

        ' An empty first parameter gives type 0. Otherwise Val reads the leading number, so "2"
        ' gives 2, "3x" gives 3 and "x" gives 0. CInt rounds halves to even, so "2.5" gives 2.
        If gudtCommandData(1).mstrConnand = "" Then
            gint処理タイプ = 0
        Else
            gint処理タイプ = CInt(Val(gudtCommandData(1).mstrConnand))
        End If

    End Sub

    '-----------------------------------------------------------
    '   サブルーチン名  : subSNAME_GET
    '   機能            : ＳＮＡＭＥ取得処理
    '   返        値    :
    '   機能説明        :
    '   備        考    :
    '-----------------------------------------------------------
    Private Sub subSNAME_GET()
        Dim intCnt As Integer

        ' Looks up sub codes 1 to 10 under main code 58 for the company. The keys are reset on
        ' each pass because element 0 also receives each fetched row.
        With gobjSname
            'その他名称の取得
            For intCnt = 1 To 10
                .mudtSNAME(0).mintKAISYA = gintIni会社
                .mudtSNAME(0).mintMAIN = 58
                .mudtSNAME(0).mlngSUB = intCnt
                ' When a code is not found, its gHINKUBN entry keeps its earlier name and values.
                If .fncその他名_get() Then
                    gHINKUBN(intCnt).strNAME = Trim(.mudtSNAME(0).mstrNM)
                    gHINKUBN(intCnt).intVALUE1 = CInt(.mudtSNAME(0).mdecVALUE1)
                    ' The second value is always the first plus 100. A stored 3.0 gives 3 and 103,
                    ' and CInt rounds halves to even, so 2.5 gives 2 and 102.
                    gHINKUBN(intCnt).intVALUE2 = CInt(.mudtSNAME(0).mdecVALUE1) + 100
                End If
            Next
        End With

    End Sub

    '-----------------------------------------------------------------
    ' サブルーチン名   : Sub Main
    '       機能       :
    '       引数       :なし
    '       返り値     :なし
    '-----------------------------------------------------------------
    <System.STAThread()> _
    Public Shared Sub Main()
        ' Application.Run raises Load and then Shown on this form, and returns when the form
        ' closes. STAThread is required for the Windows Forms dialogs the program opens.
        Dim objForm As New mFrmSK5110()

        System.Windows.Forms.Application.Run(objForm)

    End Sub

    '-----------------------------------------------------------------
    ' サブルーチン名   　　subXml_画面定義_Read（メニューから依存）
    '       機能        ：画面定義（Request）Xml 読込処理
    '       引数       : なし
    '       返り値     : なし
    '-----------------------------------------------------------------
    Private Sub subXml_画面定義_Read()
        '---->画面定義ファイルのパスをセット
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

        ' Either branch ends in subXml_to_項目Data, so the item arrays are filled from the file when
        ' it exists, or from the defaults that subXML_NoFile sets when it does not.
        Dim objStreamReader As StreamReader     'リーダー
        Dim objException As Exception           'エラー

        'ファイルが存在していなければ明細を作成する
        If File.Exists(mstrXml画面定義_File) Then

            ' Xmlファイル 読み込み---------------------------
            objStreamReader = New StreamReader(mstrXml画面定義_File, Shift_JIS)

            ' The Try covers both deserializing and applying the data, so a failure in
            ' subXml_to_項目Data also takes the error path below.
            Try
                ' シリアル化された XMLデータを、オブジェクトに変換する
                mXml画面定義 = CType(serializer.Deserialize(objStreamReader), XmlData)

                ' Xmlファイルを閉じる
                objStreamReader.Close()

                '情報を項目Dataに反映させる(共通プログラム)
                Call subXml_to_項目Data()

            Catch objException
                'エラー処理
                With gobjCommDB
                    ' Message 90 is shown only when the message table returns it. The reader is
                    ' then closed and the form is closed while Load is still running.
                    If .FncGET_MSG(90, 90) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With

                ' Xmlファイルを閉じる
                objStreamReader.Close()

                'アプリケーションを閉じる
                Me.Close()                          '終了

            End Try

            '----------------------------------------------------------------------------------------------------------
        Else
            'xmlファイルが存在しない場合は初期セットを行なう
            Call subXML_NoFile()

            '情報を項目Dataに反映させる(共通プログラム)
            Call subXml_to_項目Data()
        End If
    End Sub

End Class
