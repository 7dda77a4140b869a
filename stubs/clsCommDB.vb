' Stand-in for clsCommDB (the chain's common library): terminal settings, DB connection, server date,
' messages, print sequence, log and the save dialog.
Imports System.Data.OracleClient
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization

Namespace clsCommDB

    ' 端末初期設定 (INI\初期設定.xml)
    Public Class XmlIniData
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
        Public Xml実行チェック As String = "0"
        Public XmlSuperPassWord As String = "0"
        Public XmlPrintNo As String = "0"
        Public Xml検索 As String = "0"
        Public Xml処理店舗 As String = "99999"
        Public Xmlプリンター As String = ""
        Public Xml週開始曜日 As String = "0"
        Public Xml下代表示 As String = "0"
        Public XmlTotalPage As String = "0"
    End Class

    Public Class mclsCommDB

        Public mstrPATH As String = ""
        Public Xml初期設定 As New XmlIniData
        Public mcnnMate As New OracleConnection
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String = ""
        Public mintPrintSEQ_999 As Integer

        Public mstrCSV_Write_Title As String = ""
        Public mstrCSV_Write_Path As String = ""
        Public mstrCSV_Write_Name As String = ""
        Public mstrCSV_Write_Filter As String = ""
        Public mstrCSV_Write_Filter_Chk As String = ""
        Public mstrCSV_Write_File_Name As String = ""
        Public mintCSV_Write_Status As Integer

        Public Function pfc共通開始(ByVal objForm As Object) As Boolean
            Try
                Using sr As New StreamReader(fncINI_File())
                    Xml初期設定 = CType(New XmlSerializer(GetType(XmlIniData)).Deserialize(sr), XmlIniData)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
        Public Sub psb共通終了()
            Using sw As New StreamWriter(fncINI_File(), False, New UTF8Encoding(False))
                Call New XmlSerializer(GetType(XmlIniData)).Serialize(sw, Xml初期設定)
            End Using
        End Sub
        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate = New OracleConnection(Xml初期設定.Xmlオラクル)
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
        ' サーバーの日時
        Public Function pfcGetSysdate() As Boolean
            Dim dtmNow As DateTime
            Using cmd As New OracleCommand("SELECT now()", mcnnMate)
                dtmNow = CDate(cmd.ExecuteScalar()).ToLocalTime()
            End Using
            mintSYSDATE = CInt(dtmNow.ToString("yyyyMMdd"))
            mintSYSDATE_Time = CInt(dtmNow.ToString("HHmmss"))
            Return True
        End Function
        Public Function FncGET_MSG(ByVal intMsgNo As Integer, ByVal intMsgNo2 As Integer) As Boolean
            Dim objMsg As Object
            Using cmd As New OracleCommand("SELECT MSG FROM MSG WHERE MSG_NO = :MSG_NO", mcnnMate)
                cmd.Parameters(":MSG_NO") = intMsgNo
                objMsg = cmd.ExecuteScalar()
            End Using
            If objMsg Is Nothing OrElse IsDBNull(objMsg) Then Return False
            mstrMsg_1 = CStr(objMsg)
            Return True
        End Function
        ' 印刷連番
        Public Function pfcGetRrinrSEQ_999() As Boolean
            Using cmd As New OracleCommand("SELECT nextval('PRINT_SEQ')", mcnnMate)
                mintPrintSEQ_999 = CInt(cmd.ExecuteScalar())
            End Using
            Return True
        End Function
        Public Sub psbログ出力(ByVal strLog As String)
            Dim strDir As String = Path.Combine(mstrPATH, Xml初期設定.XmlLOG_PATH)
            Directory.CreateDirectory(strDir)
            File.AppendAllText(Path.Combine(strDir, Xml初期設定.XmlLOG),
                               Now.ToString("yyyy/MM/dd HH:mm:ss", CultureInfo.InvariantCulture) & "," & strLog & vbCrLf)
        End Sub
        ' 保存ダイアログ: 0 OK, 1 フォルダなし, 2 ファイル名なし, 9 キャンセル
        Public Function pfcCSV_Write_Main() As Boolean
            Using dlg As New SaveFileDialog
                dlg.Title = mstrCSV_Write_Title
                dlg.InitialDirectory = mstrCSV_Write_Path
                dlg.FileName = mstrCSV_Write_Name
                dlg.Filter = mstrCSV_Write_Filter
                mstrCSV_Write_File_Name = ""
                If dlg.ShowDialog() <> DialogResult.OK Then
                    mintCSV_Write_Status = 9
                ElseIf Path.GetFileName(dlg.FileName) = "" Then
                    mintCSV_Write_Status = 2
                ElseIf Not Directory.Exists(Path.GetDirectoryName(dlg.FileName)) Then
                    mintCSV_Write_Status = 1
                Else
                    mstrCSV_Write_File_Name = dlg.FileName
                    If Not mstrCSV_Write_File_Name.EndsWith(mstrCSV_Write_Filter_Chk, StringComparison.OrdinalIgnoreCase) Then
                        mstrCSV_Write_File_Name &= mstrCSV_Write_Filter_Chk
                    End If
                    mstrCSV_Write_Path = Path.GetDirectoryName(mstrCSV_Write_File_Name)
                    mintCSV_Write_Status = 0
                End If
            End Using
            Return mintCSV_Write_Status = 0
        End Function
        ' 1 行書き出し (Shift_JIS, CRLF)
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strLine As String) As Boolean
            Try
                Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, Encoding.GetEncoding("Shift_JIS"))
                    sw.Write(If(strLine.EndsWith(vbCrLf), strLine, strLine & vbCrLf))
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Private Function fncINI_File() As String
            Return Path.Combine(mstrPATH, "INI", "初期設定.xml")
        End Function
    End Class

End Namespace
