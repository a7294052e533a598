' Accumulates sales source rows into two in-memory summary tables, with 99999 in a key column
' marking a subtotal or total row. gdtbMain is keyed by DBNRI, BUNRI and BUMON, and gdtbTotal by
' DBNRI and BUNRI. For each key level, a caller sets the key fields in the shared gItemData, then
' looks the key up. A missing key goes to an Insert method, which builds the row from gItemData.
' An existing key goes to an Update method, which adds the amounts. Each Update sets gblnReData
' and calls subPosition_Get to fill gintPosition, which chooses the column group for the amounts.
' subMainDataTable_Set must build gdtbMain's columns and primary key before any Find on it.
Partial Public Class mFrmSK5110
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds one source row into up to three levels of gdtbMain: the detail key, a BUNRI subtotal
    ''' (BUMON 99999) and a DBNRI total (BUNRI and BUMON 99999). For example, a row with DBNRI 1,
    ''' BUNRI 2 and BUMON 305 updates (1,2,305), (1,2,99999) and (1,99999,99999). A row with DBNRI
    ''' 2, BUNRI 9 and BUMON 100 updates only (2,9,99999).
    ''' </summary>
    Private Sub subRowData_Syori_Main(ByVal intType As Integer, ByVal dROW As DataRow)
        Dim objKey() As Object
        ' The three slots follow the order of gdtbMain.PrimaryKey (DBNRI, BUNRI, BUMON), which
        ' Rows.Find needs in order to match.
        ReDim objKey(2)

        With gItemData
            '*****************
            'データ設定
            '*****************
            .intDBNRI = dROW.Item("GDBNRI")
            .intBUNRI = CInt(dROW.Item("GBUNRI"))
            .intBUMON = CInt(dROW.Item("GBUMON"))

            '*****************
            '行データ処理
            '*****************
            If .intBUNRI <> 9 Then
                objKey(0) = .intDBNRI
                objKey(1) = .intBUNRI
                objKey(2) = .intBUMON
                ' Find returns Nothing for the first row with this key, which is then inserted;
                ' later rows with the same key are added into the row already there.
                Dim rowFIND As DataRow = gdtbMain.Rows.Find(objKey)
                If rowFIND Is Nothing Then
                    subMain_Insert(intType, dROW)
                Else
                    subMain_Update(intType, rowFIND, dROW)
                End If
            End If

            Select Case .intBUNRI
                Case 1, 2
                    'データ設定
                    .intDBNRI = dROW.Item("GDBNRI")
                    .intBUNRI = CInt(dROW.Item("GBUNRI"))
                    ' 99999 stands for all BUMON values; subMain_Insert also reads it to name the
                    ' row by BUNRI instead of BUMON.
                    .intBUMON = 99999

                    '*****************
                    '行データ処理
                    '*****************
                    objKey(0) = .intDBNRI
                    objKey(1) = .intBUNRI
                    objKey(2) = .intBUMON
                    Dim rowFIND As DataRow = gdtbMain.Rows.Find(objKey)
                    If rowFIND Is Nothing Then
                        subMain_Insert(intType, dROW)
                    Else
                        subMain_Update(intType, rowFIND, dROW)
                    End If
                Case 9

                    Select Case .intBUMON
                        ' Under BUNRI 9, only BUMON 99 and 100 feed the subtotal; any other BUMON
                        ' value adds nothing to gdtbMain.
                        Case 99, 100

                            'データ設定
                            .intDBNRI = dROW.Item("GDBNRI")
                            .intBUNRI = CInt(dROW.Item("GBUNRI"))
                            .intBUMON = 99999

                            '*****************
                            '行データ処理
                            '*****************
                            objKey(0) = .intDBNRI
                            objKey(1) = .intBUNRI
                            objKey(2) = .intBUMON
                            Dim rowFIND As DataRow = gdtbMain.Rows.Find(objKey)
                            If rowFIND Is Nothing Then
                                subMain_Insert(intType, dROW)
                            Else
                                subMain_Update(intType, rowFIND, dROW)
                            End If
                        Case Else
                    End Select
                Case Else
            End Select

            ' intDBNRI still holds the row's own value here, since the branches above only write
            ' it back from the same column. Only DBNRI 1 gets a total row.
            Select Case .intDBNRI
                Case 1
                    'データ設定
                    .intDBNRI = dROW.Item("GDBNRI")
                    .intBUNRI = 99999
                    .intBUMON = 99999

                    '*****************
                    '行データ処理
                    '*****************
                    objKey(0) = .intDBNRI
                    objKey(1) = .intBUNRI
                    objKey(2) = .intBUMON
                    Dim rowFIND As DataRow = gdtbMain.Rows.Find(objKey)
                    If rowFIND Is Nothing Then
                        subMain_Insert(intType, dROW)
                    Else
                        subMain_Update(intType, rowFIND, dROW)
                    End If
                Case Else
            End Select
        End With
    End Sub


    Private Sub subMain_Insert(ByVal intType As Integer, ByVal dRow As DataRow)
        ' NewRow fills each column with its DefaultValue, so the sum columns start at 0 and the
        ' CDec reads in subMain_Update work on the new row.
        Dim rowADD As DataRow = gdtbMain.NewRow     'オブジェクトに新規行を追加

        '***************
        'データ取得
        '***************
        With gItemData

            '***************
            '項目設定
            '***************
            rowADD.Item("DBNRI") = .intDBNRI
            ' The key values come from gItemData, not from dRow, so the caller must set all three
            ' key fields for the level being built before calling.
            rowADD.Item("BUNRI") = .intBUNRI
            rowADD.Item("BUMON") = .intBUMON
            ' BUMON set means a detail row named by department; BUMON 99999 with BUNRI set means a
            ' BUNRI subtotal named by classification; both 99999 gives the fixed name TTL.
            If .intBUMON <> 99999 Then
                rowADD.Item("NAME") = gFnc部門名称取得(.intBUMON)
            ElseIf .intBUNRI <> 99999 Then
                rowADD.Item("NAME") = gFnc分類名称取得(.intBUNRI)
            Else
                rowADD.Item("NAME") = "TTL"
            End If
            ' The amounts are added while the row is still detached, so Rows.Add inserts a row
            ' that already holds this source row's values.
            subMain_Update(intType, rowADD, dRow)

            '***************
            'レコード追加
            '***************
            gdtbMain.Rows.Add(rowADD)
        End With
    End Sub


    ''' <summary>
    ''' Adds one source row's TOT1_KOSU and TOT1_UKEI to group 0, which sums every product class. It
    ''' adds them again to one group 1 to 9, chosen by the slot that subPosition_Get finds; slot p
    ''' fills the columns ending in p-1. For example, a non-return class found at slot 4 adds to
    ''' KOSU3 and UKEI3 and, when intType is 1, adds 1 to KATA3.
    ''' </summary>
    Private Sub subMain_Update(ByVal intType As Integer, ByVal rowFind As DataRow, _
                                      ByVal dRow As DataRow)
        With gItemData
            Dim decKOSU As Decimal = CDec(dRow.Item("TOT1_KOSU"))
            Dim decUKEI As Decimal = CDec(dRow.Item("TOT1_UKEI"))

            gintPosition = 99
            gblnReData = False
            ' A GHINKUBN above 100 marks a return. Returns add their amount to the ReUKEI column
            ' as well, and never count toward KATA.
            If CInt(dRow.Item("GHINKUBN")) > 100 Then
                gblnReData = True
            End If
            ' subPosition_Get reads gblnReData, so the flag has to be set before this call.
            subPosition_Get(CInt(dRow.Item("GHINKUBN")))

            rowFind.Item("KOSU0") = CDec(rowFind.Item("KOSU0")) + decKOSU
            rowFind.Item("UKEI0") = CDec(rowFind.Item("UKEI0")) + decUKEI
            If gblnReData = True Then
                rowFind.Item("ReUKEI0") = CDec(rowFind.Item("ReUKEI0")) + decUKEI
            Else
                ' KATA goes up by 1 per call, not by quantity, and only for intType 1; other types
                ' leave KATA unchanged.
                If intType = 1 Then
                    rowFind.Item("KATA0") = CDec(rowFind.Item("KATA0")) + 1
                End If
            End If
            ' A position of 0 (no matching slot and no 999 slot) matches no case, so the amounts
            ' land only in group 0.
            Select Case gintPosition
                Case 2
                    rowFind.Item("KOSU1") = CDec(rowFind.Item("KOSU1")) + decKOSU
                    rowFind.Item("UKEI1") = CDec(rowFind.Item("UKEI1")) + decUKEI
                    If gblnReData = True Then
                        rowFind.Item("ReUKEI1") = CDec(rowFind.Item("ReUKEI1")) + decUKEI
                    Else
                        If intType = 1 Then
                            rowFind.Item("KATA1") = CDec(rowFind.Item("KATA1")) + 1
                        End If
                    End If
                Case 3
                    rowFind.Item("KOSU2") = CDec(rowFind.Item("KOSU2")) + decKOSU
                    rowFind.Item("UKEI2") = CDec(rowFind.Item("UKEI2")) + decUKEI
                    If gblnReData = True Then
                        rowFind.Item("ReUKEI2") = CDec(rowFind.Item("ReUKEI2")) + decUKEI
                    Else
                        If intType = 1 Then
                            rowFind.Item("KATA2") = CDec(rowFind.Item("KATA2")) + 1
                        End If
                    End If
                Case 4
                    rowFind.Item("KOSU3") = CDec(rowFind.Item("KOSU3")) + decKOSU
                    rowFind.Item("UKEI3") = CDec(rowFind.Item("UKEI3")) + decUKEI
                    If gblnReData = True Then
                        rowFind.Item("ReUKEI3") = CDec(rowFind.Item("ReUKEI3")) + decUKEI
                    Else
                        If intType = 1 Then
                            rowFind.Item("KATA3") = CDec(rowFind.Item("KATA3")) + 1
                        End If
                    End If
                Case 5
                    rowFind.Item("KOSU4") = CDec(rowFind.Item("KOSU4")) + decKOSU
                    rowFind.Item("UKEI4") = CDec(rowFind.Item("UKEI4")) + decUKEI
                    If gblnReData = True Then
                        rowFind.Item("ReUKEI4") = CDec(rowFind.Item("ReUKEI4")) + decUKEI
                    Else
                        If intType = 1 Then
                            rowFind.Item("KATA4") = CDec(rowFind.Item("KATA4")) + 1
                        End If
                    End If
                Case 6
                    rowFind.Item("KOSU5") = CDec(rowFind.Item("KOSU5")) + decKOSU
                    rowFind.Item("UKEI5") = CDec(rowFind.Item("UKEI5")) + decUKEI
                    If gblnReData = True Then
                        rowFind.Item("ReUKEI5") = CDec(rowFind.Item("ReUKEI5")) + decUKEI
                    Else
                        If intType = 1 Then
                            rowFind.Item("KATA5") = CDec(rowFind.Item("KATA5")) + 1
                        End If
                    End If
                Case 7
                    rowFind.Item("KOSU6") = CDec(rowFind.Item("KOSU6")) + decKOSU
                    rowFind.Item("UKEI6") = CDec(rowFind.Item("UKEI6")) + decUKEI
                    If gblnReData = True Then
                        rowFind.Item("ReUKEI6") = CDec(rowFind.Item("ReUKEI6")) + decUKEI
                    Else
                        If intType = 1 Then
                            rowFind.Item("KATA6") = CDec(rowFind.Item("KATA6")) + 1
                        End If
                    End If
                Case 8
                    rowFind.Item("KOSU7") = CDec(rowFind.Item("KOSU7")) + decKOSU
                    rowFind.Item("UKEI7") = CDec(rowFind.Item("UKEI7")) + decUKEI
                    If gblnReData = True Then
                        rowFind.Item("ReUKEI7") = CDec(rowFind.Item("ReUKEI7")) + decUKEI
                    Else
                        If intType = 1 Then
                            rowFind.Item("KATA7") = CDec(rowFind.Item("KATA7")) + 1
                        End If
                    End If
                Case 9
                    rowFind.Item("KOSU8") = CDec(rowFind.Item("KOSU8")) + decKOSU
                    rowFind.Item("UKEI8") = CDec(rowFind.Item("UKEI8")) + decUKEI
                    If gblnReData = True Then
                        rowFind.Item("ReUKEI8") = CDec(rowFind.Item("ReUKEI8")) + decUKEI
                    Else
                        If intType = 1 Then
                            rowFind.Item("KATA8") = CDec(rowFind.Item("KATA8")) + 1
                        End If
                    End If
                Case 10
                    rowFind.Item("KOSU9") = CDec(rowFind.Item("KOSU9")) + decKOSU
                    rowFind.Item("UKEI9") = CDec(rowFind.Item("UKEI9")) + decUKEI
                    If gblnReData = True Then
                        rowFind.Item("ReUKEI9") = CDec(rowFind.Item("ReUKEI9")) + decUKEI
                    Else
                        If intType = 1 Then
                            rowFind.Item("KATA9") = CDec(rowFind.Item("KATA9")) + 1
                        End If
                    End If
            End Select
        End With
    End Sub


    '***************************************************************************
    '機能      : 品区分設定位置設定処理 
    '
    '引数      : 第１引数 - (I  ) : 品区分
    '
    '戻り値    : なし
    '***************************************************************************
    Private Sub subPosition_Get(ByVal intHINKUBN As Integer)
        ' Finds the gHINKUBN slot (2 to 10 only) for a product class and leaves it in
        ' gintPosition. Normal sales match intVALUE1 and returns match intVALUE2, and the first
        ' matching slot wins. With no match, the first slot whose intVALUE1 is 999 is used as a
        ' catch-all. With neither, gintPosition stays 0. For example, class 7 found in no slot,
        ' with slot 6 holding 999, gives 6.
        Dim I As Integer
        Dim blnFLG As Boolean
        ' Reset here so that a search that finds nothing leaves 0 instead of the previous call's
        ' position.
        gintPosition = 0

        If gblnReData = False Then
            '***************
            '通常売上
            '***************
            For I = 2 To 10
                blnFLG = False
                If gHINKUBN(I).intVALUE1 = intHINKUBN Then
                    gintPosition = I
                    blnFLG = True
                    Exit For
                End If
            Next

            ' Runs only when the exact search found nothing. 999 in intVALUE1 marks the slot that
            ' takes all unlisted classes.
            If blnFLG = False Then
                For I = 2 To 10
                    If gHINKUBN(I).intVALUE1 = 999 Then
                        gintPosition = I
                        Exit For
                    End If
                Next
            End If
        Else
            '***************
            '返品
            '***************
            For I = 2 To 10
                blnFLG = False
                If gHINKUBN(I).intVALUE2 = intHINKUBN Then
                    gintPosition = I
                    blnFLG = True
                    Exit For
                End If
            Next

            If blnFLG = False Then
                For I = 2 To 10
                    ' The catch-all slot is found by intVALUE1 in this branch too, so both sales
                    ' and returns fall back to the same slot.
                    If gHINKUBN(I).intVALUE1 = 999 Then
                        gintPosition = I
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub


    ''' <summary>
    ''' Adds one source row's TOT1_UKEI into three levels of gdtbTotal with no filtering: (DBNRI,
    ''' BUNRI), (DBNRI, 99999) and (99999, 99999). For example, a row with DBNRI 3, BUNRI 1 and
    ''' amount 500 adds 500 to (3,1), (3,99999) and (99999,99999).
    ''' </summary>
    Private Sub subRowData_Syori_Total(ByVal dROW As DataRow)
        Dim objKey() As Object
        ' Two slots, in the order DBNRI then BUNRI, matching the primary key that Rows.Find on
        ' gdtbTotal relies on.
        ReDim objKey(1)

        With gItemData

            '*****************
            'データ設定
            '*****************
            .intDBNRI = dROW.Item("GDBNRI")
            .intBUNRI = CInt(dROW.Item("GBUNRI"))
            ' decURKEI carries the amount to subTotal_Update, which adds it from gItemData, not
            ' from dRow.
            .decURKEI = CDec(dROW.Item("TOT1_UKEI"))

            '*****************
            '行データ処理
            '*****************
            objKey(0) = .intDBNRI
            objKey(1) = .intBUNRI
            Dim rowFIND As DataRow = gdtbTotal.Rows.Find(objKey)
            If rowFIND Is Nothing Then
                subTotal_Insert(dROW)
            Else
                subTotal_Update(rowFIND, dROW)
            End If

            '*****************
            'データ設定
            '*****************
            .intDBNRI = dROW.Item("GDBNRI")
            ' The same source row is added again at each coarser level, so the grand total row
            ' ends up holding the sum of every row passed in.
            .intBUNRI = 99999
            .decURKEI = CDec(dROW.Item("TOT1_UKEI"))

            '*****************
            '行データ処理
            '*****************
            objKey(0) = .intDBNRI
            objKey(1) = .intBUNRI
            rowFIND = gdtbTotal.Rows.Find(objKey)
            If rowFIND Is Nothing Then
                subTotal_Insert(dROW)
            Else
                subTotal_Update(rowFIND, dROW)
            End If

            '*****************
            'データ設定
            '*****************
            .intDBNRI = 99999
            .intBUNRI = 99999
            .decURKEI = CDec(dROW.Item("TOT1_UKEI"))

            '*****************
            '行データ処理
            '*****************
            objKey(0) = .intDBNRI
            objKey(1) = .intBUNRI
            rowFIND = gdtbTotal.Rows.Find(objKey)
            If rowFIND Is Nothing Then
                subTotal_Insert(dROW)
            Else
                subTotal_Update(rowFIND, dROW)
            End If

        End With
    End Sub


    Private Sub subTotal_Insert(ByVal dRow As DataRow)
        ' The columns the sums are added to must start at a default of 0 in gdtbTotal, because
        ' subTotal_Update reads them with CDec before Rows.Add.
        Dim rowADD As DataRow = gdtbTotal.NewRow     'オブジェクトに新規行を追加

        '***************
        'データ取得
        '***************
        With gItemData

            '***************
            '項目設定
            '***************
            rowADD.Item("DBNRI") = .intDBNRI
            ' Only the two key columns are set here; gdtbTotal rows get no name column.
            rowADD.Item("BUNRI") = .intBUNRI
            subTotal_Update(rowADD, dRow)

            '***************
            'レコード追加
            '***************
            gdtbTotal.Rows.Add(rowADD)
        End With
    End Sub


    ''' <summary>
    ''' Adds the amount in gItemData.decURKEI to UKEI0 and to one UKEI1 to UKEI9 column, chosen by
    ''' subPosition_Get just as in subMain_Update. No quantity, return or KATA columns are kept. A
    ''' return therefore adds to whichever UKEI column its intVALUE2 slot selects.
    ''' </summary>
    Private Sub subTotal_Update(ByVal rowFind As DataRow, _
                                       ByVal dRow As DataRow)
        Dim intHINKUBN As Integer

        With gItemData

            intHINKUBN = CInt(dRow.Item("GHINKUBN"))
            rowFind.Item("UKEI0") = CDec(rowFind.Item("UKEI0")) + .decURKEI

            ' The flag is set again for each call, because subPosition_Get uses it to decide
            ' whether to search intVALUE1 or intVALUE2.
            gblnReData = False
            If CInt(dRow.Item("GHINKUBN")) > 100 Then
                gblnReData = True
            End If
            subPosition_Get(CInt(dRow.Item("GHINKUBN")))

            ' An unmatched position of 0 leaves only UKEI0 updated.
            Select Case gintPosition
                Case 2
                    rowFind.Item("UKEI1") = CDec(rowFind.Item("UKEI1")) + .decURKEI
                Case 3
                    rowFind.Item("UKEI2") = CDec(rowFind.Item("UKEI2")) + .decURKEI
                Case 4
                    rowFind.Item("UKEI3") = CDec(rowFind.Item("UKEI3")) + .decURKEI
                Case 5
                    rowFind.Item("UKEI4") = CDec(rowFind.Item("UKEI4")) + .decURKEI
                Case 6
                    rowFind.Item("UKEI5") = CDec(rowFind.Item("UKEI5")) + .decURKEI
                Case 7
                    rowFind.Item("UKEI6") = CDec(rowFind.Item("UKEI6")) + .decURKEI
                Case 8
                    rowFind.Item("UKEI7") = CDec(rowFind.Item("UKEI7")) + .decURKEI
                Case 9
                    rowFind.Item("UKEI8") = CDec(rowFind.Item("UKEI8")) + .decURKEI
                Case 10
                    rowFind.Item("UKEI9") = CDec(rowFind.Item("UKEI9")) + .decURKEI
            End Select

        End With
    End Sub


    Private Sub subMainDataTable_Set()
        ' Clear removes rows only, so the columns added below must not already be in gdtbMain.
        ' Columns.Add raises an error for a column name that already exists.
        gdtbMain.Clear()
        Dim dtcPK(2) As DataColumn
        ' Each key column defaults to 0, but subMain_Insert always sets all three from gItemData
        ' before the row is added.
        dtcPK(0) = gdtbMain.Columns.Add("DBNRI", GetType(Integer))
        gdtbMain.Columns("DBNRI").DefaultValue = 0
        dtcPK(1) = gdtbMain.Columns.Add("BUNRI", GetType(Integer))
        gdtbMain.Columns("BUNRI").DefaultValue = 0
        dtcPK(2) = gdtbMain.Columns.Add("BUMON", GetType(Integer))
        gdtbMain.Columns("BUMON").DefaultValue = 0
        ' The key order here fixes the slot order of objKey in subRowData_Syori_Main. The key also
        ' keeps each (DBNRI, BUNRI, BUMON) triple unique.
        gdtbMain.PrimaryKey = dtcPK
        ' The name is filled only by subMain_Insert; the empty default is what a row keeps if no
        ' name is assigned.
        gdtbMain.Columns.Add("NAME", GetType(String))
        gdtbMain.Columns("NAME").DefaultValue = ""
        ' Each group has four Decimal columns: KOSU quantity, UKEI amount, ReUKEI return amount
        ' and KATA count. Group 0 is the all-classes sum, and groups 1 to 9 match gHINKUBN slots 2
        ' to 10.
        gdtbMain.Columns.Add("KOSU0", GetType(Decimal))
        ' The default of 0 lets subMain_Update add to a brand-new row with CDec without meeting
        ' DBNull.
        gdtbMain.Columns("KOSU0").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI0", GetType(Decimal))
        gdtbMain.Columns("UKEI0").DefaultValue = 0
        gdtbMain.Columns.Add("ReUKEI0", GetType(Decimal))
        gdtbMain.Columns("ReUKEI0").DefaultValue = 0
        gdtbMain.Columns.Add("KATA0", GetType(Decimal))
        gdtbMain.Columns("KATA0").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU1", GetType(Decimal))
        gdtbMain.Columns("KOSU1").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI1", GetType(Decimal))
        gdtbMain.Columns("UKEI1").DefaultValue = 0
        gdtbMain.Columns.Add("ReUKEI1", GetType(Decimal))
        gdtbMain.Columns("ReUKEI1").DefaultValue = 0
        gdtbMain.Columns.Add("KATA1", GetType(Decimal))
        gdtbMain.Columns("KATA1").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU2", GetType(Decimal))
        gdtbMain.Columns("KOSU2").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI2", GetType(Decimal))
        gdtbMain.Columns("UKEI2").DefaultValue = 0
        gdtbMain.Columns.Add("ReUKEI2", GetType(Decimal))
        gdtbMain.Columns("ReUKEI2").DefaultValue = 0
        gdtbMain.Columns.Add("KATA2", GetType(Decimal))
        gdtbMain.Columns("KATA2").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU3", GetType(Decimal))
        gdtbMain.Columns("KOSU3").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI3", GetType(Decimal))
        gdtbMain.Columns("UKEI3").DefaultValue = 0
        gdtbMain.Columns.Add("ReUKEI3", GetType(Decimal))
        gdtbMain.Columns("ReUKEI3").DefaultValue = 0
        gdtbMain.Columns.Add("KATA3", GetType(Decimal))
        gdtbMain.Columns("KATA3").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU4", GetType(Decimal))
        gdtbMain.Columns("KOSU4").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI4", GetType(Decimal))
        gdtbMain.Columns("UKEI4").DefaultValue = 0
        gdtbMain.Columns.Add("ReUKEI4", GetType(Decimal))
        gdtbMain.Columns("ReUKEI4").DefaultValue = 0
        gdtbMain.Columns.Add("KATA4", GetType(Decimal))
        gdtbMain.Columns("KATA4").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU5", GetType(Decimal))
        gdtbMain.Columns("KOSU5").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI5", GetType(Decimal))
        gdtbMain.Columns("UKEI5").DefaultValue = 0
        gdtbMain.Columns.Add("ReUKEI5", GetType(Decimal))
        gdtbMain.Columns("ReUKEI5").DefaultValue = 0
        gdtbMain.Columns.Add("KATA5", GetType(Decimal))
        gdtbMain.Columns("KATA5").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU6", GetType(Decimal))
        gdtbMain.Columns("KOSU6").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI6", GetType(Decimal))
        gdtbMain.Columns("UKEI6").DefaultValue = 0
        gdtbMain.Columns.Add("ReUKEI6", GetType(Decimal))
        gdtbMain.Columns("ReUKEI6").DefaultValue = 0
        gdtbMain.Columns.Add("KATA6", GetType(Decimal))
        gdtbMain.Columns("KATA6").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU7", GetType(Decimal))
        gdtbMain.Columns("KOSU7").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI7", GetType(Decimal))
        gdtbMain.Columns("UKEI7").DefaultValue = 0
        gdtbMain.Columns.Add("ReUKEI7", GetType(Decimal))
        gdtbMain.Columns("ReUKEI7").DefaultValue = 0
        gdtbMain.Columns.Add("KATA7", GetType(Decimal))
        gdtbMain.Columns("KATA7").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU8", GetType(Decimal))
        gdtbMain.Columns("KOSU8").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI8", GetType(Decimal))
        gdtbMain.Columns("UKEI8").DefaultValue = 0
        gdtbMain.Columns.Add("ReUKEI8", GetType(Decimal))
        gdtbMain.Columns("ReUKEI8").DefaultValue = 0
        gdtbMain.Columns.Add("KATA8", GetType(Decimal))
        gdtbMain.Columns("KATA8").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU9", GetType(Decimal))
        gdtbMain.Columns("KOSU9").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI9", GetType(Decimal))
        gdtbMain.Columns("UKEI9").DefaultValue = 0
        gdtbMain.Columns.Add("ReUKEI9", GetType(Decimal))
        gdtbMain.Columns("ReUKEI9").DefaultValue = 0
        gdtbMain.Columns.Add("KATA9", GetType(Decimal))
        gdtbMain.Columns("KATA9").DefaultValue = 0
    End Sub


End Class
