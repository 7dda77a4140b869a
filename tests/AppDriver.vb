Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' 本番と同じく mFrmMT2187 を起動し、条件が揃うたびに手順を 1 つずつ実行する。
''' メッセージボックスは文言を記録して閉じる。時間切れはすべて閉じて失敗とする。
''' </summary>
Friend Class AppDriver
    Private ReadOnly mSteps As New Queue(Of KeyValuePair(Of Func(Of Boolean), Action))
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly mErrors As New List(Of String)
    Private mWatch As Stopwatch
    Private mintLimit As Integer
    Private mctlInvoke As Control

    ''' <summary>
    ''' Returns the startup folder of the running process, which can differ from the test output
    ''' folder that Fixture.BinPath returns.
    ''' </summary>
    Public Shared ReadOnly Property AppPath As String
        Get
            Return Application.StartupPath
        End Get
    End Property

    ''' <summary>
    ''' Steps should all be added before Run. Only the head step's condition is polled, so a step's
    ''' action can never start before every earlier step has been dispatched.
    ''' </summary>
    Public Sub Add(ByVal cond As Func(Of Boolean), ByVal act As Action)
        mSteps.Enqueue(New KeyValuePair(Of Func(Of Boolean), Action)(cond, act))
    End Sub

    ''' <summary>
    ''' Blocks the caller until the program's Main returns on its own thread, which is
    ''' single-threaded apartment because WinForms needs STA for its dialogs. Steps still queued
    ''' afterwards count as a failure: with 5 steps added and the program closing after 3, the error
    ''' reads "手順が残っています: 2".
    ''' </summary>
    Public Sub Run(Optional ByVal intLimitSec As Integer = 90)
        mintLimit = intLimitSec
        Dim th As New Thread(AddressOf subRun)
        th.SetApartmentState(ApartmentState.STA)
        th.Start()
        th.Join()
        If mSteps.Count > 0 Then mErrors.Add("手順が残っています: " & mSteps.Count)
        If mErrors.Count > 0 Then Throw New Xunit.Sdk.XunitException(String.Join(vbLf, mErrors))
    End Sub

    ''' <summary>
    ''' The timer is created on this thread before Main starts, so Main's message loop serves its
    ''' 150 ms ticks, including while modal dialogs run their own loops. An exception from Main is
    ''' recorded instead of thrown, so Run can report it with the other failures.
    ''' </summary>
    Private Sub subRun()
        mctlInvoke = New Control
        mctlInvoke.CreateControl()
        Dim tmr As New System.Windows.Forms.Timer With {.Interval = 150}
        AddHandler tmr.Tick, AddressOf subTick
        mWatch = Stopwatch.StartNew()
        tmr.Start()
        Try
            ModMT2187_Main.Main()
        Catch ex As Exception
            mErrors.Add(ex.ToString)
        End Try
        tmr.Stop()
    End Sub

    Private Sub subTick(ByVal sender As Object, ByVal e As EventArgs)
        ' Message boxes are found by their type name and closed at every tick, whatever step is
        ' pending, after their text is read from a non-public field. The order of Messages is
        ' therefore the order in which they were closed.
        For Each frm In OpenForms()
            If frm.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)))
                frm.Close()
            End If
        Next
        If mWatch.Elapsed.TotalSeconds > mintLimit Then
            ' Only the first failure is kept as the cause. The timeout text lists the open forms
            ' only when nothing else has failed yet.
            If mErrors.Count = 0 Then mErrors.Add("時間切れ: 開いている画面 " & String.Join(",", OpenForms().Select(Function(f) f.Name)))
            subAbort()
            Return
        End If
        If mSteps.Count = 0 Then Return
        Dim stp = mSteps.Peek()
        Dim blnGo As Boolean
        Try
            ' A condition that throws counts as "not yet". For example, Disp().CntFP.mcntFPstrMsg
            ' = MsgText(27) throws while no display form is shown, and it is simply retried on the
            ' next tick.
            blnGo = stp.Key()()
        Catch
            blnGo = False
        End Try
        If Not blnGo Then Return
        ' The step is dequeued before its action is posted, so later ticks can move on to the next
        ' step while this action is still blocked inside a modal dialog.
        mSteps.Dequeue()
        ' 操作はタイマーの外で実行し、モーダル画面の間も次の手順が動くようにする
        mctlInvoke.BeginInvoke(New Action(Sub()
                                              Try
                                                  stp.Value()()
                                              Catch ex As Exception
                                                  mErrors.Add(ex.ToString)
                                                  subAbort()
                                              End Try
                                          End Sub))
    End Sub

    ''' <summary>
    ''' Clearing the queue stops further actions. Forms are then closed newest first, so modal
    ''' dialogs close before their owners and Main can unwind.
    ''' </summary>
    Private Sub subAbort()
        mSteps.Clear()
        Dim lst = OpenForms()
        lst.Reverse()
        For Each frm In lst
            frm.Close()
        Next
    End Sub

    Public Shared Function OpenForms() As List(Of Form)
        Return Application.OpenForms.Cast(Of Form)().ToList()
    End Function

    ' 表示中の指定型の画面
    Public Shared Function Shown(Of T As Form)() As T
        ' Hidden instances are skipped, so a selection list closed by hiding counts as absent. If
        ' several instances are visible, the one opened last is returned; if none is, the result
        ' is Nothing.
        Return OpenForms().OfType(Of T)().LastOrDefault(Function(f) f.Visible)
    End Function

    Public Shared Function Dialog(ByVal strTitle As String) As Form
        ' Matches the caption exactly, among visible forms only.
        Return OpenForms().LastOrDefault(Function(f) f.Visible AndAlso f.Text = strTitle)
    End Function

    ''' <summary>
    ''' Walks depth first and yields each parent before its children.
    ''' </summary>
    Public Shared Iterator Function AllControls(ByVal ctl As Control) As IEnumerable(Of Control)
        For Each c As Control In ctl.Controls
            Yield c
            For Each cc In AllControls(c)
                Yield cc
            Next
        Next
    End Function

    ' 保存ダイアログにファイル名を入れて保存する (strFile が Nothing なら取消)
    Public Shared Sub SaveDialog(ByVal frm As Form, ByVal strFile As String)
        If strFile Is Nothing Then
            ' The cancel button is found by its English caption "Cancel".
            AllControls(frm).OfType(Of Button)().First(Function(b) b.Text = "Cancel").PerformClick()
            Return
        End If
        ' The file-name box is the first control whose exact type is ComboBox (subclasses are
        ' excluded) and that has the editable DropDown style. The dialog's accept button then
        ' confirms the name.
        AllControls(frm).OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = strFile
        frm.AcceptButton.PerformClick()
    End Sub
End Class
