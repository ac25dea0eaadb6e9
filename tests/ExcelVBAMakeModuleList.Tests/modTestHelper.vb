<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' 表示されたメッセージボックスに、指定のキャプションのボタンで順に応答する
''' ("{ESC}"・"{ENTER}" はキー入力(押せるまで繰り返す)、"" は応答せずに待つ。応答が尽きたら Button1)
''' </summary>
Friend Class clsAnswerer
    Implements IDisposable

    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, so it keeps firing inside a dialog's modal
    ''' loop and can answer the dialog.
    ''' </summary>
    Private ReadOnly g_objTimer As New Timer With {.Interval = 100}
    Private ReadOnly g_queAnswer As Queue(Of String)
    ''' <summary>
    ''' Each dialog's answer is fixed when the dialog is first seen, so a dialog open across several
    ''' ticks is recorded once and uses up only one queued answer.
    ''' </summary>
    Private ReadOnly g_dicAnswer As New Dictionary(Of Form, String)
    Friend ReadOnly Messages As New List(Of String)
    Friend ReadOnly Captions As New List(Of String)

    Friend Sub New(ParamArray tblAnswer() As String)
        g_queAnswer = New Queue(Of String)(tblAnswer)
        AddHandler g_objTimer.Tick, AddressOf Timer_Tick
        g_objTimer.Start()
    End Sub

    Private Sub Timer_Tick(sender As Object, e As EventArgs)
        ' フォルダの参照ダイアログは、タイトルを記録してキャンセルで閉じる
        For Each objBrowser As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().DeclaringType Is GetType(CommonDialog)).ToArray()
            Messages.Add("[" & objBrowser.Text & "]")
            objBrowser.CancelButton.PerformClick()
        Next
        For Each objDlg As dlgMessageBox2R In Application.OpenForms.OfType(Of dlgMessageBox2R).ToArray()
            If Not objDlg.Visible Then Continue For
            If Not g_dicAnswer.ContainsKey(objDlg) Then
                Messages.Add(objDlg.LBL_MSG.Text)
                Captions.Add(String.Join("/", From b In {objDlg.Button1, objDlg.Button2, objDlg.Button3} Where b.Visible Select b.Text))
                ' When the queue is empty, the first button's caption is used.
                g_dicAnswer(objDlg) = If(g_queAnswer.Count <> 0, g_queAnswer.Dequeue(), objDlg.Button1.Text)
            End If
            Dim strAnswer As String = g_dicAnswer(objDlg)
            If strAnswer.StartsWith("{") Then
                ' "{ESC}" sends Escape and any other braced answer sends Enter, repeated on every
                ' tick until the dialog closes.
                GP_SendKey(objDlg, If(strAnswer = "{ESC}", Keys.Escape, Keys.Enter))
            ElseIf strAnswer.Length <> 0 Then
                For Each objButton In {objDlg.Button1, objDlg.Button2, objDlg.Button3}
                    If objButton.Visible AndAlso objButton.Text = strAnswer Then objButton.PerformClick()
                Next
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        g_objTimer.Dispose()
    End Sub

    ' キー入力はメッセージループと同じ入口(PreProcessControlMessage)から渡す
    Friend Shared Sub GP_SendKey(objForm As Form, intKey As Keys)
        ' &H100 is the key-down window message, with the key code in wParam; it goes to the form's
        ' active control, which must exist.
        Dim objMsg As Message = Message.Create(objForm.ActiveControl.Handle, &H100, New IntPtr(intKey), IntPtr.Zero)
        objForm.ActiveControl.PreProcessControlMessage(objMsg)
    End Sub
End Class

Friend Module modTestHelper
    ' テストで開いた画面を閉じ、一時フォルダを削除する
    Friend Sub GP_CleanUp(strFolder As String)
        ' ToArray takes a snapshot of OpenForms because closing forms changes that collection
        ' during the loop.
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToArray()
            objForm.Close()
        Next
        ' The deletion is recursive, so all test files and subfolders are removed.
        IO.Directory.Delete(strFolder, True)
    End Sub
End Module
