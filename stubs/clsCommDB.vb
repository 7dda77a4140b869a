' Stand-in for clsCommDB (the chain's common library): terminal settings, DB connection, server date,
' messages, print sequence, log and the save dialog.
Imports System.Data.OracleClient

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
        Public Const mstrINI_File As String = "\INI\初期設定.xml"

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
            Throw New NotImplementedException()
        End Function
        Public Sub psb共通終了()
            Throw New NotImplementedException()
        End Sub
        Public Function pfcDBOpen() As Boolean
            Throw New NotImplementedException()
        End Function
        Public Function pfcGetSysdate() As Boolean
            Throw New NotImplementedException()
        End Function
        Public Function FncGET_MSG(ByVal intMsgNo As Integer, ByVal intMsgNo2 As Integer) As Boolean
            Throw New NotImplementedException()
        End Function
        Public Function pfcGetRrinrSEQ_999() As Boolean
            Throw New NotImplementedException()
        End Function
        Public Sub psbログ出力(ByVal strLog As String)
            Throw New NotImplementedException()
        End Sub
        Public Function pfcCSV_Write_Main() As Boolean
            Throw New NotImplementedException()
        End Function
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strLine As String) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
