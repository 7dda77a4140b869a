' Builds the RptMT2187_Out report from the shared display table gdtbDisp in one of three modes
' chosen by gintPrintType at load: on-screen preview, direct printing or PDF export. Before
' branching, it fetches the system date and the document sequence number, which each mode writes
' into a log line. Direct print and PDF close the form once done. The preview stays open, with
' toolbar buttons and the F1 and F9 keys set up to close it or to print through a printer dialog.
' Any other gintPrintType value builds no report.
Option Strict Off
Option Explicit On

Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.DataSources
Imports DataDynamics.ActiveReports.Toolbar
Imports DataDynamics.ActiveReports.Viewer

Imports System.Data.OleDb
Imports System.Threading
Imports System.Security.Permissions

Public Class mFrmRptPrint

    Private Const mstrPGMID As String = "mFrmRptPrint"

#Region "ロードイベント"
    Public Delegate Sub CreatereportDelegate()

    Private Sub mFrmRptPrint_get_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim objThread As Thread
        Dim objMyReportOut As RptMT2187_Out
        Dim blnPrt As Boolean
        Dim strPrt As String
        Dim objMyReportOut_10 As RptMT2187_Out

        ''システム日付　永続と年月日時刻を取得
        gobjCommDB.pfcGetSysdate()

        ''起動時に取得
        gobjCommDB.pfcGetRrinrSEQ_999()

        ' Each branch logs four items: the header title with full-width and half-width spaces
        ' removed, the mode, the sequence number zero-padded to eight digits (42 becomes
        ' 00000042), and the staff number.
        Select Case gintPrintType

            Case 1      ''プレビュー
                ' Preview starts a background STA thread whose only work is to Invoke back onto
                ' Viewer1's thread, so the report is built on the UI thread. The log line below is
                ' written without waiting for that build.
                objThread = New Thread(AddressOf Thread1)
                objThread.IsBackground = True
                objThread.SetApartmentState(ApartmentState.STA)
                objThread.Start()

                ''ログ出力
                gobjCommDB.psbログ出力("mFrmRptPrint," & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & _
                "プレビュー ,文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & _
                ",担当者 : " & Format(gFrmプリント範囲.glngIni担当者, "####0"))

            Case 2      ''即印字

                objMyReportOut = New RptMT2187_Out
                objMyReportOut.DataSource = gdtbDisp
                blnPrt = False
                Viewer1.Document = objMyReportOut.Document
                ''プリンター切り替え
                If gstrPrinterNm.Trim = "" Then
                Else
                    ' A non-blank gstrPrinterNm overwrites the shared gstrIniプリンター before the
                    ' checks below.
                    gstrIniプリンター = gstrPrinterNm
                End If
                ' An empty name or NON means no printer is chosen. The report then prints with the
                ' first two Print flags set, the same call the fallback uses when the name is not
                ' installed.
                If gstrIniプリンター = "" Or gstrIniプリンター = "NON" Then        '指定なし
                    objMyReportOut.Run(False)

                    objMyReportOut.Document.Print(True, True, False)
                Else
                    ' The name must exactly equal an installed printer. On a match the report is
                    ' sent there with all three Print flags off, and blnPrt stops the fallback.
                    For Each strPrt In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                        If strPrt = gstrIniプリンター Then
                            objMyReportOut.Document.Printer.PrinterName = gstrIniプリンター
                            objMyReportOut.Run(False)
                            objMyReportOut.Document.Print(False, False, False)
                            blnPrt = True
                            Exit For
                        End If
                    Next
                    If blnPrt = False Then
                        objMyReportOut.Run(False)

                        objMyReportOut.Document.Print(True, True, False)
                    End If
                End If
                Close()                     '印刷後フォームを閉じる

                ''ログ出力
                gobjCommDB.psbログ出力("mFrmRptPrint," & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & _
                "即印字 ,文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & _
                ",担当者 : " & Format(gFrmプリント範囲.glngIni担当者, "####0"))

            Case 3      ''ＰＤＦ作成

                objMyReportOut_10 = New RptMT2187_Out
                objMyReportOut_10.DataSource = gdtbDisp
                Viewer1.Document = objMyReportOut_10.Document
                objMyReportOut_10.Run()
                ' The PDF is written to the path held in mstrCSV_Write_File_Name.
                PdfExport1.Export(objMyReportOut_10.Document, gobjCommDB.mstrCSV_Write_File_Name)
                Close()

                ''ログ出力
                gobjCommDB.psbログ出力("mFrmRptPrint," & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & _
                "ＰＤＦ ,文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & _
                ",担当者 : " & Format(gFrmプリント範囲.glngIni担当者, "####0"))

        End Select

    End Sub
    Private Sub Thread1()
        ' Invoke runs subCreateRun on the thread that owns Viewer1, as Windows Forms controls
        ' require.
        Viewer1.Invoke(New CreatereportDelegate(AddressOf subCreateRun))
    End Sub
    Private Sub subCreateRun()
        Dim objMyReportOut As New RptMT2187_Out
        objMyReportOut.DataSource = gdtbDisp
        Viewer1.Document = objMyReportOut.Document
        If gintIniTotalPage = 1 Then
            objMyReportOut.Run(True)
        Else
            objMyReportOut.Run()
        End If
    End Sub
