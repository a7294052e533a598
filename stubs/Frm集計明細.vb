' Stand-in for the shared aggregation dialog Frm集計明細 of the back-office system: a small
' 集計中 window that, once shown, sums the results table JISSEKI by the requested kinds,
' conditions and grouping into gudtOutTable_1, then closes.
Imports Npgsql

Namespace Frm集計明細

  Public Structure udtPara基本
    Public intGroup As Integer
    Public blnWhereFlag As Boolean
    Public lngFrom As Long
    Public lngTo As Long
  End Structure

  Public Structure udtPara取得
    Public blnGetFlag As Boolean
    Public intTotal41 As Integer
  End Structure

  Public Structure udtPara明細
    Public blnGetFlag As Boolean
  End Structure

  Public Class Frm集計明細
    Inherits Form

    ' gPara基本 の番号 → JISSEKI の列
    Private Shared ReadOnly mstr列名() As String = {"", "HIZUKE", "", "TENPO", "DBNRI", "BUNRI", "BUMON", "SIIRE", "MAKER", "CLASS", _
      "SYOHIN", "TANTO", "TOKUI", "", "", "REPORT", "", "", "", "ITAKU", "REGI", "", "", "", "", "", "HINBAN", "COLOR", "SIZE", _
      "KISETU", "HINKUBN", "", "", "", "", "TOUNYU"}

    Public gcnnMate As NpgsqlConnection
    Public gudtOutTable_1 As New DataTable
    Public gintDataTableNo As Integer
    Public gintBaraType As Integer
    Public gblnFrmDisp As Boolean
    Public gintTanaDate As Integer
    Public gblnTanaJanFlag As Boolean
    Public gblnCancel As Boolean
    Public gPara基本(35) As udtPara基本
    Public gPara取得(41) As udtPara取得
    Public gPara明細(3) As udtPara明細
    Public gstrHINBANFrom As String = ""
    Public gstrHINBANTo As String = ""

    Public mudtTENPO_SET() As Integer = {}
    Public mintTENPO_Free_MAX As Integer
    Public mblnTenpoFree As Boolean
    Public mudtBUMON_SET() As Integer = {}
    Public mintBUMON_Free_MAX As Integer
    Public mblnBumonFree As Boolean
    Public mudtSIIRE_SET() As Integer = {}
    Public mintSIIRE_Free_MAX As Integer
    Public mblnSiireFree As Boolean
    Public mudtMAKER_SET() As Integer = {}
    Public mintMAKER_Free_MAX As Integer
    Public mblnMakerFree As Boolean
    Public mudtKISETU_SET() As Integer = {}
    Public mintKISETU_Free_MAX As Integer
    Public mblnKisetuFree As Boolean

    Public Sub New()
      Text = "集計中"
      FormBorderStyle = FormBorderStyle.FixedDialog
      StartPosition = FormStartPosition.CenterScreen
      ControlBox = False
      ShowInTaskbar = False
      ClientSize = New Size(240, 60)
      Controls.Add(New Label With {.Text = "集計中です。しばらくお待ちください。", .AutoSize = True, .Location = New Point(12, 22)})
      subPara_new()
    End Sub

    'パラメータ初期化
    Public Sub subPara_new()
      For i As Integer = 0 To 35
        gPara基本(i) = New udtPara基本 With {.intGroup = -1}
      Next
      ReDim gPara取得(41)
      ReDim gPara明細(3)
      gstrHINBANFrom = ""
      gstrHINBANTo = ""
      mudtTENPO_SET = {} : mintTENPO_Free_MAX = 0 : mblnTenpoFree = False
      mudtBUMON_SET = {} : mintBUMON_Free_MAX = 0 : mblnBumonFree = False
      mudtSIIRE_SET = {} : mintSIIRE_Free_MAX = 0 : mblnSiireFree = False
      mudtMAKER_SET = {} : mintMAKER_Free_MAX = 0 : mblnMakerFree = False
      mudtKISETU_SET = {} : mintKISETU_Free_MAX = 0 : mblnKisetuFree = False
    End Sub

    ' 表示されるたびに一度集計する（Timer は待機中のメッセージループでも確実に動く）
    Private WithEvents mtmr集計 As New Timer With {.Interval = 1}

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
      MyBase.OnVisibleChanged(e)
      If Visible Then mtmr集計.Start()
    End Sub

    Private Sub sub集計実行() Handles mtmr集計.Tick
      mtmr集計.Stop()
      Try
        Using cmd As New NpgsqlCommand()
          cmd.Connection = gcnnMate
          cmd.CommandText = fncSQL作成(cmd)
          Dim dtb As New DataTable
          Using adp As New NpgsqlDataAdapter(cmd)
            adp.Fill(dtb)
          End Using
          gudtOutTable_1 = dtb
        End Using
        gblnCancel = False
      Catch ex As Exception
        MsgBox(ex.Message)
        gblnCancel = True
      End Try
      Close()
    End Sub

    ' 自由選択の指定（フラグ、件数、コード）
    Private Function fnc自由選択(ByVal intPara As Integer, ByRef intMax As Integer) As Integer()
      Select Case intPara
        Case 3 : intMax = If(mblnTenpoFree, mintTENPO_Free_MAX, -1) : Return mudtTENPO_SET
        Case 6 : intMax = If(mblnBumonFree, mintBUMON_Free_MAX, -1) : Return mudtBUMON_SET
        Case 7 : intMax = If(mblnSiireFree, mintSIIRE_Free_MAX, -1) : Return mudtSIIRE_SET
        Case 8 : intMax = If(mblnMakerFree, mintMAKER_Free_MAX, -1) : Return mudtMAKER_SET
        Case 29 : intMax = If(mblnKisetuFree, mintKISETU_Free_MAX, -1) : Return mudtKISETU_SET
      End Select
      intMax = -1
      Return Nothing
    End Function

    ''' <summary>集計 SQL を作り、値をパラメータとして cmd に入れる</summary>
    Public Function fncSQL作成(ByVal cmd As NpgsqlCommand) As String
      Dim lstWhere As New List(Of String)
      Dim lst種別 As New List(Of String)
      For n As Integer = 0 To 41
        If gPara取得(n).blnGetFlag AndAlso gPara取得(n).intTotal41 = 1 Then lst種別.Add(fncPara(cmd, n))
      Next
      lstWhere.Add(If(lst種別.Count = 0, "FALSE", "SYUBETU IN (" & String.Join(", ", lst種別) & ")"))

      For n As Integer = 1 To 35
        If Not gPara基本(n).blnWhereFlag OrElse mstr列名(n) = "" Then Continue For
        Dim intMax As Integer
        Dim intCd() As Integer = fnc自由選択(n, intMax)
        If n = 26 Then
          lstWhere.Add("HINBAN BETWEEN " & fncPara(cmd, gstrHINBANFrom) & " AND " & fncPara(cmd, gstrHINBANTo))
        ElseIf intMax > 0 Then
          Dim lstIn As New List(Of String)
          For i As Integer = 0 To intMax - 1
            lstIn.Add(fncPara(cmd, intCd(i)))
          Next
          lstWhere.Add(mstr列名(n) & " IN (" & String.Join(", ", lstIn) & ")")
        ElseIf intMax < 0 Then
          lstWhere.Add(mstr列名(n) & " BETWEEN " & fncPara(cmd, gPara基本(n).lngFrom) & " AND " & fncPara(cmd, gPara基本(n).lngTo))
        End If
      Next

      Dim lstGroup As New List(Of String)
      For intOrder As Integer = 0 To 35
        For n As Integer = 1 To 35
          If gPara基本(n).intGroup = intOrder AndAlso mstr列名(n) <> "" Then lstGroup.Add(mstr列名(n))
        Next
      Next
      Dim lstSelect As List(Of String) = lstGroup.ConvertAll(Function(strCol) strCol & " AS G" & strCol)
      If gPara明細(1).blnGetFlag Then lstSelect.Add("SUM(KOSU) AS TOT1_KOSU")
      If gPara明細(3).blnGetFlag Then lstSelect.Add("SUM(UKEI) AS TOT1_UKEI")

      Dim strSQL As String = "SELECT " & String.Join(", ", lstSelect) & " FROM JISSEKI WHERE " & String.Join(" AND ", lstWhere)
      If lstGroup.Count > 0 Then
        strSQL &= " GROUP BY " & String.Join(", ", lstGroup) & " ORDER BY " & String.Join(", ", lstGroup)
      End If
      Return strSQL
    End Function

    Private Shared Function fncPara(ByVal cmd As NpgsqlCommand, ByVal objValue As Object) As String
      Dim strName As String = "@p" & cmd.Parameters.Count
      cmd.Parameters.AddWithValue(strName, objValue)
      Return strName
    End Function

  End Class

End Namespace
