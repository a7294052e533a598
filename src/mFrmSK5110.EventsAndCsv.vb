' Copies split definition records into shared tables (item settings, five command strings, report
' header names), reacts to events passed on from the print-range form, and exports the main data
' table to CSV through gobjCommDB. The display handler fills the date boxes and picks the first
' focused box, and the focus handler runs each free-selection setup at most once. Export runs a
' file-setup call, writes a title line and two header rows, then one row per department record
' carrying ten groups of nine cells. A last routine hands each row of the summary-detail form's
' output table to a main routine and a total routine, in that order.
Imports SK5110.ModSK5110A_Main

Partial Public Class mFrmSK5110
    Inherits System.Windows.Forms.Form

    '項目定義処理
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' Element 0 is never read; elements 1 to 18 are copied in order, so each record must split
        ' into at least 19 elements or indexing throws IndexOutOfRangeException.
        With gudt項目Data(intI)
            .mstrName = strData(1)
            .mintFlag = strData(2)
            .mintKey = strData(3)
            .mintPosX = strData(4)
            .mintPosY = strData(5)
            .mintIndex = strData(6)
            .mintTabStop = strData(7)
            .mintHome = strData(8)                      '2003/10/02
            .mintOrder = strData(9)
            .mintNoteFlag = strData(10)
            .mstrNoteContents = strData(11)
            ' Element 12 is read only when the flag just taken from element 2 is 1; any other flag
            ' stores 0 and ignores element 12 entirely.
            If gudt項目Data(intI).mintFlag = 1 Then
                .mintToTxtFlag = strData(12)
            Else
                .mintToTxtFlag = 0
            End If
            ' Item 16 alone keeps its initial range as text, with the To value trimmed; every
            ' other item stores elements 13 and 14 in the numeric From/To members, so each item
            ' fills only one of the two pairs.
            If intI = 16 Then
                .mstrInitFrom = strData(13)
                .mstrInitTo = strData(14).Trim
            Else
                .mlngInitFrom = strData(13)
                .mlngInitTo = strData(14)
            End If
            .mintNnsMaxByte = strData(15)
            .mintCopyFlag = strData(16)
            .mstrMemo1 = strData(17)
            .mstrMemo2 = strData(18)
        End With

    End Sub

    'コマンド定義項目処理
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)

        ' Elements 0 to 4 go to command slots 1 to 5, one higher than their index; elements past
        ' index 4 match no Case and are dropped, and a shorter array, say three elements, fills
        ' slots 1 to 3 and leaves 4 and 5 as they were.
        For intI = 0 To strData.GetUpperBound(0)

            Select Case intI
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select

        Next
    End Sub

    '帳票ヘッダー項目定義
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' Names 1 to 30 come from elements 1 to 30, so the array needs at least 31 elements;
        ' element 0 is skipped as in the item records.
        With gudt帳票ヘッダー項目Data(intI)
            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)
        End With

    End Sub

    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
            Case 6
            Case 7
            Case 8
            Case 9
            Case 10
            Case 11
            Case 12
            Case 13
            Case 14
            Case 15
            Case 16
            Case 17
            Case 18
            Case 19
            Case 20
            Case 21
            Case 22
            Case 23
            Case 24
            Case 25
        End Select

    End Sub

    Public Sub gFrmプリント範囲_ShownGo()

        ' The header control's first name slot gets the shared title and is redrawn before focus
        ' goes to the store From box.
        With gFrmプリント範囲
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()
            .txt店舗From.Focus()

        End With

    End Sub

    Public Sub gFrmプリント範囲_Disp_New_Go()

        ' Start and end are both set to gintSTART_Date before the two range calls, so the month
        ' range placed in the second date pair is worked out from that one date.
        With gobj日付管理
            .mintStartDate = gintSTART_Date
            .mintEndDate = gintSTART_Date
            .Fnc日付範囲取得()
            .Fnc年月範囲取得()
            ' The first date pair is always set to the widest range, all zeros to all nines, while
            ' only the second pair takes the computed month range through the same digit mask.
            gFrmプリント範囲.txt年月日From.Text = "0000/00/00"
            gFrmプリント範囲.txt年月日２From.Text = Format(.mintStart月日付, "0000/00/00")
            gFrmプリント範囲.txt年月日To.Text = "9999/99/99"
            gFrmプリント範囲.txt年月日２To.Text = Format(.mintEnd月日付, "0000/00/00")

        End With

        With gFrmプリント範囲
            ' Focus skips the store box and lands on the second date From box only when
            ' gintIni処理店舗 is 99999 and the form's item 1 flag is not 1; every other case focuses
            ' the store From box.
            If gintIni処理店舗 = 99999 Then
                If .gudt項目Data(1).mintFlag = 1 Then
                    .txt店舗From.Focus()
                Else
                    .txt年月日２From.Focus()
                End If
            Else
                .txt店舗From.Focus()
            End If
        End With

    End Sub

    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)

        With gFrmプリント範囲
            Select Case e
                Case 1
                Case 2
                Case 3
                Case 4
                Case 5
                Case 6
                Case 7
            End Select
        End With

    End Sub

    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)
        ' Returns at once if the print-range form has not been created, so a late focus event
        ' cannot touch a missing form.
        If gFrmプリント範囲 Is Nothing Then Exit Sub
        With gFrmプリント範囲
            If .mblnChk_Cancel = False Then
                Select Case e       '移動項目指定
                    Case 1          '<-Shift+TAB
                        '---------------------------------------------------------------
                    Case 2          'TAB->
                        '---------------------------------------------------------------
                    Case 3          'Enter->
                        '---------------------------------------------------------------
                End Select
            End If
            ' The cancel flag is cleared on every call, so a cancel set elsewhere holds back only
            ' the next lost-focus pass.
            .mblnChk_Cancel = False
        End With

    End Sub

    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)
        '---------------------------------------------------------------
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
        '---------------------------------------------------------------

    End Sub

    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)
        '---------------------------------------------------------------
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
        '---------------------------------------------------------------

    End Sub

    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)
        '---------------------------------------------------------------
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
        '---------------------------------------------------------------

    End Sub

    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)
        '---------------------------------------------------------------
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
        '---------------------------------------------------------------

    End Sub

    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)
        '---------------------------------------------------------------
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
        '---------------------------------------------------------------

    End Sub

    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)

        ' mintBakGot_e holds the last index handled, so repeated focus events for the same index
        ' do nothing; it is updated before the Select, so even an index with no Case is
        ' remembered.
        If mintBakGot_e <> e Then
            mintBakGot_e = e
            With gFrmプリント範囲
                Select Case e

                        '2003/03/31 MOVE ******
                    Case 42
                        ' Each mbln flag is set after its selection routine runs, so the store,
                        ' department and season setups each run at most once while the flags stay
                        ' True.
                        If mblntenpoFree_Get1 = True Then Exit Sub
                        .Sub店舗自由選択()
                        mblntenpoFree_Get1 = True
                        '*********************************
                    Case 102
                        If mblnbumonFree_Get102 = True Then Exit Sub
                        .Sub部門自由選択()
                        mblnbumonFree_Get102 = True
                        '*******
                    Case 105
                        If mblnkisetFree_Get105 = True Then Exit Sub
                        .Sub季節自由選択()
                        mblnkisetFree_Get105 = True
                        ' After the season setup, focus moves straight to the second date From
                        ' box.
                        .txt年月日２From.Focus()
                End Select
            End With
        End If

    End Sub

    'ＣＳＶ書込終了処理
    Private Sub subＣＳＶ書出処理()
        Dim intStatus As Integer

        With gobjCommDB
            ' The message text is replaced only when the lookup succeeds; the display on the next
            ' line runs either way and shows any earlier text if it fails.
            If .FncGET_MSG(26, 26) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        ' Both full-width and half-width spaces are removed from the title before the suffix is
        ' appended, so "売上 分析" becomes "売上分析ＣＳＶ書出し".
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"

        '登録用フォルダ名の設定

        If gintIniCSV_WRITE_Last = 1 Then
            ' When gintIniCSV_WRITE_Last is 1 the dialog starts in the last successful path, which
            ' is updated only after a full export succeeds; otherwise the fixed configured path is
            ' used.
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else

            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If

        ' The default file name is the space-stripped title, an underscore and the program ID,
        ' with a .csv extension.
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        gobjCommDB.pfcCSV_Write_Main()
        intStatus = gobjCommDB.mintCSV_Write_Status
        ' Only status 0 goes on to write data; statuses 1, 2 and any other value each just show
        ' their own message.
        Select Case intStatus
            Case 0
                ' The end message and the saved path are applied only when both the header part
                ' and every detail row are written; each failure has already been reported inside
                ' those functions.
                If fncCSV_Write_Head() = True Then
                    If fncCSV_Write_Item() = True Then
                        '---------------------------------------------------------------
                        With gobjCommDB
                            If .FncGET_MSG(27, 27) = True Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                    End If
                End If

            Case 1
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
            Case 2
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
        End Select
    End Sub

    ' ＣＳＶ書込みヘッダー出力処理
    ' 機能      ：CSV書込のヘッダー項目、見出し項目の内容の書込処理
    ' 返り値    ：True  - 成功、False - 失敗
    Private Function fncCSV_Write_Head() As Boolean

        Dim strHead As String

        ' The first line is the space-stripped title with the program ID in parentheses and a CRLF
        ' appended.
        strHead = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf

        ' This first write passes False as the second argument; every later write in this code
        ' passes True.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strHead) = True Then
            If fncCSV_Write_Title() = True Then
                fncCSV_Write_Head = True
            Else
                fncCSV_Write_Head = False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    Call MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Head = False
        End If

    End Function

    'データの中身が書込む情報なのかのチェック
    Private Function fncCSV_Write_Title() As Boolean

        Dim strData() As String
        Dim strWork As String
        Dim intI As Integer
        ' ReDim (10) gives indexes 0 to 10; only 1 to 10 are filled, one per category name.
        ReDim strData(10)

        strData(1) = gHINKUBN(1).strNAME
        strData(2) = gHINKUBN(2).strNAME
        strData(3) = gHINKUBN(3).strNAME
        strData(4) = gHINKUBN(4).strNAME
        strData(5) = gHINKUBN(5).strNAME
        strData(6) = gHINKUBN(6).strNAME
        strData(7) = gHINKUBN(7).strNAME
        strData(8) = gHINKUBN(8).strNAME
        strData(9) = gHINKUBN(9).strNAME
        strData(10) = gHINKUBN(10).strNAME

        ' The two leading empty cells sit above the department code and name columns of the detail
        ' rows.
        strWork = ""
        strWork = strWork & ","
        strWork = strWork & ","


        ' Each category name is repeated nine times to span its nine-cell group, so the row has 2
        ' + 10 × 9 = 92 cells, each followed by a comma.
        For intI = 1 To 10

            strWork = strWork & strData(intI) & ","
            strWork = strWork & strData(intI) & ","
            strWork = strWork & strData(intI) & ","
            strWork = strWork & strData(intI) & ","
            strWork = strWork & strData(intI) & ","
            strWork = strWork & strData(intI) & ","
            strWork = strWork & strData(intI) & ","
            strWork = strWork & strData(intI) & ","
            strWork = strWork & strData(intI) & ","

        Next


        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strWork) = True Then
            strWork = ""
            ' The second header row starts with names 1 and 2 of header set 3 over the code and
            ' name columns.
            strWork = strWork & gudt帳票ヘッダー項目Data(3).mstrHeaderNm1 & ","
            strWork = strWork & gudt帳票ヘッダー項目Data(3).mstrHeaderNm2 & ","

            For intI = 1 To 10

                ' The nine labels per group come from header set 2, with name 4 left out and an
                ' empty cell in its place, matching the empty fourth cell of each detail group.
                strWork = strWork & gudt帳票ヘッダー項目Data(2).mstrHeaderNm1 & ","
                strWork = strWork & gudt帳票ヘッダー項目Data(2).mstrHeaderNm2 & ","
                strWork = strWork & gudt帳票ヘッダー項目Data(2).mstrHeaderNm3 & ","
                strWork = strWork & ","
                strWork = strWork & gudt帳票ヘッダー項目Data(2).mstrHeaderNm5 & ","
                strWork = strWork & gudt帳票ヘッダー項目Data(2).mstrHeaderNm6 & ","
                strWork = strWork & gudt帳票ヘッダー項目Data(2).mstrHeaderNm7 & ","
                strWork = strWork & gudt帳票ヘッダー項目Data(2).mstrHeaderNm8 & ","
                strWork = strWork & gudt帳票ヘッダー項目Data(2).mstrHeaderNm9 & ","


            Next

            ' On either header write failure the message is shown here and False is returned, so
            ' fncCSV_Write_Head returns False without a second message.
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strWork) = True Then
                fncCSV_Write_Title = True
            Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        Call MsgBox(.mstrMsg_1)
                    End If
                End With
                Return False
            End If

        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    Call MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If

    End Function

    ' ＣＳＶ書込み明細項目出力処理
    ' 機能      ：CSV書込の明細項目の内容の書込処理
    ' 返り値    ：True  - 成功、False - 失敗
    Private Function fncCSV_Write_Item() As Boolean
        Dim intKensu As Integer
        Dim intCount As Integer           '読込件数用
        Dim WW_DR As DataRow       '読込用データレコード
        Dim strOneItem As String  '一行設定用
        Dim intJ As Integer '制御用
        Dim strKOSU As String
        intKensu = gdtbMain.Rows.Count    '件数確認用
        intCount = 0
        intJ = 0
        strKOSU = ""
        Dim strUKEI As String
        Dim strReUKEI As String
        strReUKEI = ""
        strUKEI = ""
        With gFrmプリント範囲
            ' The progress maximum is the last row index; with an empty table it becomes -1, the
            ' loop never runs, nothing is written and the function returns True.
            .CntFP.mcntFPintPbar(0) = intKensu - 1
            .CntFP.mcntFPintPbar(1) = 0
            ' The result starts as True and turns False only when a row write fails.
            fncCSV_Write_Item = True
            For intCount = 0 To (intKensu - 1)
                .CntFP.mcntFPintPbar(1) = intCount
                .CntFP.cntsubFP_Disp(6)
                'レコード取り出し
                WW_DR = gdtbMain.Rows(intCount)

                ' Rows whose BUMON is 99999 are skipped and write nothing, but they still advance
                ' the progress bar.
                If CInt(WW_DR.Item("BUMON")) <> 99999 Then
                    '項目毎に設定
                    strOneItem = ""
                    ' Every column read below must hold a numeric, non-null value, or CInt/CDec
                    ' throws and ends the export.
                    strOneItem = strOneItem & Format(CInt(WW_DR.Item("BUMON")), "#0") & ","
                    strOneItem = strOneItem & CStr(WW_DR.Item("NAME")) & ","

                    For intJ = 1 To 10
                        ' Group J reads the columns with suffix J - 1, so groups 1 to 10 use
                        ' KOSU0, UKEI0 and ReUKEI0 through KOSU9, UKEI9 and ReUKEI9.
                        strKOSU = "KOSU" & Format(intJ - 1, "0")
                        strUKEI = "UKEI" & Format(intJ - 1, "0")
                        strReUKEI = "ReUKEI" & Format(intJ - 1, "0")
                        strOneItem = strOneItem & Format(CDec(WW_DR.Item(strUKEI)), "0") & ","
                        ' The first rate call always passes 1 and 99999 in place of the group
                        ' number and BUNRI, while the next passes the current group number and the
                        ' row's BUNRI.
                        strOneItem = strOneItem & FncBUNRI_Ritu(1, CInt(WW_DR.Item("DBNRI")), 99999, CDec(WW_DR.Item(strUKEI))) & ","
                        strOneItem = strOneItem & FncBUNRI_Ritu(intJ, CInt(WW_DR.Item("DBNRI")), CInt(WW_DR.Item("BUNRI")), CDec(WW_DR.Item(strUKEI))) & ","
                        strOneItem = strOneItem & ","
                        strOneItem = strOneItem & Format(CDec(WW_DR.Item(strKOSU)), "0") & ","
                        strOneItem = strOneItem & Format(CDec(WW_DR.Item(strReUKEI)), "0") & ","
                        ' Share of the group-1 figure: with UKEI3 = 250 and UKEI0 = 1000 the cell
                        ' is "25.0%"; group 1 itself always gives 100.0% when positive, and a zero
                        ' or negative value on either side leaves the cell empty and avoids
                        ' dividing by zero.
                        If CDec(WW_DR.Item("UKEI0")) <= 0 Or CDec(WW_DR.Item(strUKEI)) <= 0 Then
                            strOneItem = strOneItem & ","
                        Else
                            strOneItem = strOneItem & Format(CDec(WW_DR.Item(strUKEI)) / CDec(WW_DR.Item("UKEI0")), "0.0%") & ","
                        End If
                        If CDec(WW_DR.Item(strUKEI)) <= 0 Or CDec(WW_DR.Item(strKOSU)) <= 0 Then
                            strOneItem = strOneItem & ","
                        Else
                            ' Figure per KOSU, rounded to a whole number: 1000 / 3 gives "333";
                            ' left empty when either value is zero or negative.
                            strOneItem = strOneItem & Format(CDec(WW_DR.Item(strUKEI)) / CDec(WW_DR.Item(strKOSU)), "0") & ","
                        End If
                        If CDec(WW_DR.Item(strUKEI)) <= 0 Or CDec(WW_DR.Item(strReUKEI)) <= 0 Then
                            strOneItem = strOneItem & ","
                        Else
                            ' ReUKEI as a percentage of UKEI to one decimal: 45 / 300 × 100 gives
                            ' "15.0"; left empty when either value is zero or negative.
                            strOneItem = strOneItem & Format(CDec(WW_DR.Item(strReUKEI)) / CDec(WW_DR.Item(strUKEI)) * 100, "0.0") & ","
                        End If

                    Next
                    ' The first failed row write stops the loop and returns False; rows already
                    ' written stay in the output.
                    If Not FncCSV_Write(strOneItem) Then
                        fncCSV_Write_Item = False
                        Exit Function
                    End If

                End If

            Next
        End With
    End Function

    Private Function FncCSV_Write(ByVal strData As String) As Boolean

        FncCSV_Write = True
        ' Wraps one row write and shows message 20 in a message box on failure, so callers only
        ' check the Boolean.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    Call MsgBox(.mstrMsg_1)
                End If
            End With
            FncCSV_Write = False
        End If

    End Function

    'データテーブルをメインテーブルへ設定
    Private Sub subdtbData_To_dtbMain_Syori(ByVal intType As Integer)

        Dim intKENSUf As Integer      '件数カウント
        Dim intKENSU As Integer

        'データ取得処理

        With gFrm集計明細
            ' Every row of the summary-detail form's output table goes in table order to the main
            ' routine with intType and then to the total routine; an empty table does nothing.
            intKENSU = .gudtOutTable_1.Rows.Count

            For intKENSUf = 0 To (intKENSU - 1)
                subRowData_Syori_Main(intType, .gudtOutTable_1.Rows(intKENSUf))
                Call subRowData_Syori_Total(.gudtOutTable_1.Rows(intKENSUf))
            Next
        End With

    End Sub

End Class
