Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System.IO

Partial Public Class mFrmSK5110
    Inherits System.Windows.Forms.Form

#Region "  変数定義"

#End Region

#Region " 画面定義"
    ''' <summary>
    ''' Writes the default definition file. Shift_JIS and serializer must be set before this runs.
    ''' Each field string follows the column order listed in Xml名称, with "Dummy" in the first column
    ''' so that real values start at index 1 after Split.
    ''' </summary>
    Private Sub subXML_NoFile()
        '機能         :デフォルトＸＭＬデータ設定（実際は設定画面で行う）
        '**************************************************************************

        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"

        'ヘッダー出力項目定義
        mXml画面定義.Xmlタイトル = "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,ﾙｰﾃｨﾝｸﾞ別仕入実績表                                        ,                  ,"
        ' Reading by the Xml名称 columns, InitTo 0000000099999 with NnsMaxByte 0000000005 allows
        ' store values up to 99999, five digits.
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:   ,0010,003,0220,0110,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        ' Each field string splits into 20 parts: Dummy at 0, Name at 1, Flag to Meno2 at 2 to 18
        ' in the Xml名称 order, and an empty part at 19 left by the trailing comma. Here Flag is
        ' 0000 and CopyFlag 00000000, where the store entry has 0010 and 00000001.
        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0000,000,0220,0160,0000,0000,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        ' Key 001 is shared with the four 年月日 entries, so Key values are not unique across the
        ' definitions.
        mXml画面定義.Xml日付 = "Dummy,在庫基準日*:   ,0000,001,0220,0360,0000,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000088888888,0000000007,00000000,基準日付を設定してください。                                   ,                  ,"

        ' By the Xml名称 columns, InitTo 9999 with a 4-byte limit matches the ０－９９９９ range in Memo1.
        ' The 分類 entry below uses the same bounds.
        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0215,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0000,005,0220,0265,0000,0000,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        ' Name and NoteContents differ here: アイテム against 部門. Flag 0010 and Tabs 0001 match the
        ' store entry, while Inde is 0002.
        mXml画面定義.Xml部門 = "Dummy,アイテム*:     ,0010,006,0220,0160,0002,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        ' 仕入先 allows six digits (InitTo 999999, limit 6), and メーカー below allows nine (999999999,
        ' limit 9).
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0000,007,0220,0386,0000,0000,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,メーカー*: ,0000,008,0220,0365,0000,0000,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
        ' 商品 has the widest numeric bound of these entries: InitTo is thirteen 9s with a 13-byte
        ' limit.
        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,010,0220,0415,0000,0000,0101,00001,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,得意先*:     ,0000,012,0220,0554,0000,0000,0022,00001,0000,得意先　              ,000000001,0000000000000,0000000999999,0000000005,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        ' 担当者 allows five digits, with InitTo 99999 and a 5-byte limit.
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0234,0000,0000,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0498,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"

        ' By the Xml名称 columns, InitFrom 70, InitTo 90 and a 2-byte limit bound this entry to
        ' two-digit values from 70 to 90.
        mXml画面定義.Xml委託 = "Dummy,ランク設定 :   ,0000,019,0220,0480,0000,0000,0999,00001,0001,　　                  ,000000001,0000000000070,0000000000090,0000000002,00000000,ＡＢランクの累積構成比を設定してください。　             　　　,                  ,"
        ' Like ランク設定 and レジ番号, this Name has no asterisk before the colon, and like ランク設定 its Note
        ' column is 0001.
        mXml画面定義.Xmlレポート = "Dummy,レポート : ,0000,015,0220,0520,0000,0000,0999,00001,0001,レポート　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レポート番号を設定してください。　０－９９９９  　　       ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0220,0430,0000,0000,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"
        ' Unlike the numeric entries, InitFrom is blank here and InitTo is fifteen "z" characters
        ' with a 15-byte limit.
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0436,0000,0000,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
        mXml画面定義.Xmlカラー = "Dummy,カラー*: 　　,0000,021,0220,0436,0000,0000,1308,00001,0000,カラー　　            ,000000001,0000000000000,0000000000999,0000000003,00000001,カラー番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*: 　　,0000,021,0220,0486,0000,0000,1306,00001,0000,サイズ                ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"

        ' Flag 0010 with a non-zero Inde appears on 店舗 (0001), 部門 (0002) and this entry (0003).
        ' 年月日２ pairs Flag 0001 with Inde 0004.
        mXml画面定義.Xml季節 = "Dummy,シーズン*: 　　,0010,021,0220,0210,0003,0001,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000009999,0000000001,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"

        ' The four 年月日 entries share Key 001, Note 0002, and InitTo 99999999 with an 8-byte limit.
        ' PosY places them at 0210, 0310, 0486 and 0536.
        mXml画面定義.Xml年月日 = "Dummy,店頭投入日*: ,0000,001,0220,0210,0000,0000,0900,00001,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,仕入対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,仕入期間*: ,0001,001,0220,0310,0004,0001,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"

        'チェックボックス定変数定義
        mXml画面定義.Xmlチェック1 = "Dummy,0,プリント店舗,220,430,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
        ' This has the same 40-part layout as Xmlチェック1. Its second box, 店舗合計, has flag 0, so only
        ' the first box reads True.
        mXml画面定義.Xmlチェック2 = "Dummy,0,０を印字する,220,500,590,062,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"

        'ラジオボタン定義変数定義
        mXml画面定義.Xmlラジオ1 = "　Dummy,0,縦軸項目　　,820,100,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"
        ' Boxes 7 and 8 have flag 0 here but must stay, or the string falls short of the 39 parts
        ' the reader needs.
        mXml画面定義.Xmlラジオ2 = "　Dummy,0,期間指定    ,010,100,200,300,1,040,040,日 次   ,1,040,080,週      ,1,040,120,月　次  ,1,040,160,４半期  ,1,040,200,年　次  ,1,040,240,期間指定        ,0,588,014,box7,0,588,014,box8,"
        ' ラジオ3 repeats the eight box captions and positions of ラジオ1. It differs only in the group
        ' caption and the group's Y position, 360 against 100.
        mXml画面定義.Xmlラジオ3 = "　Dummy,0,横軸項目    ,820,360,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"

        ' Header strings also start with "Dummy", so labels begin at index 1.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,TOTAL,65 U/Select,60 OEM,12 ORG/Ⅰ,13 ORG/Ⅱ,45 Va/select,90 Repert,97 Outlet/J,98 Outlet/K,その他,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        ' After Split, kind 2 labels run from 仕入計 at index 1 to Ｒｅ率 at index 9, and every later
        ' part is empty.
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,仕入計,全仕構,縦構成,型数,仕入数,Ｒｅ額,横構成,平均単,Ｒｅ率,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,アイテム,名称,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        ' Kind 4 holds only empty parts after Dummy, so every label it yields is empty.
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        ' subXml_to_項目Data copies this value as is into gstrPrinterNm.
        mXml画面定義.Xmlプリンター = ""

        Dim objStrmWriter As StreamWriter
        ' Append is False, so an existing file at this path is replaced whole, not added to.
        objStrmWriter = New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        ' The whole mXml画面定義 object is written in one call through the serializer field, so every
        ' property set above lands in the same file.
        serializer.Serialize(objStrmWriter, mXml画面定義)
        ' Close flushes the buffered text and releases the file. Until then the file on disk may
        ' be incomplete.
        objStrmWriter.Close()
    End Sub
#End Region

#Region " mXmlへのデータセット"
    ''' <summary>
    ''' Copies every definition string into the global setting arrays. The slot numbers are fixed:
    ''' fields 0 to 23, check boxes 1 and 2, radio groups 1 to 3, and header kinds 1 to 4.
    ''' Renumbering a call moves a definition onto another slot.
    ''' </summary>
    Private Sub subXml_to_項目Data()
        ' strWk is reused for every definition. Each Split replaces it with a new array, so no
        ' parts carry over from the previous string.
        Dim strWk() As String

        ' Slot 0 gets mintHome 14 before the title definition is converted into the same slot just
        ' below.
        gudt項目Data(0).mintHome = 14  'フォーカスセット無し

        'データ定義設定（各要素）    
        strWk = Split(mXml画面定義.Xmlタイトル, ",")
        ' The title string goes to slot 0 and the store string to slot 1. Slot numbers come from
        ' these calls, not from the Key column.
        Call sub各項目定義変換処理(strWk, 0)

        'データ定義設定（各要素）      
        strWk = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strWk, 1)

        strWk = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(strWk, 2)

        strWk = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(strWk, 3)

        strWk = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(strWk, 4)

        strWk = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(strWk, 5)

        strWk = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strWk, 6)

        strWk = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strWk, 7)

        strWk = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strWk, 8)

        strWk = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strWk, 9)

        strWk = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(strWk, 10)

        strWk = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strWk, 11)

        strWk = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(strWk, 12)

        strWk = Split(mXml画面定義.Xml委託, ",")
        ' ランク設定, bounded 70 to 90, lands in slot 13 even though its Key column is 019.
        Call sub各項目定義変換処理(strWk, 13)

        strWk = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(strWk, 14)

        strWk = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(strWk, 15)

        strWk = Split(mXml画面定義.Xml品番, ",")
        ' 品番, カラー, サイズ and 季節 all carry Key 021, yet they go to slots 16 to 19.
        Call sub各項目定義変換処理(strWk, 16)

        strWk = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strWk, 17)

        strWk = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strWk, 18)

        strWk = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strWk, 19)

        ' The four 年月日 strings, all with Key 001, fill slots 20 to 23 in order.
        strWk = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(strWk, 20)

        strWk = Split(mXml画面定義.Xml年月日２, ",")
        Call sub各項目定義変換処理(strWk, 21)

        strWk = Split(mXml画面定義.Xml年月日３, ",")
        Call sub各項目定義変換処理(strWk, 22)

        strWk = Split(mXml画面定義.Xml年月日４, ",")
        Call sub各項目定義変換処理(strWk, 23)

        'チェックボックス定義設定
        strWk = Split(mXml画面定義.Xmlチェック1, ",")
        ' Check box data uses slots 1 and 2 only, and no call here fills slot 0.
        Call subチェックボックス定義変換処理(strWk, 1)

        'チェックボックス定義設定
        strWk = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(strWk, 2)

        'ラジオボタン定義設定
        strWk = Split(mXml画面定義.Xmlラジオ1, ",")
        Call subラジオボックス定義変換処理(strWk, 1)
        'ラジオボタン定義設定
        strWk = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(strWk, 2)
        'ラジオボタン定義設定
        strWk = Split(mXml画面定義.Xmlラジオ3, ",")
        Call subラジオボックス定義変換処理(strWk, 3)

        '帳票ヘッダー項目設定・・・種別NO=1
        strWk = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        ' Header kinds 1 to 4 take strings A to D in order. The converter receives the kind
        ' number, not the letter.
        Call sub帳票ヘッダー項目定義変換処理(strWk, 1)

        '帳票ヘッダー項目設定・・・種別NO=2
        strWk = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(strWk, 2)

        '帳票ヘッダー項目設定・・・種別NO=3
        strWk = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(strWk, 3)

        '帳票ヘッダー項目設定・・・種別NO=4
        strWk = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(strWk, 4)

        'プリンター設定
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        'Command項目設定
        strWk = Split(mstrCommand, ",")
        ' mstrCommand is split on commas like the definitions above. How its parts are read is
        ' decided by subＣｏｍｍａｎｄ項目定義変換処理.
        Call subＣｏｍｍａｎｄ項目定義変換処理(strWk)

    End Sub
    ''' <summary>
    ''' Reads one split check box definition into slot intI. Index 0 is the "Dummy" placeholder and
    ''' is never read. Index 1 is the flag, 2 the group caption, and 3 to 6 the group position and
    ''' size. Then come eight boxes of four parts each (flag, X, Y, caption), from index 7 to 38. A
    ''' string with fewer than 39 parts throws IndexOutOfRangeException, and a non-numeric flag or
    ''' coordinate makes CInt or CBool throw.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        gudtチェックボックス項目Data(intI).mintFlag = CInt(strData(1))
        ' The group caption is kept as stored, padding included. Only the per-box captions below
        ' are trimmed.
        gudtチェックボックス項目Data(intI).mstrGbxNm = strData(2)
        ' CInt drops leading zeros. From Xmlチェック1, parts 3 to 6 are "220", "430", "590" and "062",
        ' which give location (220, 430) and size 590 by 62.
        gudtチェックボックス項目Data(intI).mintLocationX = CInt(strData(3))
        gudtチェックボックス項目Data(intI).mintLocationY = CInt(strData(4))
        gudtチェックボックス項目Data(intI).mintSizeWidth = CInt(strData(5))
        gudtチェックボックス項目Data(intI).mintSizeHeight = CInt(strData(6))

        ' CBool of a numeric string is False only for zero, so "1" gives True. Example from
        ' Xmlチェック1: parts 7 to 10 are "1", "152", "024", "個別店舗", giving box 1 at (152, 24) with
        ' the caption 個別店舗.
        gudtチェックボックス項目Data(intI).mblnchkNm1Flag = CBool(strData(7))
        gudtチェックボックス項目Data(intI).mintchkNm1_X = CInt(strData(8))
        gudtチェックボックス項目Data(intI).mintchkNm1_Y = CInt(strData(9))
        ' Trim removes the padding around a caption, so "box3    " becomes "box3". Spaces inside a
        ' caption stay.
        gudtチェックボックス項目Data(intI).mstrchkNm1 = strData(10).Trim

        ' Box 2 of Xmlチェック1 reads flag "1", X 388, Y 24 and caption 店舗合計, so two boxes are flagged
        ' True in that group.
        gudtチェックボックス項目Data(intI).mblnchkNm2Flag = CBool(strData(11))
        gudtチェックボックス項目Data(intI).mintchkNm2_X = CInt(strData(12))
        gudtチェックボックス項目Data(intI).mintchkNm2_Y = CInt(strData(13))
        gudtチェックボックス項目Data(intI).mstrchkNm2 = strData(14).Trim

        gudtチェックボックス項目Data(intI).mblnchkNm3Flag = CBool(strData(15))
        gudtチェックボックス項目Data(intI).mintchkNm3_X = CInt(strData(16))
        gudtチェックボックス項目Data(intI).mintchkNm3_Y = CInt(strData(17))
        gudtチェックボックス項目Data(intI).mstrchkNm3 = strData(18).Trim

        gudtチェックボックス項目Data(intI).mblnchkNm4Flag = CBool(strData(19))
        gudtチェックボックス項目Data(intI).mintchkNm4_X = CInt(strData(20))
        gudtチェックボックス項目Data(intI).mintchkNm4_Y = CInt(strData(21))
        gudtチェックボックス項目Data(intI).mstrchkNm4 = strData(22).Trim

        gudtチェックボックス項目Data(intI).mblnchkNm5Flag = CBool(strData(23))
        ' Each box starts at index 7 + 4 × (box − 1) with its flag, followed by X, Y and caption.
        ' Box 5 therefore starts at 7 + 16 = 23.
        gudtチェックボックス項目Data(intI).mintchkNm5_X = CInt(strData(24))
        gudtチェックボックス項目Data(intI).mintchkNm5_Y = CInt(strData(25))
        gudtチェックボックス項目Data(intI).mstrchkNm5 = strData(26).Trim

        gudtチェックボックス項目Data(intI).mblnchkNm6Flag = CBool(strData(27))
        gudtチェックボックス項目Data(intI).mintchkNm6_X = CInt(strData(28))
        gudtチェックボックス項目Data(intI).mintchkNm6_Y = CInt(strData(29))
        gudtチェックボックス項目Data(intI).mstrchkNm6 = strData(30).Trim

        gudtチェックボックス項目Data(intI).mblnchkNm7Flag = CBool(strData(31))
        gudtチェックボックス項目Data(intI).mintchkNm7_X = CInt(strData(32))
        gudtチェックボックス項目Data(intI).mintchkNm7_Y = CInt(strData(33))
        gudtチェックボックス項目Data(intI).mstrchkNm7 = strData(34).Trim

        ' Box 8 takes parts 35 to 38, the last ones read. The empty part 39 left by the trailing
        ' comma is ignored.
        gudtチェックボックス項目Data(intI).mblnchkNm8Flag = CBool(strData(35))
        gudtチェックボックス項目Data(intI).mintchkNm8_X = CInt(strData(36))
        gudtチェックボックス項目Data(intI).mintchkNm8_Y = CInt(strData(37))
        gudtチェックボックス項目Data(intI).mstrchkNm8 = strData(38).Trim

    End Sub
    ''' <summary>
    ''' Same 39-part layout as the check box reader, but it fills gudtラジオボックス項目Data. Index 0 may
    ''' carry leading spaces, as the defaults do, because it is never read.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        ' The group flag is read the same way as in the check box reader. All three default radio
        ' strings carry 0 here.
        gudtラジオボックス項目Data(intI).mintFlag = CInt(strData(1))
        gudtラジオボックス項目Data(intI).mstrGbxNm = strData(2)
        gudtラジオボックス項目Data(intI).mintLocationX = CInt(strData(3))
        gudtラジオボックス項目Data(intI).mintLocationY = CInt(strData(4))
        gudtラジオボックス項目Data(intI).mintSizeWidth = CInt(strData(5))
        gudtラジオボックス項目Data(intI).mintSizeHeight = CInt(strData(6))

        ' In ラジオ1 and ラジオ3 every box flag is "1", so all eight convert to True. In ラジオ2, boxes 7
        ' and 8 convert to False.
        gudtラジオボックス項目Data(intI).mblnchkNm1Flag = CBool(strData(7))
        gudtラジオボックス項目Data(intI).mintchkNm1_X = CInt(strData(8))
        gudtラジオボックス項目Data(intI).mintchkNm1_Y = CInt(strData(9))
        gudtラジオボックス項目Data(intI).mstrchkNm1 = strData(10).Trim

        gudtラジオボックス項目Data(intI).mblnchkNm2Flag = CBool(strData(11))
        gudtラジオボックス項目Data(intI).mintchkNm2_X = CInt(strData(12))
        gudtラジオボックス項目Data(intI).mintchkNm2_Y = CInt(strData(13))
        gudtラジオボックス項目Data(intI).mstrchkNm2 = strData(14).Trim

        gudtラジオボックス項目Data(intI).mblnchkNm3Flag = CBool(strData(15))
        gudtラジオボックス項目Data(intI).mintchkNm3_X = CInt(strData(16))
        gudtラジオボックス項目Data(intI).mintchkNm3_Y = CInt(strData(17))
        gudtラジオボックス項目Data(intI).mstrchkNm3 = strData(18).Trim

        gudtラジオボックス項目Data(intI).mblnchkNm4Flag = CBool(strData(19))
        gudtラジオボックス項目Data(intI).mintchkNm4_X = CInt(strData(20))
        gudtラジオボックス項目Data(intI).mintchkNm4_Y = CInt(strData(21))
        gudtラジオボックス項目Data(intI).mstrchkNm4 = strData(22).Trim

        gudtラジオボックス項目Data(intI).mblnchkNm5Flag = CBool(strData(23))
        gudtラジオボックス項目Data(intI).mintchkNm5_X = CInt(strData(24))
        gudtラジオボックス項目Data(intI).mintchkNm5_Y = CInt(strData(25))
        gudtラジオボックス項目Data(intI).mstrchkNm5 = strData(26).Trim

        gudtラジオボックス項目Data(intI).mblnchkNm6Flag = CBool(strData(27))
        gudtラジオボックス項目Data(intI).mintchkNm6_X = CInt(strData(28))
        gudtラジオボックス項目Data(intI).mintchkNm6_Y = CInt(strData(29))
        gudtラジオボックス項目Data(intI).mstrchkNm6 = strData(30).Trim

        gudtラジオボックス項目Data(intI).mblnchkNm7Flag = CBool(strData(31))
        gudtラジオボックス項目Data(intI).mintchkNm7_X = CInt(strData(32))
        gudtラジオボックス項目Data(intI).mintchkNm7_Y = CInt(strData(33))
        gudtラジオボックス項目Data(intI).mstrchkNm7 = strData(34).Trim


        ' For ラジオ2, box 8 is the placeholder "0", "588", "014", "box8", which yields False at
        ' (588, 14) with the caption box8.
        gudtラジオボックス項目Data(intI).mblnchkNm8Flag = CBool(strData(35))
        gudtラジオボックス項目Data(intI).mintchkNm8_X = CInt(strData(36))
        gudtラジオボックス項目Data(intI).mintchkNm8_Y = CInt(strData(37))
        gudtラジオボックス項目Data(intI).mstrchkNm8 = strData(38).Trim


    End Sub
#End Region

End Class
