Imports System.Reflection
Imports System.Threading
Imports SK5110

''' <summary>Runs the program from mFrmSK5110 as a user would: a Timer on the program's thread takes
''' the steps one after another (a step returns False while what it waits for is not there yet),
''' presses keys, and answers message boxes.</summary>
Public Class ProgramDriver

  Public Shared ReadOnly TestDir As String = AppDomain.CurrentDomain.BaseDirectory
  Public Shared ReadOnly IniDir As String = Path.Combine(Application.StartupPath, "INI")
  Public Shared ReadOnly DefinitionFile As String = Path.Combine(IniDir, "SK5110_ﾙｰﾃｨﾝｸﾞ別仕入実績表.xml")
  Public Shared ReadOnly SettingsFile As String = Path.Combine(IniDir, "MATE.xml")
  Public Shared ReadOnly ShiftJis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

  ''' <summary>Texts of the message boxes that were answered, in order.</summary>
  Public ReadOnly Messages As New List(Of String)
  ''' <summary>Messages the footer showed, in order.</summary>
  Public ReadOnly FooterMessages As New List(Of String)
  Private ReadOnly mSteps As New List(Of Func(Of Boolean))
  Private mError As Exception

  ''' <summary>Puts the shipped settings in the program's folder and removes the screen definition.</summary>
  Public Shared Sub FreshInstall()
    Directory.CreateDirectory(IniDir)
    If Path.GetFullPath(IniDir) <> Path.GetFullPath(Path.Combine(TestDir, "INI")) Then
      File.Copy(Path.Combine(TestDir, "INI", "MATE.xml"), SettingsFile, True)
    End If
    If File.Exists(DefinitionFile) Then File.Delete(DefinitionFile)
  End Sub

  Public Shared Function Settings() As String
    Return File.ReadAllText(SettingsFile, ShiftJis)
  End Function

  Public Shared Function Setting(ByVal name As String) As String
    Dim text As String = Settings()
    Dim start As Integer = text.IndexOf("<" & name & ">") + name.Length + 2
    Return text.Substring(start, text.IndexOf("</" & name & ">") - start)
  End Function

  Public Shared Sub SetSetting(ByVal name As String, ByVal value As String)
    Dim text As String = Settings()
    File.WriteAllText(SettingsFile, text.Replace("<" & name & ">" & Setting(name) & "<", "<" & name & ">" & value & "<"), ShiftJis)
  End Sub

  ''' <summary>Fresh install whose screen definition (written by a first start) has field index of
  ''' each named element set, e.g. ("Xml店舗", 2, "0001").</summary>
  Public Shared Sub Definition(ByVal ParamArray edits() As Object)
    FreshInstall()
    Dim first As New ProgramDriver
    first.WaitDialog().Press(Keys.F1).Run()
    Dim text As String = File.ReadAllText(DefinitionFile, ShiftJis)
    For i As Integer = 0 To edits.Length - 1 Step 3
      Dim tag As String = "<" & CStr(edits(i)) & ">"
      Dim start As Integer = text.IndexOf(tag) + tag.Length
      Dim fields() As String = text.Substring(start, text.IndexOf("<", start) - start).Split(","c)
      fields(CInt(edits(i + 1))) = CStr(edits(i + 2))
      text = text.Substring(0, start) & String.Join(",", fields) & text.Substring(text.IndexOf("<", start))
    Next
    File.WriteAllText(DefinitionFile, text, ShiftJis)
  End Sub

  Public Shared ReadOnly Property Dialog() As Frmプリント範囲.Frmプリント範囲
    Get
      Return ModSK5110A_Main.gFrmプリント範囲
    End Get
  End Property

  Public Shared Function OpenForm(Of T As Form)() As T
    Return Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
  End Function

  ''' <summary>Adds a step; it is taken again on the next tick while it returns False.</summary>
  Public Function Then_(ByVal stepFunc As Func(Of Boolean)) As ProgramDriver
    mSteps.Add(stepFunc)
    Return Me
  End Function

  Public Function Do_(ByVal action As Action) As ProgramDriver
    Return Then_(Function()
                   action()
                   Return True
                 End Function)
  End Function

  ''' <summary>Waits until the print-range dialog is up.</summary>
  Public Function WaitDialog() As ProgramDriver
    Dim ticks As Integer = 0
    Return Then_(Function()
                   If Dialog IsNot Nothing AndAlso Dialog.Visible Then ticks += 1
                   Return ticks > 3
                 End Function)
  End Function

  ''' <summary>Presses a key on the focused control of a form (the dialog unless named), as the
  ''' keyboard would, without waiting for what it opens.</summary>
  Public Function Press(ByVal key As Keys, Optional ByVal target As Func(Of Form) = Nothing) As ProgramDriver
    Return Do_(Sub()
                 Dim frm As Form = If(target Is Nothing, Dialog, target())
                 frm.BeginInvoke(New MethodInvoker(Sub() SendMessage(frm, &H100, key)))
               End Sub)
  End Function

  ''' <summary>Types text into the focused control of the dialog.</summary>
  Public Function Type(ByVal text As String) As ProgramDriver
    Return Do_(Sub()
                 For Each c As Char In text
                   SendMessage(Dialog, &H102, CType(AscW(c), Keys))
                 Next
               End Sub)
  End Function

  ''' <summary>Focuses a control of the dialog, as a click on it would.</summary>
  Public Function Focus(ByVal control As Func(Of Control)) As ProgramDriver
    Return Do_(Sub() control().Focus())
  End Function

  Private Shared Sub SendMessage(ByVal frm As Form, ByVal msg As Integer, ByVal key As Keys)
    Dim ctl As Control = frm
    While TypeOf ctl Is ContainerControl AndAlso CType(ctl, ContainerControl).ActiveControl IsNot Nothing
      ctl = CType(ctl, ContainerControl).ActiveControl
    End While
    Dim m As Message = Message.Create(ctl.Handle, msg, New IntPtr(CInt(key)), IntPtr.Zero)
    If msg = &H102 OrElse Not ctl.PreProcessMessage(m) Then CType(ctl.WindowTarget, IWindowTarget).OnMessage(m)
  End Sub

  ''' <summary>Clicks a footer key of the dialog, without waiting for what it opens.</summary>
  Public Function Footer(ByVal key As Integer) As ProgramDriver
    Return Do_(Sub() Dialog.BeginInvoke(New MethodInvoker(Sub() Dialog.CntFP.mbtnKey(key).PerformClick())))
  End Function

  ''' <summary>Waits for a message box, notes its text and closes it.</summary>
  Public Function AnswerMessage() As ProgramDriver
    Return Then_(Function()
                   Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso f.Visible)
                   If box Is Nothing Then Return False
                   Messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box)))
                   box.Close()
                   Return True
                 End Function)
  End Function

  ''' <summary>Waits until no form but the program's own two is open, then a moment more.</summary>
  Public Function WaitIdle() As ProgramDriver
    Dim ticks As Integer = 0
    Return Then_(Function()
                   If Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Visible AndAlso f IsNot Dialog AndAlso TypeOf f IsNot mFrmSK5110) Then Return False
                   ticks += 1
                   Return ticks > 3
                 End Function)
  End Function

  ''' <summary>Resets the program's module, runs the program to its end and rethrows what a step threw.</summary>
  Public Sub Run(Optional ByVal timeoutSeconds As Integer = 60)
    Dim thread As New Thread(AddressOf RunProgram)
    thread.SetApartmentState(ApartmentState.STA)
    thread.Start(timeoutSeconds)
    If Not thread.Join((timeoutSeconds + 15) * 1000) Then
      thread.Abort()
      Throw New TimeoutException("the program's thread hangs; steps left: " & mSteps.Count)
    End If
    If mError IsNot Nothing Then Throw New Exception("step failed: " & mError.Message, mError)
  End Sub

  Private Sub RunProgram(ByVal timeoutSeconds As Object)
    GetType(mFrmSK5110).Assembly.GetType("SK5110.ModSK5110A_Main").TypeInitializer.Invoke(Nothing, Nothing)
    Dim started As Date = Now
    Dim watching As Boolean = False
    Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
    AddHandler timer.Tick, Sub()
                             If Dialog IsNot Nothing AndAlso Not watching Then
                               watching = True
                               Dim label As Label = Dialog.CntFP.mlblMsg
                               AddHandler label.TextChanged, Sub() If label.Text <> "" Then FooterMessages.Add(label.Text)
                             End If
                             If mError Is Nothing AndAlso (Now - started).TotalSeconds > CInt(timeoutSeconds) Then
                               mError = New TimeoutException("the program did not finish; steps left: " & mSteps.Count)
                             End If
                             If mError IsNot Nothing Then
                               ' Closes the topmost window each tick; the program then ends by itself.
                               Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso TypeOf f IsNot mFrmSK5110)
                               If top IsNot Nothing Then top.Close()
                               Return
                             End If
                             If mSteps.Count = 0 Then Return
                             Dim stepFunc As Func(Of Boolean) = mSteps(0)
                             mSteps.RemoveAt(0)
                             Try
                               If Not stepFunc() Then mSteps.Insert(0, stepFunc)
                             Catch ex As Exception
                               mError = ex
                             End Try
                           End Sub
    Dim onError As System.Threading.ThreadExceptionEventHandler = Sub(sender, e) mError = e.Exception
    AddHandler Application.ThreadException, onError
    timer.Start()
    Try
      Application.Run(New mFrmSK5110)
    Catch ex As Exception
      mError = ex
    End Try
    timer.Stop()
    timer.Dispose()
    RemoveHandler Application.ThreadException, onError
    If mError Is Nothing AndAlso mSteps.Count > 0 Then mError = New Exception("the program ended with steps left: " & mSteps.Count)
  End Sub

End Class
