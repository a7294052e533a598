Imports System.Reflection
Imports SK5110

''' <summary>The rules the aggregation rests on: class positions, row levels, totals and the query.</summary>
<Collection("program")>
Public Class AggregationRuleTests
  Implements IDisposable

  ''' <summary>
  ''' Target of the reflective Invoke calls. Dispose disposes it along with the connection, and
  ''' xUnit builds a new class instance for each test, so no form is shared between tests.
  ''' </summary>
  Private ReadOnly mForm As New mFrmSK5110
  ''' <summary>
  ''' Opened in the constructor and handed to gobjBumon, so the name lookups made while rows are fed
  ''' read this local database. QueryConditionsAndGrouping also runs its command on it.
  ''' </summary>
  Private ReadOnly mCnn As New Npgsql.NpgsqlConnection("Host=localhost;Username=mate;Password=mate;Database=mate")

  Public Sub New()
    ' Running the type initializer of ModSK5110A_Main again resets its Shared fields to their
    ' initial values, so tables and totals left by an earlier test in the collection do not carry
    ' over. It must come first, or it would overwrite the assignments that follow.
    GetType(mFrmSK5110).Assembly.GetType("SK5110.ModSK5110A_Main").TypeInitializer.Invoke(Nothing, Nothing)
    mCnn.Open()
    ModSK5110A_Main.gobjBumon.mcnnMate = mCnn
    ModSK5110A_Main.gintIni会社 = 1
    ' Main calls Rows.Find with a three-part key, which works only if the table built here has a
    ' three-column primary key. Feed also needs both tables in place before any row arrives.
    Invoke("subMainDataTable_Set")
    Invoke("subTotalDataTable_Set")
    ' Class j (1 to 10) gets VALUE1 = values(j) and VALUE2 = values(j) + 100; values(0) is never
    ' read. So class 4 matches HINKUBN 12 and its return 112, and class 10 matches 999 and 1099.
    ' The asserts read class j's figures from the columns numbered j - 1, so class 4 is in KOSU3
    ' and class 10 in KOSU9.
    Dim values() As Integer = {0, 0, 65, 60, 12, 13, 45, 90, 97, 98, 999}
    For j As Integer = 1 To 10
      ModSK5110A_Main.gHINKUBN(j).intVALUE1 = values(j)
      ModSK5110A_Main.gHINKUBN(j).intVALUE2 = values(j) + 100
    Next
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    mForm.Dispose()
    mCnn.Dispose()
  End Sub

  ''' <summary>
  ''' Calls a non-public instance method of mForm by name. An unknown name makes GetMethod return
  ''' Nothing and fails with NullReferenceException. An exception thrown inside the method arrives
  ''' wrapped in TargetInvocationException.
  ''' </summary>
  Private Sub Invoke(ByVal name As String, ByVal ParamArray args() As Object)
    GetType(mFrmSK5110).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(mForm, args)
  End Sub

  ''' <summary>Feeds rows (DBNRI, BUNRI, BUMON, HINKUBN, KOSU, UKEI) of a pass as the aggregation returns them.</summary>
  Private Sub Feed(ByVal pass As Integer, ByVal ParamArray rows()() As Integer)
    ' The column names match the aliases that the generated query gives (GDBNRI, TOT1_KOSU,
    ' TOT1_UKEI in QueryConditionsAndGrouping). Rows.Add converts the Integer values to Long and
    ' Decimal for the two sum columns.
    Dim table As New DataTable
    For Each name As String In {"GDBNRI", "GBUNRI", "GBUMON", "GHINKUBN"}
      table.Columns.Add(name, GetType(Integer))
    Next
    table.Columns.Add("TOT1_KOSU", GetType(Long))
    table.Columns.Add("TOT1_UKEI", GetType(Decimal))
    For Each r As Integer() In rows
      table.Rows.Add(r(0), r(1), r(2), r(3), r(4), r(5))
    Next
    ' Rows go through one at a time, each first through the main-table step for its pass and then
    ' through the total step.
    For Each row As DataRow In table.Rows
      Invoke("subRowData_Syori_Main", pass, row)
      Invoke("subRowData_Syori_Total", row)
    Next
  End Sub

  ''' <summary>
  ''' Returns Nothing when no row has that key, so a missing row surfaces as a
  ''' NullReferenceException in the test.
  ''' </summary>
  Private Shared Function Main(ByVal dbnri As Integer, ByVal bunri As Integer, ByVal bumon As Integer) As DataRow
    Return ModSK5110A_Main.gdtbMain.Rows.Find(New Object() {dbnri, bunri, bumon})
  End Function

  <Fact>
  Public Sub ClassPositionsReturnsCatchAllAndTypeCount()
    ' Pass 1 gives class 4 (HINKUBN 12) 2 + 1 pieces and 200 + 100, plus the return 112 with 1
    ' piece and 50; pass 2 adds 4 pieces and 400. So KOSU3 = 8 and UKEI3 = 750 include the return,
    ' and ReUKEI3 = 50 holds it alone. KATA3 is 2, while KATA9, whose rows all came in pass 1, is
    ' 1.
    Feed(1, {1, 1, 10, 12, 2, 200}, {1, 1, 10, 12, 1, 100}, {1, 1, 10, 112, 1, 50}, {1, 1, 10, 77, 3, 30}, {1, 1, 10, 177, 1, 7})
    Feed(2, {1, 1, 10, 12, 4, 400})
    Dim row As DataRow = Main(1, 1, 10)
    Assert.Equal("シャツ", row("NAME"))
    ' 12 is class 4 (set 3); the return 112 matches its VALUE2; 77 and the return 177 go to 999 (set 9)
    Assert.Equal({8D, 750D, 50D, 2D}, {row("KOSU3"), row("UKEI3"), row("ReUKEI3"), row("KATA3")})
    Assert.Equal({4D, 37D, 7D, 1D}, {row("KOSU9"), row("UKEI9"), row("ReUKEI9"), row("KATA9")})
    ' Set 0 sums the classes: 8 + 4 = 12, 750 + 37 = 787, 50 + 7 = 57 and 2 + 1 = 3.
    Assert.Equal({12D, 787D, 57D, 3D}, {row("KOSU0"), row("UKEI0"), row("ReUKEI0"), row("KATA0")})
  End Sub

  <Fact>
  Public Sub RowLevelsAndTotals()
    ' HINKUBN 65 is class 2 (set 1), 90 is class 7 (set 6), 97 is class 8 and 45 is class 6. The
    ' BUNRI 9 rows add no detail row. Their 1/9/99999 row is expected at 20, without the 5 of
    ' HINKUBN 97, while DBNRI 1's TTL row is 100 + 20 + 5 + 40 = 165. No TTL row is expected for
    ' DBNRI 2.
    Feed(1, {1, 1, 10, 65, 1, 100}, {1, 9, 99, 90, 1, 20}, {1, 9, 101, 97, 1, 5}, {1, 2, 20, 45, 1, 40}, {2, 1, 10, 65, 1, 300})
    Dim keys = ModSK5110A_Main.gdtbMain.Rows.Cast(Of DataRow).Select(Function(r) r("DBNRI") & "/" & r("BUNRI") & "/" & r("BUMON") & "=" & r("UKEI0") & " " & r("NAME"))
    ' DataTable.Rows enumerates in insertion order, not key order, so this list also fixes when
    ' each total row is first added.
    Assert.Equal({"1/1/10=100 シャツ", "1/1/99999=100 メンズ", "1/99999/99999=165 TTL", "1/9/99999=20 雑貨", "1/2/20=40 ブラウス",
                  "1/2/99999=40 レディス", "2/1/10=300 シャツ", "2/1/99999=300 メンズ"}, keys)
    Dim totals = ModSK5110A_Main.gdtbTotal.Rows.Cast(Of DataRow).Select(Function(r) r("DBNRI") & "/" & r("BUNRI") & "=" & r("UKEI0") & "," & r("UKEI1") & "," & r("UKEI6"))
    ' UKEI1 and UKEI6 are sets 1 (HINKUBN 65) and 6 (HINKUBN 90). Category 1/9 holds 20 + 5 = 25,
    ' with 20 of it in set 6. The grand total 99999/99999 is 165 + 300 = 465, with 100 + 300 = 400
    ' in set 1.
    Assert.Equal({"1/1=100,100,0", "1/99999=165,100,20", "99999/99999=465,400,20", "1/9=25,0,20", "1/2=40,0,0", "2/1=300,300,0", "2/99999=300,300,0"}, totals)
  End Sub

  <Fact>
  Public Sub QueryConditionsAndGrouping()
    Using frm As New Frm集計明細.Frm集計明細, cmd As New Npgsql.NpgsqlCommand
      With frm
        ' Kinds 14, 13 and 41 are all flagged, yet only 14 is expected in SYUBETU IN (@p0).
        .gPara取得(14).blnGetFlag = True : .gPara取得(14).intTotal41 = 1
        .gPara取得(13).blnGetFlag = True
        .gPara取得(41).blnGetFlag = True
        .gPara明細(1).blnGetFlag = True : .gPara明細(3).blnGetFlag = True
        ' Items 4, 6 and 26 get group values 0, 1 and 2. The expected text lists DBNRI, BUMON and
        ' HINBAN in that order in the select list, the GROUP BY and the ORDER BY.
        .gPara基本(6).intGroup = 1 : .gPara基本(4).intGroup = 0 : .gPara基本(26).intGroup = 2
        .gPara基本(1).blnWhereFlag = True : .gPara基本(1).lngFrom = 20261201 : .gPara基本(1).lngTo = 20261231
        ' Three stores are set but the count is 2, so only stores 2 and 3 become @p3 and @p4. The
        ' season filter is on with a count of 0 and adds no condition.
        .gPara基本(3).blnWhereFlag = True : .mblnTenpoFree = True : .mudtTENPO_SET = {2, 3, 1} : .mintTENPO_Free_MAX = 2
        .gPara基本(29).blnWhereFlag = True : .mblnKisetuFree = True : .mintKISETU_Free_MAX = 0
        .gPara基本(26).blnWhereFlag = True : .gstrHINBANFrom = "A" : .gstrHINBANTo = "B"
        ' fncSQL作成 fills cmd.Parameters as it writes @p0 to @p6, so the value order checked next
        ' must follow that numbering.
        cmd.CommandText = .fncSQL作成(cmd)
        Assert.Equal("SELECT DBNRI AS GDBNRI, BUMON AS GBUMON, HINBAN AS GHINBAN, SUM(KOSU) AS TOT1_KOSU, SUM(UKEI) AS TOT1_UKEI FROM JISSEKI " &
                     "WHERE SYUBETU IN (@p0) AND HIZUKE BETWEEN @p1 AND @p2 AND TENPO IN (@p3, @p4) AND HINBAN BETWEEN @p5 AND @p6 " &
                     "GROUP BY DBNRI, BUMON, HINBAN ORDER BY DBNRI, BUMON, HINBAN", cmd.CommandText)
      End With
      Assert.Equal({"14", "20261201", "20261231", "2", "3", "A", "B"}, cmd.Parameters.Cast(Of Npgsql.NpgsqlParameter).Select(Function(p) CStr(p.Value)))
      cmd.Connection = mCnn
      Dim table As New DataTable
      ' Run on the test database, the December query for stores 2 and 3 and HINBAN A to B is
      ' expected to yield one group.
      Using adapter As New Npgsql.NpgsqlDataAdapter(cmd)
        adapter.Fill(table)
      End Using
      Assert.Equal({"1/10/A002=6000"}, table.Rows.Cast(Of DataRow).Select(Function(r) r("GDBNRI") & "/" & r("GBUMON") & "/" & r("GHINBAN") & "=" & r("TOT1_UKEI")))
    End Using
  End Sub

  <Fact>
  Public Sub RateKeyRanksUpperRowsAlikeInBothDirections()
    ' A_KIN equals A_RITU in each row. Both rank columns start at -1, so any row the ranking
    ' skipped would still show -1.
    Dim table As New DataTable
    For Each name As String In {"A_RITU", "A_KIN", "T_RANKU", "Y_RANKU"}
      table.Columns.Add(name, GetType(Decimal))
    Next
    For Each ritu As Decimal In {10D, 50D, 30D, 40D, 20D}
      table.Rows.Add(ritu, ritu, -1D, -1D)
    Next
    ModSK5110A_Main.gdtbMain = table
    ModSK5110A_Main.gintRbn1_Type = 7 : ModSK5110A_Main.gintRbn3_Type = 7
    ModSK5110A_Main.gdecTA_ritu = 5 : ModSK5110A_Main.gintRank_A = 20 : ModSK5110A_Main.gintRank_B = 60
    ' The rows are expected back highest rate first, although they went in as 10, 50, 30, 40, 20.
    ' Both directions give the same ranks: 50 gets 3, 40 and 30 get 2, and 20 and 10 get 1.
    Invoke("subたてランク処理")
    Invoke("subよこランク処理")
    ' Limits 5 - 3 and 5 - 1 on the row count: the highest rate is upper (3), the lowest two are lower (1)
    Dim ranks = ModSK5110A_Main.gdtbMain.Rows.Cast(Of DataRow).Select(Function(r) r("A_RITU") & ":" & r("T_RANKU") & "," & r("Y_RANKU"))
    Assert.Equal({"50:3,3", "40:2,2", "30:2,2", "20:1,1", "10:1,1"}, ranks)
  End Sub

End Class
