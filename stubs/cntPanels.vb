' Stand-ins for the shared user controls of the back-office system: the header panel
' cntHeadPanel86 (title, company, version, store, terminal, operator, printer), the function-key
' panel cntFkeyPanel86 (24 keys, message line, progress bar) and the input box NnsTextBox.

Namespace cntHaedPanel86

  Public Class cntHeadPanel86
    Inherits UserControl

    Public mcntHP_NAME(11) As String
    Private ReadOnly mlblName(11) As Label

    Public Sub New()
      Size = New Size(800, 80)
      BackColor = Color.Navy
      Dim intPos(,) As Integer = {{10, 8, 520}, {540, 8, 250}, {540, 30, 250}, {10, 55, 70}, {80, 55, 60}, _
                                  {150, 55, 70}, {220, 55, 60}, {290, 55, 60}, {350, 55, 80}, {0, 0, 0}, {0, 0, 0}, {540, 55, 250}}
      For i As Integer = 0 To 11
        mlblName(i) = New Label With {.ForeColor = Color.White, .AutoSize = False, .Visible = intPos(i, 2) > 0}
        mlblName(i).SetBounds(intPos(i, 0), intPos(i, 1), intPos(i, 2), If(i = 0, 40, 20))
        If i = 0 Then mlblName(i).Font = New Font(Font.FontFamily, 16)
        Controls.Add(mlblName(i))
      Next
    End Sub

    Public Sub mcntHP_Init()
      For i As Integer = 0 To 11
        mcntHP_NAME(i) = ""
      Next
      mcntHP_Disp()
    End Sub

    Public Sub mcntHP_Disp()
      For i As Integer = 0 To 11
        mlblName(i).Text = mcntHP_NAME(i)
      Next
    End Sub
  End Class

End Namespace

Namespace cntFkeyPanel86

  Public Class cntFkeyPanel86
    Inherits UserControl

    Public Event cntFkey_Down(ByVal e As Integer)

    Public mcntFPintF_FUNC(24) As Boolean
    Public mcntFPstrL_NAME(24) As String
    Public mcntFPstrB_NAME(24) As String
    Public mcntFPcolBColor(24) As Color
    Public mcntFPcolFColor(24) As Color
    Public mcntFPstrMsg As String = ""
    Public mcntFPintPbar(1) As Integer

    Public ReadOnly mbtnKey(24) As Button
    Public ReadOnly mlblMsg As New Label
    Public ReadOnly mpbrBar As New ProgressBar

    Public Sub New()
      Size = New Size(796, 99)
      mlblMsg.SetBounds(4, 2, 788, 20)
      mpbrBar.SetBounds(600, 2, 192, 16)
      Controls.Add(mlblMsg)
      Controls.Add(mpbrBar)
      ' 下段 = F1〜F12（1〜12）、上段 = Shift+F1〜F12（13〜24）
      For i As Integer = 1 To 24
        Dim intCol As Integer = (i - 1) Mod 12
        mbtnKey(i) = New Button With {.Tag = i, .TabStop = False, .Enabled = False}
        mbtnKey(i).SetBounds(4 + intCol * 66, If(i > 12, 24, 60), 64, 34)
        AddHandler mbtnKey(i).Click, AddressOf subKey_Click
        Controls.Add(mbtnKey(i))
      Next
      mcntFP_Init()
    End Sub

    Public Sub mcntFP_Init()
      For i As Integer = 0 To 24
        mcntFPintF_FUNC(i) = False
        mcntFPstrL_NAME(i) = ""
        mcntFPstrB_NAME(i) = ""
        mcntFPcolBColor(i) = SystemColors.Control
        mcntFPcolFColor(i) = SystemColors.ControlText
      Next
      mcntFPstrMsg = ""
      mcntFPintPbar(0) = 0
      mcntFPintPbar(1) = 0
    End Sub

    ' 1: キー表示　5: メッセージ表示　6: プログレス表示
    Public Sub cntsubFP_Disp(ByVal intMode As Integer)
      Select Case intMode
        Case 1
          For i As Integer = 1 To 24
            mbtnKey(i).Text = mcntFPstrL_NAME(i) & vbCrLf & mcntFPstrB_NAME(i)
            mbtnKey(i).BackColor = mcntFPcolBColor(i)
            mbtnKey(i).ForeColor = mcntFPcolFColor(i)
            mbtnKey(i).Enabled = mcntFPintF_FUNC(i)
          Next
        Case 5
          mlblMsg.Text = mcntFPstrMsg
        Case 6
          mpbrBar.Maximum = Math.Max(0, mcntFPintPbar(0))
          mpbrBar.Value = Math.Min(Math.Max(0, mcntFPintPbar(1)), mpbrBar.Maximum)
      End Select
    End Sub

    Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
      If intKey >= 1 AndAlso intKey <= 24 AndAlso mcntFPintF_FUNC(intKey) Then
        RaiseEvent cntFkey_Down(intKey)
      End If
    End Sub

    Private Sub subKey_Click(ByVal sender As Object, ByVal e As EventArgs)
      cntFkey_Down_Chk(CInt(CType(sender, Button).Tag))
    End Sub
  End Class

End Namespace

Namespace NnsTextBox

  Public Class NnsTextBox
    Inherits TextBox
  End Class

End Namespace
