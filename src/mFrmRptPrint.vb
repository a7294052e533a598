Option Strict Off
Option Explicit On

'============================================================================
'
'       クラス：mFrmRptPrint
'       概  要：ルーティング別仕入実績表　帳票画面
'               gintPrintType 1:表示  2:即印字（gstrPrinterNm）  3:ＰＤＦ出力
'
'============================================================================
Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form

    Friend WithEvents Viewer1 As New ActiveReports.Viewer

    Public Sub New()
        ' The caption is built once, when the form is constructed, so gHeaderTitle must already be
        ' set by then.
        Me.Text = gstrPGMID & " " & gHeaderTitle
        Me.ClientSize = New System.Drawing.Size(900, 640)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Viewer1.Dock = DockStyle.Fill
        Me.Controls.Add(Me.Viewer1)
    End Sub

    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The report is built from gdtbMain each time the form is shown, so the table must be
        ' filled before Show.
        Dim rpt As New rptSK5110
        rpt.DataSource = gdtbMain
        rpt.Run()
        Viewer1.Document = rpt.Document

        ' Types 2 and 3 close the form once output is done. The PDF is written to
        ' gobjCommDB.mstrCSV_Write_File_Name, so that name must be set first.
        Select Case gintPrintType
            Case 2  '即印字
                rpt.Document.Print(gstrPrinterNm)
                Me.Close()
            Case 3  'ＰＤＦ
                Dim objPdf As New ActiveReports.PdfExport
                objPdf.Export(rpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
                Me.Close()
        End Select
    End Sub

End Class