#End Region

#Region "表示イベント"
    '最大化／最小化表示の制御
    Private Sub rptmFrmRptPrint_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        With Me
            ' A fixed border with maximize and minimize removed keeps the viewer at one size,
            ' zoomed to 0.83.
            .StartPosition = FormStartPosition.CenterScreen
            .MaximizeBox = False
            .MinimizeBox = False
            .FormBorderStyle = FormBorderStyle.Fixed3D
            .BringToFront()
            .Viewer1.ReportViewer.Zoom = 0.83
            ' The higher index is removed first so that the later removal of index 2 is not
            ' shifted by it.
            .Viewer1.Toolbar.Tools.RemoveAt(4)
            .Viewer1.Toolbar.Tools.RemoveAt(2)

            Dim btn9 As New DataDynamics.ActiveReports.Toolbar.Button
            With btn9
                .Caption = "F9 印刷"
                .ToolTip = "印刷"
                .ImageIndex = 1
                .ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.TextAndIcon
                ' virPrtViewer_ToolClick checks Id 333 and 444 to tell these two buttons apart.
                .Id = 333
            End With
            Viewer1.Toolbar.Tools.Insert(20, btn9)

            Dim btn1 As New DataDynamics.ActiveReports.Toolbar.Button
            With btn1
                .Caption = "F1 終了"
                .ToolTip = "終了"
                .ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.Text
                .Id = 444
            End With
            Viewer1.Toolbar.Tools.Insert(2, btn1)

        End With

    End Sub
#End Region

#Region "キーダウンイベント"
    ''' <summary>
    ''' These keys mirror the toolbar buttons: F1 closes the form and F9 opens the print dialog.
    ''' </summary>
    Private Sub Viewer1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Viewer1.KeyDown
        If e.KeyCode = Windows.Forms.Keys.F1 Then
            Me.Close()
        ElseIf e.KeyCode = Windows.Forms.Keys.F9 Then
            subPRINT_Go()
        End If
    End Sub
#End Region

#Region "ツールクリックイベント"
    Private Sub virPrtViewer_ToolClick(ByVal sender As Object, ByVal e As DataDynamics.ActiveReports.Toolbar.ToolClickEventArgs) Handles Viewer1.ToolClick
        If e.Tool.Id = 333 Then
            subPRINT_Go()
        ElseIf e.Tool.Id = 444 Then
            Me.Close()
        End If

    End Sub
#End Region

#Region "印刷処理"
    Private Sub subPRINT_Go()
        Me.Refresh()
        Dim pdiMyDialog As New System.Windows.Forms.PrintDialog
        ' The dialog edits the report's own printer settings, so the printer and page range chosen
        ' there apply to the Print call below.
        pdiMyDialog.Document = Viewer1.Document.Printer
        pdiMyDialog.AllowPrintToFile = False
        ' For more than one page, the dialog opens with the page range preset to the whole
        ' document, from 1 to the page count. A single page leaves the range as it is.
        If 1 < Viewer1.Document.Pages.Count Then
            pdiMyDialog.AllowSomePages = True
            pdiMyDialog.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.SomePages
            pdiMyDialog.PrinterSettings.FromPage = 1
            pdiMyDialog.PrinterSettings.ToPage = Viewer1.Document.Pages.Count
        End If
        If pdiMyDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Me.Refresh()
            ' Prints with no further dialogs, using the settings chosen above, and then closes the
            ' form. A cancelled dialog leaves the form open.
            Viewer1.Document.Print(False, False, False)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            pdiMyDialog = Nothing
            Me.Close()
        End If
        pdiMyDialog = Nothing
    End Sub
#End Region

#Region "印刷終了"
    ''' <summary>
    ''' This method has no Handles clause, so it runs only when attached to a print event with
    ''' AddHandler.
    ''' </summary>
    Private Sub onEndPrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        Me.Close()
    End Sub

#End Region

End Class
