' Stand-in for the shared helper library cls共通処理 of the back-office system: the master
' readers (system, other names, departments, stores, operators), the date manager, the
' password dialog and the master lookup form, reading the PostgreSQL tables of stubs/db.
Imports Npgsql

Namespace cls共通処理

  Friend Module mod共通SQL
    ' 一行目を読む（なければ Nothing）
    Friend Function fncReadRow(ByVal cnn As NpgsqlConnection, ByVal strSQL As String, ByVal ParamArray objPara() As Object) As Object()
      Using cmd As New NpgsqlCommand(strSQL, cnn)
        For i As Integer = 0 To objPara.Length - 1
          cmd.Parameters.AddWithValue("p" & i, objPara(i))
        Next
        Using rdr As NpgsqlDataReader = cmd.ExecuteReader()
          If Not rdr.Read() Then Return Nothing
          Dim objRow(rdr.FieldCount - 1) As Object
          rdr.GetValues(objRow)
          Return objRow
        End Using
      End Using
    End Function
  End Module

  'システム
  Public Class clsシステム
    Public Structure udtSYSTM
      Public mintKAISYA As Integer
      Public mintHAJIME As Integer
      Public mintSIME As Integer
    End Structure

    Public mcnnMate As NpgsqlConnection
    Public mudtSYSTM(0) As udtSYSTM

    Public Sub subシステム_Clear_All()
      ReDim mudtSYSTM(0)
    End Sub

    Public Function fncシステム_get() As Boolean
      Dim objRow() As Object = fncReadRow(mcnnMate, "SELECT HAJIME, SIME FROM SYSTM WHERE KAISYA = @p0", mudtSYSTM(0).mintKAISYA)
      If objRow Is Nothing Then Return False
      mudtSYSTM(0).mintHAJIME = CInt(objRow(0))
      mudtSYSTM(0).mintSIME = CInt(objRow(1))
      Return True
    End Function
  End Class

  'その他名称
  Public Class clsその他名称
    Public Structure udtSNAME
      Public mintKAISYA As Integer
      Public mintMAIN As Integer
      Public mlngSUB As Long
      Public mstrNM As String
      Public mdecVALUE1 As Decimal
    End Structure

    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As clsCommDB.clsCommDB
    Public mudtSNAME(0) As udtSNAME

    Public Function fncその他名_get() As Boolean
      With mudtSNAME(0)
        Dim objRow() As Object = fncReadRow(mcnnMate, "SELECT NM, VALUE1 FROM SNAME WHERE KAISYA = @p0 AND MAIN = @p1 AND SUB = @p2", .mintKAISYA, .mintMAIN, .mlngSUB)
        If objRow Is Nothing Then Return False
        .mstrNM = CStr(objRow(0))
        .mdecVALUE1 = CDec(objRow(1))
      End With
      Return True
    End Function
  End Class

  '部門・分類
  Public Class cls部門
    Public Structure udtBUMON
      Public mintKAISYA As Integer
      Public mintBUMON As Integer
      Public mintBUNRI As Integer
      Public mstrNM As String
    End Structure

    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As clsCommDB.clsCommDB
    Public mudtBUMON(0) As udtBUMON

    Public Function fnc部門_get() As Boolean
      Return fnc名称_get("SELECT NM FROM BUMON WHERE KAISYA = @p0 AND BUMON = @p1", mudtBUMON(0).mintBUMON)
    End Function

    Public Function fnc分類_get() As Boolean
      Return fnc名称_get("SELECT NM FROM BUNRI WHERE KAISYA = @p0 AND BUNRI = @p1", mudtBUMON(0).mintBUNRI)
    End Function

    Private Function fnc名称_get(ByVal strSQL As String, ByVal intCd As Integer) As Boolean
      Dim objRow() As Object = fncReadRow(mcnnMate, strSQL, mudtBUMON(0).mintKAISYA, intCd)
      If objRow Is Nothing Then Return False
      mudtBUMON(0).mstrNM = CStr(objRow(0))
      Return True
    End Function
  End Class

  '店舗
  Public Class cls店舗
    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As clsCommDB.clsCommDB
  End Class

  '担当者
  Public Class cls担当者
    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As clsCommDB.clsCommDB
  End Class

  'マスター検索画面
  Public Class FrmMs_Get
    Inherits Form
    Public mcnnMate As NpgsqlConnection
  End Class

  '日付管理
  Public Class cls日付管理
    Public mint週開始 As Integer
    Public mint期首 As Integer
    Public mint締日 As Integer
    Public mintStartDate As Integer
    Public mintEndDate As Integer
    Public mintStart月日付 As Integer
    Public mintEnd月日付 As Integer

    '開始日・終了日が正しい日付で、開始日≦終了日
    Public Function Fnc日付範囲取得() As Boolean
      Dim dtmStart, dtmEnd As Date
      If Not fnc日付変換(mintStartDate, dtmStart) OrElse Not fnc日付変換(mintEndDate, dtmEnd) Then Return False
      Return dtmStart <= dtmEnd
    End Function

    '開始日を含む、締日で締める月の範囲
    Public Function Fnc年月範囲取得() As Boolean
      Dim dtmStart As Date
      If Not fnc日付変換(mintStartDate, dtmStart) Then Return False
      Dim dtmFrom, dtmTo As Date
      If mint締日 <= 0 OrElse mint締日 >= 28 Then
        dtmFrom = New Date(dtmStart.Year, dtmStart.Month, 1)
        dtmTo = dtmFrom.AddMonths(1).AddDays(-1)
      Else
        dtmTo = New Date(dtmStart.Year, dtmStart.Month, mint締日)
        If dtmStart.Day > mint締日 Then dtmTo = dtmTo.AddMonths(1)
        dtmFrom = dtmTo.AddMonths(-1).AddDays(1)
      End If
      mintStart月日付 = CInt(Format(dtmFrom, "yyyyMMdd"))
      mintEnd月日付 = CInt(Format(dtmTo, "yyyyMMdd"))
      Return True
    End Function

    Private Function fnc日付変換(ByVal intDate As Integer, ByRef dtmDate As Date) As Boolean
      Return Date.TryParseExact(Format(intDate, "00000000"), "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtmDate)
    End Function
  End Class

  'パスワード入力
  Public Class FrmPassWord
    Inherits Form

    Public mintPassWord As Integer
    Public WithEvents txtPassWord As New TextBox
    Public WithEvents btnOK As New Button

    Public Sub New()
      Text = "パスワード"
      FormBorderStyle = FormBorderStyle.FixedDialog
      StartPosition = FormStartPosition.CenterScreen
      ClientSize = New Size(260, 80)
      txtPassWord.SetBounds(20, 15, 220, 20)
      txtPassWord.PasswordChar = "*"c
      btnOK.SetBounds(160, 45, 80, 25)
      btnOK.Text = "OK"
      AcceptButton = btnOK
      Controls.Add(txtPassWord)
      Controls.Add(btnOK)
    End Sub

    ' 開くたびに 0 から
    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
      If Visible Then
        mintPassWord = 0
        txtPassWord.Text = ""
      End If
      MyBase.OnVisibleChanged(e)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
      Integer.TryParse(txtPassWord.Text, mintPassWord)
      Close()
    End Sub
  End Class

End Namespace
