Option Explicit On

''' <summary>
''' dlgMessageBox2R の表示内容(ボタン・アイコン・既定のボタン)を設定する
''' </summary>
Module modMessageBox2

    ' オーナーフォームとして使えるか(実在するフォームで、破棄されていない、表示中)
    Friend Function FP_CanUseOwnerForm(ByVal objOwner As Form) As Boolean
        ' Nothing is tested first, so IsDisposed and Visible are read only on a form that exists.
        Return objOwner IsNot Nothing AndAlso Not objOwner.IsDisposed AndAlso objOwner.Visible
    End Function

    ' ボタンの表示・キャプション・戻り値(Tag)を設定
    Friend Sub GP_SelectButtons(ByVal objDlg As dlgMessageBox2R, ByVal objButtons As MessageBoxButtons)
        Dim tblText() As String
        Dim tblResult() As DialogResult
        ' Any value not listed here falls to Case Else, MessageBoxButtons.OK included. tblText(i)
        ' and tblResult(i) always pair by index.
        Select Case objButtons
            Case MessageBoxButtons.OKCancel
                tblText = {"OK", "キャンセル"}
                tblResult = {DialogResult.OK, DialogResult.Cancel}
            Case MessageBoxButtons.AbortRetryIgnore
                tblText = {"中止", "再試行", "無視"}
                tblResult = {DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore}
            Case MessageBoxButtons.YesNoCancel
                tblText = {"はい", "いいえ", "キャンセル"}
                tblResult = {DialogResult.Yes, DialogResult.No, DialogResult.Cancel}
            Case MessageBoxButtons.YesNo
                tblText = {"はい", "いいえ"}
                tblResult = {DialogResult.Yes, DialogResult.No}
            Case MessageBoxButtons.RetryCancel
                tblText = {"再試行", "キャンセル"}
                tblResult = {DialogResult.Retry, DialogResult.Cancel}
            Case Else
                tblText = {"OK"}
                tblResult = {DialogResult.OK}
        End Select

        With objDlg
            ' Cleared first so that a CancelButton left from an earlier call does not carry over
            ' to a set without Cancel, such as YesNo.
            .CancelButton = Nothing
            ' The buttons take the table entries from left to right. Any button past the end of
            ' the table is hidden and its Tag is cleared.
            Dim tblButton() As Button = {.Button1, .Button2, .Button3}
            For i As Integer = 0 To tblButton.GetUpperBound(0)
                With tblButton(i)
                    ' Every button starts with DialogResult.None, so the chosen result travels in
                    ' Tag rather than in DialogResult.
                    .DialogResult = DialogResult.None
                    If i <= tblText.GetUpperBound(0) Then
                        .Text = tblText(i)
                        .Tag = tblResult(i)
                        .Visible = True
                        ' キャンセル、またはOKのみの場合のOKが[ESC]のボタン
                        If tblResult(i) = DialogResult.Cancel OrElse tblText.Length = 1 Then
                            objDlg.CancelButton = tblButton(i)
                            ' 閉じる処理は Button_Click に任せる(CancelButton 指定で付く Cancel を戻す)
                            .DialogResult = DialogResult.None
                        End If
                    Else
                        .Text = String.Empty
                        .Tag = Nothing
                        .Visible = False
                    End If
                End With
            Next
        End With
    End Sub

    ' 表示するボタンを下部パネルの中央に並べる
    Friend Sub GP_AdjustButtons(ByVal objPanel As Panel, ByVal objButton1 As Button, ByVal objButton2 As Button, ByVal objButton3 As Button, _
                                ByVal objButtons As MessageBoxButtons, ByVal intSpace As Integer, ByVal intMargin As Integer)
        ' 表示するボタンは GP_SelectButtons が戻り値(Tag)を設定したもの
        Dim tblButton() As Button = (From b In {objButton1, objButton2, objButton3} Where b.Tag IsNot Nothing).ToArray()
        ' Width of the whole row. Three 75-pixel buttons with intSpace 6 give 6 * 2 + 225 = 237.
        Dim intWidth As Integer = intSpace * (tblButton.Length - 1) + tblButton.Sum(Function(b) b.Width)
        ' The row is centred but never starts left of intMargin. A 200-pixel panel gives (200 -
        ' 237) \ 2 = -18, so the row starts at intMargin instead.
        Dim intLeft As Integer = Math.Max(intMargin, (objPanel.Width - intWidth) \ 2)
        For Each objButton As Button In tblButton
            With objButton
                .Anchor = AnchorStyles.Bottom
                ' Top is added because Location is in the coordinates of the buttons' parent. The
                ' buttons line up with the panel only when both share one parent.
                .Location = New Point(intLeft, objPanel.Top + (objPanel.Height - .Height) \ 2)
                intLeft += .Width + intSpace
            End With
        Next
    End Sub

    ' アイコンの表示
    Friend Sub GP_SelectIcon(ByVal objDlg As dlgMessageBox2R, ByVal objIcon As MessageBoxIcon)
        With objDlg
            ' At most one of the four images can show, and None or any other value hides all four.
            ' Asterisk, Warning, Hand and Stop share their values with Information, Exclamation
            ' and Error, so they show those images.
            .IMG_INFORMATION.Visible = (objIcon = MessageBoxIcon.Information)
            .IMG_EXCLAMATION.Visible = (objIcon = MessageBoxIcon.Exclamation)
            .IMG_QUESTION.Visible = (objIcon = MessageBoxIcon.Question)
            .IMG_ERROR.Visible = (objIcon = MessageBoxIcon.Error)
        End With
    End Sub

    ' 既定のボタン([Enter]・自動で閉じる時の戻り値)
    Friend Sub GP_SelectDefault(ByVal objDlg As dlgMessageBox2R, ByVal objDefault As MessageBoxDefaultButton)
        With objDlg
            Dim objButton As Button
            Select Case objDefault
                Case MessageBoxDefaultButton.Button2
                    objButton = .Button2
                Case MessageBoxDefaultButton.Button3
                    objButton = .Button3
                Case Else
                    objButton = .Button1
            End Select
            ' 表示されないボタンの指定は、最初のボタンとする
            If objButton.Tag Is Nothing Then objButton = .Button1
            .AcceptButton = objButton
            ' ActiveControl also gives that button the initial focus.
            .ActiveControl = objButton
        End With
    End Sub

End Module
