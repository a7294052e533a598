' Stand-in for the shared database and settings class clsCommDB of the back-office system:
' the settings file INI\MATE.xml, the database connection (PostgreSQL through Npgsql in place of
' Oracle), the database clock, the message table and the CSV/PDF file choice and writing.
Imports System.IO
Imports System.Xml.Serialization
Imports Npgsql

Namespace clsCommDB

  ' 共通設定（INI\MATE.xml）
  Public Class Xml初期設定Data
    Public Xml会社 As String = "1"
    Public Xml店舗 As String = "0"
    Public Xml名称 As String = ""
    Public Xml端末 As String = "0"
    Public Xml端末名称 As String = ""
    Public Xml担当者 As String = "0"
    Public Xml複数起動 As String = "0"
    Public Xmlオラクル As String = ""
    Public XmlCSV_READ_PATH As String = ""
    Public XmlCSV_READ_PATHLast As String = ""
    Public XmlCSV_READ_Last As String = "0"
    Public XmlCSV_WRITE_PATH As String = ""
    Public XmlCSV_WRITE_PATHLast As String = ""
    Public XmlCSV_WRITE_Last As String = "0"
    Public XmlEXCEL_PATH As String = ""
    Public XmlPDF_PATH As String = ""
    Public XmlLOG_PATH As String = ""
    Public XmlLOG As String = ""
    Public Xml端末Level As String = "0"
    Public Xml担当Level As String = "0"
    Public XmlメンテMode As String = "0"
    Public Xml実行チェック As String = "False"
    Public XmlSuperPassWord As String = "0"
    Public XmlPrintNo As String = "0"
    Public Xml検索 As String = "0"
    Public Xml処理店舗 As String = "99999"
    Public Xmlプリンター As String = ""
    Public Xml週開始曜日 As String = "0"
    Public XmlTotalPage As String = "0"
    Public Xml下代表示 As String = "0"
  End Class

  Public Class clsCommDB

    ''' <summary>Tests only: Nothing shows the file dialog; "" answers it as cancelled;
    ''' "*" takes the proposed folder and name; any other text is the chosen file.</summary>
    Public Shared mstrTestFileAnswer As String = Nothing

    Public mstrPATH As String = ""
    Public Xml初期設定 As New Xml初期設定Data
    Public mcnnMate As NpgsqlConnection

    Public mintSYSDATE As Integer
    Public mintSYSDATE_Time As Integer
    Public mstrMsg_1 As String = ""

    Public mstrCSV_Write_Title As String = ""
    Public mstrCSV_Write_Path As String = ""
    Public mstrCSV_Write_Name As String = ""
    Public mstrCSV_Write_Filter As String = ""
    Public mstrCSV_Write_Filter_Chk As String = ""
    Public mstrCSV_Write_File_Name As String = ""
    Public mintCSV_Write_Status As Integer

    Private ReadOnly mencShift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    Private ReadOnly mobjSerializer As New XmlSerializer(GetType(Xml初期設定Data))

    Private ReadOnly Property pstrSettingsFile() As String
      Get
        Return mstrPATH & "\INI\MATE.xml"
      End Get
    End Property

    '共通開始：設定ファイルの読込
    Public Function pfc共通開始(ByVal objForm As Object) As Boolean
      Try
        Using objReader As New StreamReader(pstrSettingsFile, mencShift_JIS)
          Xml初期設定 = CType(mobjSerializer.Deserialize(objReader), Xml初期設定Data)
        End Using
        Return True
      Catch
        Return False
      End Try
    End Function

    '共通終了：設定ファイルの書戻し
    Public Sub psb共通終了()
      Using objWriter As New StreamWriter(pstrSettingsFile, False, mencShift_JIS)
        mobjSerializer.Serialize(objWriter, Xml初期設定)
      End Using
    End Sub

    Public Function pfcDBOpen() As Boolean
      Try
        mcnnMate = New NpgsqlConnection(Xml初期設定.Xmlオラクル)
        mcnnMate.Open()
        Return True
      Catch
        Return False
      End Try
    End Function

    'ＤＢの時刻（yyyymmdd, HHmmss）
    Public Sub pfcGetSysdate()
      Using cmd As New NpgsqlCommand("SELECT to_char(now(), 'YYYYMMDD'), to_char(now(), 'HH24MISS')", mcnnMate)
        Using rdr As NpgsqlDataReader = cmd.ExecuteReader()
          rdr.Read()
          mintSYSDATE = CInt(rdr.GetString(0))
          mintSYSDATE_Time = CInt(rdr.GetString(1))
        End Using
      End Using
    End Sub

    'メッセージ取得（intFrom〜intToの最初のメッセージ）
    Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
      mstrMsg_1 = ""
      Try
        Using cmd As New NpgsqlCommand("SELECT MSG FROM MSG WHERE NO BETWEEN @f AND @t ORDER BY NO LIMIT 1", mcnnMate)
          cmd.Parameters.AddWithValue("f", intFrom)
          cmd.Parameters.AddWithValue("t", intTo)
          Dim objMsg As Object = cmd.ExecuteScalar()
          If objMsg Is Nothing OrElse IsDBNull(objMsg) Then Return False
          mstrMsg_1 = CStr(objMsg)
          Return True
        End Using
      Catch
        Return False
      End Try
    End Function

    'ＣＳＶ（ＰＤＦ）書出しファイルの指定
    Public Sub pfcCSV_Write_Main()
      Try
        Dim strFile As String
        If mstrTestFileAnswer Is Nothing Then
          Using dlg As New SaveFileDialog
            dlg.Title = mstrCSV_Write_Title
            dlg.InitialDirectory = mstrCSV_Write_Path
            dlg.FileName = mstrCSV_Write_Name
            dlg.Filter = mstrCSV_Write_Filter
            If dlg.ShowDialog() <> DialogResult.OK Then
              mintCSV_Write_Status = 1
              Exit Sub
            End If
            strFile = dlg.FileName
          End Using
        ElseIf mstrTestFileAnswer = "" Then
          mintCSV_Write_Status = 1
          Exit Sub
        ElseIf mstrTestFileAnswer = "*" Then
          strFile = Path.Combine(mstrCSV_Write_Path, mstrCSV_Write_Name)
        Else
          strFile = mstrTestFileAnswer
        End If
        If Not strFile.EndsWith(mstrCSV_Write_Filter_Chk, StringComparison.OrdinalIgnoreCase) Then
          mintCSV_Write_Status = 2
          Exit Sub
        End If
        mstrCSV_Write_File_Name = strFile
        mstrCSV_Write_Path = Path.GetDirectoryName(strFile)
        mintCSV_Write_Status = 0
      Catch
        mintCSV_Write_Status = 9
      End Try
    End Sub

    'ＣＳＶ１行書込み（Shift_JIS）
    Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean
      Try
        Using objWriter As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, mencShift_JIS)
          objWriter.Write(strData & vbCrLf)
        End Using
        Return True
      Catch
        Return False
      End Try
    End Function

  End Class

End Namespace
