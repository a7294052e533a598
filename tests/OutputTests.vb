''' <summary>Base of the tests whose run ends in a file: a clean folder named in the settings, and
''' the file dialog answered with the proposed name.</summary>
Public MustInherit Class OutputTests
  Implements IDisposable

  Protected ReadOnly mFolder As String

  Protected Sub New(ByVal folderName As String, ByVal setting As String)
    mFolder = Path.Combine(Path.GetTempPath(), folderName)
    If Directory.Exists(mFolder) Then Directory.Delete(mFolder, True)
    Directory.CreateDirectory(mFolder)
    ProgramDriver.FreshInstall()
    ProgramDriver.SetSetting(setting, mFolder)
    clsCommDB.clsCommDB.mstrTestFileAnswer = "*"
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    clsCommDB.clsCommDB.mstrTestFileAnswer = Nothing
  End Sub

  Protected Shared ReadOnly Property D() As Frmプリント範囲.Frmプリント範囲
    Get
      Return ProgramDriver.Dialog
    End Get
  End Property

  ''' <summary>Ticks stores (list indexes), enters the period and presses the key.</summary>
  Protected Shared Function PeriodRun(ByVal key As Keys, ByVal periodFrom As String, ByVal periodTo As String, ByVal ParamArray stores() As Integer) As ProgramDriver
    Dim run As New ProgramDriver
    Return run.WaitDialog().Focus(Function() D.lst店舗).Do_(Sub()
                                                              For Each i As Integer In stores
                                                                D.lst店舗.SetItemChecked(i, True)
                                                              Next
                                                            End Sub) _
      .Focus(Function() D.txt年月日２From).Do_(Sub() D.txt年月日２From.Text = periodFrom).Press(Keys.Tab) _
      .Do_(Sub() D.txt年月日２To.Text = periodTo).Press(Keys.Tab).Press(key)
  End Function

End Class
