Option Strict Off
Option Explicit On

'============================================================================
'
'       クラス：rptSK5110
'       概  要：ルーティング別仕入実績表　帳票（gdtbMain の各行と品区分ごとの明細）
'
'============================================================================
Public Class rptSK5110
    Inherits ActiveReports.ActiveReport

    ''' <summary>
    ''' Shift_JIS byte counts serve as display widths, since half-width characters take one byte and
    ''' full-width ones take two, so mixed text lines up in columns.
    ''' </summary>
    Private Shared ReadOnly Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

    'ページヘッダー：タイトル、仕入期間、印刷日、頁、見出し
    Public Overrides Function PageHeader() As String()
        ' Fourteen blank columns, then nine headings of 10 columns each, give 104 columns, the
        ' same as a detail line (2 + 12 + 9 × 10).
        Dim strCaption As String = fncLeft("", 14)
        With gudt帳票ヘッダー項目Data(2)
            For Each strNm As String In New String() {.mstrHeaderNm1, .mstrHeaderNm2, .mstrHeaderNm3, .mstrHeaderNm4, _
                                                      .mstrHeaderNm5, .mstrHeaderNm6, .mstrHeaderNm7, .mstrHeaderNm8, .mstrHeaderNm9}
                strCaption &= fncRight(strNm, 10)
            Next
        End With
        ' The 104-dash rule matches the width of both the caption and the detail lines.
        Return New String() { _
            Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "  (" & gstrPGMID & ")", _
            "仕入期間 " & gFrmプリント範囲.txt年月日２From.Text & " ～ " & gFrmプリント範囲.txt年月日２To.Text & _
                "    印刷日 " & Format(Now, "yyyy/MM/dd") & "    " & PageNumber & " 頁", _
            fncLeft(gudt帳票ヘッダー項目Data(3).mstrHeaderNm1, 10) & gudt帳票ヘッダー項目Data(3).mstrHeaderNm2, _
            strCaption, _
            New String("-"c, 104)}
    End Function

    '明細：アイテム（小計は空白）と名称、品区分 1〜10 の行
    Public Overrides Function Detail(ByVal row As DataRow) As String()
        Dim lstLine As New List(Of String)
        Dim intBUMON As Integer = CInt(row.Item("BUMON"))
        ' A BUMON of 99999 marks a subtotal row, which prints with a blank code.
        lstLine.Add(fncLeft(If(intBUMON = 99999, "", CStr(intBUMON)), 10) & CStr(row.Item("NAME")))
        For intJ As Integer = 1 To 10
            ' Categories 1 to 10 read the columns with suffixes 0 to 9.
            Dim strNo As String = Format(intJ - 1, "0")
            Dim decUKEI As Decimal = CDec(row.Item("UKEI" & strNo))
            Dim decKOSU As Decimal = CDec(row.Item("KOSU" & strNo))
            Dim decReUKEI As Decimal = CDec(row.Item("ReUKEI" & strNo))
            Dim decUKEI0 As Decimal = CDec(row.Item("UKEI0"))
            ' Each ratio is left blank unless both of its values are positive. For example, UKEI
            ' 500 against UKEI0 2000 gives "25.0%", UKEI 500 over KOSU 4 gives "125", and ReUKEI
            ' 50 against UKEI 500 gives "10.0".
            Dim strValue() As String = { _
                Format(decUKEI, "0"), _
                FncBUNRI_Ritu(1, CInt(row.Item("DBNRI")), 99999, decUKEI), _
                FncBUNRI_Ritu(intJ, CInt(row.Item("DBNRI")), CInt(row.Item("BUNRI")), decUKEI), _
                Format(CDec(row.Item("KATA" & strNo)), "0"), _
                Format(decKOSU, "0"), _
                Format(decReUKEI, "0"), _
                If(decUKEI0 <= 0 Or decUKEI <= 0, "", Format(decUKEI / decUKEI0, "0.0%")), _
                If(decUKEI <= 0 Or decKOSU <= 0, "", Format(decUKEI / decKOSU, "0")), _
                If(decUKEI <= 0 Or decReUKEI <= 0, "", Format(decReUKEI / decUKEI * 100, "0.0"))}
            Dim strLine As String = "  " & fncLeft(gHINKUBN(intJ).strNAME, 12)
            For Each strOne As String In strValue
                strLine &= fncRight(strOne, 10)
            Next
            lstLine.Add(strLine)
        Next
        Return lstLine.ToArray
    End Function

    '表示幅（半角=1、全角=2）で左寄せ・右寄せ
    Private Shared Function fncLeft(ByVal strData As String, ByVal intWidth As Integer) As String
        ' Appending "" turns Nothing into an empty string. Text wider than the width is not cut,
        ' and Math.Max keeps the padding from going negative.
        Return strData & Space(Math.Max(0, intWidth - Shift_JIS.GetByteCount(strData & "")))
    End Function

    ''' <summary>
    ''' This mirrors fncLeft but puts the padding in front.
    ''' </summary>
    Private Shared Function fncRight(ByVal strData As String, ByVal intWidth As Integer) As String
        Return Space(Math.Max(0, intWidth - Shift_JIS.GetByteCount(strData & ""))) & strData
    End Function

End Class
