' Turns the range conditions typed on the print-range form into selection parameters on the
' aggregation-detail form before aggregation runs. For each item, the item's entry in gudt項目Data
' decides whether it takes part (mintFlag) and whether a separate To value is used
' (mintToTxtFlag). An active item gets blnWhereFlag set and its From/To copied into its slot of
' gFrm集計明細.gPara基本, while a From of 0 with a To at the item's top code counts as "everything" and
' leaves the slot untouched. Items flagged 10 or 11 hand off to per-item routines that copy an
' explicit selection list instead of a range, as the store routine in this file does.
Imports System.Data.OracleClient


Partial Public Class mFrmSK5110
    Inherits System.Windows.Forms.Form

#Region "<集計に引数渡す"

    '********************************************************************************
    '
    '   処理:共通項目作成
    '
    '
    '********************************************************************************
    Private Sub sub集計明細_共通項目作成()

        ' Date bounds as eight-digit numbers; they are filled from the date text boxes further
        ' down and used only by the date item.
        Dim lng開始日 As Long
        Dim lng終了日 As Long
        ' All parameters are written into the shared aggregation-detail form. Slots not touched
        ' here keep whatever values they already held.
        With gFrm集計明細

            '///********* (変動)店舗のチェック                                         

            If gudt項目Data(1).mintFlag <> 0 Then

                ' 99999 in the configured processing store means no single store is fixed, so the
                ' user's choice applies. Any other value forces the filter to exactly that store,
                ' whatever the form shows.
                If gintIni処理店舗 = 99999 Then

                    ' Flags 10 and 11 mean stores were picked one by one, so a list is built
                    ' instead of a From/To range.
                    If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then

                        Call sub店舗_範囲_To_集計()
                    Else

                        ' CLng throws on text that is not numeric, so both store boxes must hold
                        ' numbers here. From 0 with To at or above 99999 is treated as all stores.
                        If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And _
                            CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                            ' Unlike the other items, the store item clears its filter flag
                            ' explicitly when the full range is entered.
                            .gPara基本(3).blnWhereFlag = False

                        Else
                            .gPara基本(3).blnWhereFlag = True
                            .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                            .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
                        End If
                    End If

                Else
                    ' Forced single-store filter: From and To are the same configured store code.
                    .gPara基本(3).blnWhereFlag = True
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗

                End If

            End If
            '///********* (固定パラメタ)店舗のチェック　終わり

            '///******** 大分類
            If gudt項目Data(4).mintFlag = 1 Then

                ' Same pattern as every range item below. From 0 together with To at or above the
                ' item's maximum (9999 here) means no filter, so nothing is written.
                If CLng(gFrmプリント範囲.txt大分類From.Text) = 0 And _
                    CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999 Then
                    'NOP
                Else
                    .gPara基本(4).blnWhereFlag = True

                    ' With mintToTxtFlag 1 the To box is honoured. Otherwise the From value is
                    ' copied into both bounds, making an exact match; for example, From 12 gives
                    ' lngFrom 12 and lngTo 12.
                    If gudt項目Data(4).mintToTxtFlag = 1 Then
                        .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                        .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類To.Text)
                    Else
                        .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                        .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類From.Text)
                    End If
                End If
            End If
            '///******** 中分類
            If gudt項目Data(5).mintFlag = 1 Then

                ' Item 5 and parameter slot 5 line up here. Later items map to different slot
                ' numbers, so check each pairing before editing.
                If CLng(gFrmプリント範囲.txt分類From.Text) = 0 And _
                    CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then
                    'NOP
                Else
                    .gPara基本(5).blnWhereFlag = True

                    If gudt項目Data(5).mintToTxtFlag = 1 Then
                        .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                        .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類To.Text)
                    Else
                        .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                        .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類From.Text)

                    End If
                End If
            End If


            '///********* (変動)部門のチェック                                         

            If gudt項目Data(6).mintFlag <> 0 Then

                ' For department, flags 10 and 11 delegate to the list-based routine, and any
                ' other non-zero flag falls through to the range check.
                If gudt項目Data(6).mintFlag = 10 Or gudt項目Data(6).mintFlag = 11 Then

                    Call sub部門_範囲_To_集計()
                Else

                    ' Full department range is 0 to 9999 or more.
                    If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And _
                        CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
                        'NOP
                    Else
                        .gPara基本(6).blnWhereFlag = True
                        If gudt項目Data(6).mintToTxtFlag = 1 Then
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
                        Else
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門From.Text)
                        End If
                    End If

                End If
            End If
            '///********* (変動)仕入先のチェック                                         

            If gudt項目Data(7).mintFlag <> 0 Then

                ' Supplier follows the same list-or-range choice as department.
                If gudt項目Data(7).mintFlag = 10 Or gudt項目Data(7).mintFlag = 11 Then

                    Call sub仕入先_範囲_To_集計()
                Else

                    ' Supplier codes are wider, so the no-filter ceiling is 999999.
                    If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And _
                        CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then
                        'NOP
                    Else
                        .gPara基本(7).blnWhereFlag = True
                        If gudt項目Data(7).mintToTxtFlag = 1 Then
                            .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                            .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先To.Text)
                        Else
                            .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                            .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先From.Text)
                        End If
                    End If
                End If
            End If
            '///********* (変動)メーカーのチェック                                         

            If gudt項目Data(8).mintFlag <> 0 Then

                ' Maker uses the list routine for flags 10 and 11, and a range otherwise.
                If gudt項目Data(8).mintFlag = 10 Or gudt項目Data(8).mintFlag = 11 Then

                    Call subメーカー_範囲_To_集計()
                Else

                    ' Maker's no-filter ceiling is 999999999.
                    If CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 And _
                        CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999 Then
                        'NOP
                    Else
                        .gPara基本(8).blnWhereFlag = True
                        If gudt項目Data(8).mintToTxtFlag = 1 Then
                            .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                            .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーTo.Text)
                        Else
                            .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                            .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                        End If
                    End If
                End If
            End If
            '///**********

            '///******** クラス
            If gudt項目Data(12).mintFlag = 1 Then

                ' Class is item 12 in gudt項目Data but writes parameter slot 9.
                If CLng(gFrmプリント範囲.txtクラスFrom.Text) = 0 And _
                    CLng(gFrmプリント範囲.txtクラスTo.Text) >= 9999 Then
                    'NOP
                Else
                    .gPara基本(9).blnWhereFlag = True

                    If gudt項目Data(12).mintToTxtFlag = 1 Then
                        .gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                        .gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスTo.Text)
                    Else
                        .gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                        .gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                    End If
                End If
            End If
            '///********　商品

            If gudt項目Data(9).mintFlag <> 0 Then
                ' Product is active for any non-zero flag, yet has no list branch for flags 10 or
                ' 11. Its ceiling is thirteen nines, which fits in a Long. It writes slot 10.
                If CLng(gFrmプリント範囲.txt商品From.Text) = 0 And _
                    CLng(gFrmプリント範囲.txt商品To.Text) >= 9999999999999 Then
                    'NOP
                Else
                    .gPara基本(10).blnWhereFlag = True

                    If gudt項目Data(9).mintToTxtFlag = 1 Then
                        .gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                        .gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品To.Text)
                    Else
                        .gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                        .gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品From.Text)
                    End If
                End If
            End If

            '///******** 担当者
            If gudt項目Data(11).mintFlag = 1 Then

                ' Staff is item 11 and writes slot 11, with the same thirteen-nine ceiling as
                ' product.
                If CLng(gFrmプリント範囲.txt担当者From.Text) = 0 And _
                    CLng(gFrmプリント範囲.txt担当者To.Text) >= 9999999999999 Then
                    'NOP
                Else
                    .gPara基本(11).blnWhereFlag = True

                    If gudt項目Data(11).mintToTxtFlag = 1 Then
                        .gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                        .gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者To.Text)
                    Else
                        .gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                        .gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者From.Text)
                    End If
                End If
            End If
            '///******** 得意先
            If gudt項目Data(10).mintFlag = 1 Then

                ' Customer is item 10 but writes slot 12.
                If CLng(gFrmプリント範囲.txt得意先From.Text) = 0 And _
                    CLng(gFrmプリント範囲.txt得意先To.Text) >= 9999999999999 Then
                    'NOP
                Else
                    .gPara基本(12).blnWhereFlag = True

                    If gudt項目Data(10).mintToTxtFlag = 1 Then
                        .gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
                        .gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先To.Text)
                    Else
                        .gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
                        .gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先From.Text)
                    End If
                End If
            End If

            '///********委託先
            If gudt項目Data(13).mintFlag = 1 Then

                ' Only an exact To of 999999999 counts as the full range here. Any larger To value
                ' would set a filter. Item 13 writes slot 19.
                If CLng(gFrmプリント範囲.txt委託From.Text) = 0 And _
                    CLng(gFrmプリント範囲.txt委託To.Text) = 999999999 Then
                    'NOP
                Else
                    .gPara基本(19).blnWhereFlag = True

                    If gudt項目Data(13).mintToTxtFlag = 1 Then
                        .gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                        .gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託To.Text)
                    Else
                        .gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                        .gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託From.Text)
                    End If
                End If
            End If
            '///********レポート区分
            If gudt項目Data(14).mintFlag = 1 Then

                ' Report class is item 14 and writes slot 15.
                If CLng(gFrmプリント範囲.txtレポートFrom.Text) = 0 And _
                    CLng(gFrmプリント範囲.txtレポートTo.Text) >= 9999 Then
                    'NOP
                Else
                    .gPara基本(15).blnWhereFlag = True

                    If gudt項目Data(14).mintToTxtFlag = 1 Then
                        .gPara基本(15).lngFrom = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                        .gPara基本(15).lngTo = CLng(gFrmプリント範囲.txtレポートTo.Text)
                    Else
                        .gPara基本(15).lngFrom = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                        .gPara基本(15).lngTo = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                    End If
                End If
            End If
            '///********レジ区分
            If gudt項目Data(15).mintFlag = 1 Then

                ' Register class is item 15 and writes slot 20.
                If CLng(gFrmプリント範囲.txtレジFrom.Text) = 0 And _
                    CLng(gFrmプリント範囲.txtレジTo.Text) >= 9999 Then
                    'NOP
                Else
                    .gPara基本(20).blnWhereFlag = True

                    If gudt項目Data(15).mintToTxtFlag = 1 Then
                        .gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
                        .gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジTo.Text)
                    Else
                        .gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
                        .gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジFrom.Text)
                    End If
                End If
            End If
            '///******** 品番
            If gudt項目Data(16).mintFlag = 1 Then

                ' Part number is text, so the full range is a blank From (after trimming) and a To
                ' that compares at or above the run of 'z' characters under the file's string
                ' comparison rules.
                If gFrmプリント範囲.txt品番From.Text.Trim = "" And _
                    gFrmプリント範囲.txt品番to.Text >= "zzzzzzzzzzzzzzz" Then
                    'NOP
                Else
                    ' The flag goes into slot 26, but the bounds are kept in the separate string
                    ' fields gstrHINBANFrom and gstrHINBANTo, because lngFrom and lngTo hold only
                    ' numbers.
                    .gPara基本(26).blnWhereFlag = True

                    If gudt項目Data(16).mintToTxtFlag = 1 Then
                        ' The part-number text is copied without trimming, so any leading or
                        ' trailing spaces stay in the bounds.
                        .gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                        .gstrHINBANTo = gFrmプリント範囲.txt品番to.Text
                    Else
                        .gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                        .gstrHINBANTo = gFrmプリント範囲.txt品番From.Text
                    End If
                End If

            End If

            'カラー
            If gudt項目Data(17).mintFlag = 1 Then

                ' Colour is item 17 and writes slot 27, with a ceiling of 999.
                If CLng(gFrmプリント範囲.txtカラーFrom.Text) = 0 And _
                    CLng(gFrmプリント範囲.txtカラーTo.Text) >= 999 Then
                    'NOP
                Else
                    .gPara基本(27).blnWhereFlag = True

                    If gudt項目Data(17).mintToTxtFlag = 1 Then
                        .gPara基本(27).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                        .gPara基本(27).lngTo = CLng(gFrmプリント範囲.txtカラーTo.Text)
                    Else
                        .gPara基本(27).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                        .gPara基本(27).lngTo = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                    End If
                End If
            End If

            'サイズ
            If gudt項目Data(18).mintFlag = 1 Then

                ' Size is item 18 and writes slot 28, with a ceiling of 999.
                If CLng(gFrmプリント範囲.txtサイズFrom.Text) = 0 And _
                    CLng(gFrmプリント範囲.txtサイズTo.Text) >= 999 Then
                    'NOP
                Else
                    .gPara基本(28).blnWhereFlag = True

                    If gudt項目Data(18).mintToTxtFlag = 1 Then
                        .gPara基本(28).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                        .gPara基本(28).lngTo = CLng(gFrmプリント範囲.txtサイズTo.Text)
                    Else
                        .gPara基本(28).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                        .gPara基本(28).lngTo = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                    End If
                End If
            End If
            '///********* (変動)季節のチェック                                         

            If gudt項目Data(19).mintFlag <> 0 Then

                ' Season uses the list routine for flags 10 and 11, and otherwise a range written
                ' to slot 29.
                If gudt項目Data(19).mintFlag = 10 Or gudt項目Data(19).mintFlag = 11 Then

                    Call sub季節_範囲_To_集計()
                Else

                    If CLng(gFrmプリント範囲.txt季節From.Text) = 0 And _
                        CLng(gFrmプリント範囲.txt季節To.Text) >= 999 Then
                        'NOP
                    Else
                        .gPara基本(29).blnWhereFlag = True
                        If gudt項目Data(19).mintToTxtFlag = 1 Then
                            .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                            .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節To.Text)
                        Else
                            .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                            .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節From.Text)
                        End If
                    End If

                End If
            End If

            '///****************************範囲項目

            lng開始日 = CLng(Replace(gFrmプリント範囲.txt年月日From.Text, "/", ""))
            ' Slashes are stripped from both date boxes before conversion. Text in the form
            ' yyyy/MM/dd therefore becomes the eight-digit number yyyyMMdd, so numeric order
            ' matches date order.
            lng終了日 = CLng(Replace(gFrmプリント範囲.txt年月日To.Text, "/", ""))


            '///********* 日付
            If gudt項目Data(20).mintFlag = 1 Then

                ' A start of 0 with an end of 99999999 or more means no date limit. Unlike the
                ' other items, there is no single-value branch: both bounds are always taken as
                ' entered.
                If lng開始日 = 0 And lng終了日 >= 99999999 Then

                    'NOP
                Else
                    ' The date item is gudt項目Data(20) and writes slot 35.
                    .gPara基本(35).blnWhereFlag = True
                    .gPara基本(35).lngFrom = lng開始日
                    .gPara基本(35).lngTo = lng終了日
                End If
            End If
        End With

    End Sub

    '********************************************************************************
    '
    '   処理:店舗のチェック(範囲と集計)
    '
    '
    '********************************************************************************
    Private Sub sub店舗_範囲_To_集計()


        ' Index into the store selection form's store table.
        Dim i As Integer

        ' Number of entries in the selection form's store table; the loop below reads indexes 0 to
        ' j - 1.
        Dim j As Integer = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
        Dim TenpoWk As Integer

        With gFrm集計明細

            ' Last filled index of the new list; it starts at -1 so the first selected store lands
            ' at index 0.
            TenpoWk = -1
            .gPara基本(3).blnWhereFlag = True
            ' ReDim to upper bound -1 leaves an empty array, so a store list from an earlier run
            ' never survives into this one.
            ReDim .mudtTENPO_SET(-1)
            .mintTENPO_Free_MAX = 0
            ' Marks the store filter as list-based. The flag is set even when no store ends up
            ' selected, in which case the list is empty and the count is 0.
            .mblnTenpoFree = True

            ' Copies the codes of ticked stores in table order. For example, with five entries and
            ' only indexes 1 and 3 ticked, the list ends up holding those two codes at 0 and 1,
            ' and mintTENPO_Free_MAX is 2.
            For i = 0 To j - 1
                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(i).blnTSEL = True Then
                    TenpoWk = TenpoWk + 1
                    ' The count is always one more than the last filled index.
                    .mintTENPO_Free_MAX = TenpoWk + 1
                    ' Preserve grows the array by one while keeping the codes already copied.
                    ReDim Preserve .mudtTENPO_SET(TenpoWk)
                    .mudtTENPO_SET(TenpoWk) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(i).intCd

                End If
            Next i
        End With

    End Sub
#End Region

End Class
