Imports System.Xml.Linq

''' <summary>
''' 試験の前準備: 実行フォルダーの INI、端末設定の復元、画面定義と DB の確認用 SQL。
''' </summary>
Friend Module Fixture
    ''' <summary>
    ''' Holds the screen-definition text that the program writes on its first launch. subEditDef
    ''' captures it once per test process.
    ''' </summary>
    Private mstrDefDefault As String

    Public ReadOnly Property BinPath As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory
        End Get
    End Property
    Public ReadOnly Property IniFile As String
        Get
            Return Path.Combine(BinPath, "INI", "初期設定.xml")
        End Get
    End Property
    Public ReadOnly Property DefFile As String
        Get
            Return Path.Combine(BinPath, "INI", "MT2187_免税売上表.xml")
        End Get
    End Property

    ' 端末設定を出荷時に戻し、画面定義を消す
    Public Sub subReset()
        ' テストホストの起動フォルダーから INI が見えるようにする
        Dim strLink = Path.Combine(Application.StartupPath, "INI")
        ' If the test host starts from a different folder, a symbolic link named INI is made there
        ' pointing at the output INI folder. The -sfn options replace an existing link.
        If Path.GetFullPath(Application.StartupPath).TrimEnd("/"c) <> Path.GetFullPath(BinPath).TrimEnd("/"c) Then
            Process.Start("ln", "-sfn """ & Path.Combine(BinPath, "INI") & """ """ & strLink & """").WaitForExit()
        End If
        ' Overwrites the settings with the 初期設定.org.xml copy, then points the log folder into the
        ' output folder, where PrintTests reads MT2187.log.
        File.Copy(Path.Combine(BinPath, "初期設定.org.xml"), IniFile, True)
        subEditIni("XmlLOG_PATH", Path.Combine(BinPath, "LOG"))
        ' With no definition file, the next launch creates the default one.
        If File.Exists(DefFile) Then File.Delete(DefFile)
    End Sub

    Public Sub subEditIni(ByVal strName As String, ByVal strValue As String)
        Dim doc = XDocument.Load(IniFile)
        ' Element returns Nothing for an unknown name, so a misspelt name throws here.
        doc.Root.Element(strName).Value = strValue
        doc.Save(IniFile)
    End Sub

    ' 既定の画面定義 (初回起動で作られるもの) の項目 intField (負なら項目全体) を書き換えて保存する
    Public Sub subEditDef(ByVal strName As String, ByVal intField As Integer, ByVal strValue As String)
        ' The first call runs subReset, launches the program once, closes the range screen with
        ' F1, and keeps the file the launch wrote.
        If mstrDefDefault Is Nothing Then
            subReset()
            Dim drv As New AppDriver
            drv.Add(Function() AppDriver.Shown(Of Frmプリント範囲.mFrmプリント範囲)() IsNot Nothing, Sub() Key(1))
            drv.Run()
            mstrDefDefault = File.ReadAllText(DefFile, Text.Encoding.GetEncoding("Shift_JIS"))
        End If
        ' An existing definition file is edited in place, so several calls accumulate. Otherwise
        ' the edit starts from the cached default.
        Dim doc = If(File.Exists(DefFile), XDocument.Load(DefFile), XDocument.Parse(mstrDefDefault))
        Dim strData = doc.Root.Element(strName).Value.Split(","c)
        ' For example, "a,b,c" with intField 1 and "x" becomes "a,x,c"; a negative intField
        ' replaces the whole value with "x".
        If intField < 0 Then strData = {strValue} Else strData(intField) = strValue
        doc.Root.Element(strName).Value = String.Join(",", strData)
        ' The file is written through a Shift_JIS writer, matching the encoding used when it is
        ' read back.
        Using sw As New StreamWriter(DefFile, False, Text.Encoding.GetEncoding("Shift_JIS"))
            doc.Save(sw)
        End Using
    End Sub

    ' 範囲画面・表示画面のファンクションキー
    Public Sub Key(ByVal intKey As Integer)
        ' Goes through the key panel's key check, as a pressed function key would. DispKey needs a
        ' visible display form; otherwise it throws.
        gFrmプリント範囲.CntFP.cntFkey_Down_Chk(intKey)
    End Sub
    Public Sub DispKey(ByVal intKey As Integer)
        AppDriver.Shown(Of mFrmMT2187_Disp)().CntFP.cntFkey_Down_Chk(intKey)
    End Sub

    Public Function Range() As Frmプリント範囲.mFrmプリント範囲
        Return AppDriver.Shown(Of Frmプリント範囲.mFrmプリント範囲)()
    End Function
    Public Function Disp() As mFrmMT2187_Disp
        Return AppDriver.Shown(Of mFrmMT2187_Disp)()
    End Function

    ' 確認用 SQL (値はパラメータ)
    Public Function fncSql(ByVal strSQL As String, ParamArray objPara() As Object) As DataTable
        ' The connection string comes from the Xmlオラクル setting. Values bind in order to :p0, :p1
        ' and so on.
        Dim strCnn = XDocument.Load(IniFile).Root.Element("Xmlオラクル").Value
        Using cnn As New System.Data.OracleClient.OracleConnection(strCnn)
            cnn.Open()
            Dim cmd As New System.Data.OracleClient.OracleCommand(strSQL, cnn)
            For i = 0 To objPara.Length - 1
                cmd.Parameters.Add(":p" & i, objPara(i))
            Next
            Return cmd.ExecuteReader().ToDataTable()
        End Using
    End Function

    ' 画面に置かれて表示されている
    Public Function OnScreen(ByVal ctl As Control) As Boolean
        ' Visible reads False when any parent is hidden, and a control taken out of its form has
        ' no Parent.
        Return ctl.Parent IsNot Nothing AndAlso ctl.Visible
    End Function

    Public Function MsgText(ByVal intNo As Integer) As String
        ' Returns the first row's msg for that number. A missing number throws on Rows(0).
        Return CStr(fncSql("SELECT msg FROM msg WHERE msg_no = :p0", intNo).Rows(0)(0))
    End Function
End Module
