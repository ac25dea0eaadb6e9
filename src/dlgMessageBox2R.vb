'##############################################################################
'# MessageBox の機能を改善した自作を組み込んだダイアログ(Resizable)
'#
'#   MODULE_NAME : dlgMessageBox2R
'##############################################################################

Friend Class dlgMessageBox2R

    ''' <summary>
    ''' Shared by every instance of the dialog; the constructor assigns it to the message label, so
    ''' each box starts with the same face and size.
    ''' </summary>
    Private Shared ReadOnly g_cnsDefaultFont As New Font(g_cnsStdFontName, 10)
    Private Const g_cnsCharLenMax As Integer = 300

    ''' <summary>
    ''' Built in the constructor from this form and g_blnEnabledODC; button clicks and the copy menu
    ''' consult its CheckDoubleClick before acting.
    ''' </summary>
    Private g_objOmitDoubleClick As clsOmitDoubleClick2
    Private g_blnEnabledODC As Boolean = False      'OmitDoubleClick が有効かを判定するフラグ

    ''' <summary>
    ''' Stays None until a button click or the auto-close timer stores that button's Tag here;
    ''' callers read it back through prpReturnValue.
    ''' </summary>
    Private g_intReturnValue As DialogResult = DialogResult.None
    ''' <summary>
    ''' When False, the next FormClosing is cancelled and the flag is reset to True, so only that
    ''' one close attempt is swallowed.
    ''' </summary>
    Private g_blnClosing As Boolean = True
    Private g_strMessage As String = ""

    Friend Sub New()

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        If Not DesignMode Then
            ' メッセージ関連
            Me.Text = String.Empty
            Me.LBL_MSG.Text = String.Empty
            Me.LBL_MSG.Font = g_cnsDefaultFont
            Me.LBL_MSG.ForeColor = Color.Black

            'フォームがもつプロパティの初期化
            GP_SelectButtons(Me, MessageBoxButtons.OK)
            GP_SelectIcon(Me, MessageBoxIcon.None)
            GP_SelectDefault(Me, MessageBoxDefaultButton.Button1)
            g_intReturnValue = DialogResult.None

            ' Created only at run time, after the default buttons, icon and default button are in
            ' place.
            g_objOmitDoubleClick = New clsOmitDoubleClick2(Me, True, g_blnEnabledODC)
        End If

    End Sub

    Private g_intInterval As Integer = 0
    Private Sub Form_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        '自動的に閉じるための機構による終了として実施する場合はチェックしない
        '➡フォーム内での Unload 文による終了を示す
        If g_blnClosing = False Then
            'それ以外の場合ここに来る
            '➡[閉じる]ボタンより閉じようとしている
            e.Cancel = True
            g_blnClosing = True
            Exit Sub
        End If

        ' A close that goes ahead stops the auto-close timer, so Tick cannot fire again on a form
        ' that is closing.
        If g_intInterval <> 0 OrElse Me.Timer1.Enabled = True Then
            Me.Timer1.Stop()
            g_intInterval = 0
        End If


    End Sub

    Private Sub Form_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Me.Refresh() 'とりあえず、ここで画面の描画を行う。
        Me.Activate()

        ' Tells the helper that the form is now on screen.
        g_objOmitDoubleClick.Shown = True
    End Sub

    Private Sub Button_Click(sender As Object, e As System.EventArgs) Handles Button1.Click, _
                                                                              Button2.Click, _
                                                                              Button3.Click

        ' Each button carries its DialogResult in Tag; the result is stored before Close, so
        ' prpReturnValue is set by the time the caller reads it.
        If g_blnEnabledODC AndAlso Not g_objOmitDoubleClick.CheckDoubleClick(False) Then
            g_intReturnValue = CType(CType(sender, Button).Tag, DialogResult)
            g_blnClosing = True
            Me.Close()
        End If


    End Sub

    ''' <summary>
    ''' Escape is seen here before the form handles it; setting g_blnClosing to False makes
    ''' Form_FormClosing cancel the close that follows.
    ''' </summary>
    Private Sub Button_PreviewKeyDown(ByVal sender As System.Object, _
                                        ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs _
                                        ) Handles Button1.PreviewKeyDown, _
                                                  Button2.PreviewKeyDown, _
                                                  Button3.PreviewKeyDown

        'ESCキーは、フォームのKeyDownイベントに到達しないので、ここで処理
        If e.KeyCode = Keys.Escape Then
            'フォームが直接的に閉じられようとする時のフラグをここでもたせる
            '➡フォーム内での Unload 文による終了を示す
            g_blnClosing = False
        End If

    End Sub


    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ' Auto-close answers as if the accept button were pressed; AcceptButton must be a Button
        ' whose Tag holds a DialogResult, or the cast throws.
        g_intReturnValue = CType(CType(Me.AcceptButton, Button).Tag, DialogResult)
        g_blnClosing = True
        Me.Close()
    End Sub

    Private Sub MNU_COPY_MESSAGE_Click(sender As Object, e As System.EventArgs) Handles MNU_COPY_MESSAGE.Click
        Dim strMsg As String

        If g_blnEnabledODC AndAlso Not g_objOmitDoubleClick.CheckDoubleClick(False) Then
            ' Builds "[title]", a blank line, then the message, ending in one CRLF; title Info and
            ' message Done give "[Info]" CRLF CRLF "Done" CRLF.
            strMsg = "[" & Me.Text & "]"
            strMsg = strMsg & vbCrLf & vbCrLf & g_strMessage

            If strMsg.EndsWith(vbCrLf) = False Then
                strMsg = strMsg & vbCrLf
            End If

            Clipboard.SetText(strMsg)
        End If
    End Sub


    ''' <summary>
    ''' Call before showing the dialog; buttons are selected before GP_AdjustButtons lays them out
    ''' in PNL_BUTTON, and the icon and default button follow.
    ''' </summary>
    Friend Sub SetMessageBox(ByVal strMessage As String, _
                             ByVal strTitle As String, _
                             ByVal objButtons As MessageBoxButtons, _
                             ByVal objIcon As MessageBoxIcon, _
                             ByVal objDefaultButton As MessageBoxDefaultButton)

        Me.Text = strTitle
        g_strMessage = strMessage
        Me.LBL_MSG.Text = strMessage
        GP_SelectButtons(Me, objButtons)
        GP_AdjustButtons(Me.PNL_BUTTON, Me.Button1, Me.Button2, Me.Button3, objButtons, 5, 20)
        GP_SelectIcon(Me, objIcon)
        GP_SelectDefault(Me, objDefaultButton)

    End Sub

    Friend ReadOnly Property prpReturnValue() As DialogResult
        Get
            Return g_intReturnValue
        End Get
    End Property

    ''' <summary>
    ''' The value is in seconds: 5 sets a 5000 ms timer and starts it, while zero or a negative
    ''' value stops a running timer; values above 2147483 overflow the multiplication.
    ''' </summary>
    Friend WriteOnly Property prpInterval() As Integer
        Set(ByVal value As Integer)
            g_intInterval = value
            If g_intInterval > 0 Then
                Me.Timer1.Interval = g_intInterval * 1000
                Me.Timer1.Start()
            Else
                If Me.Timer1.Enabled Then
                    Me.Timer1.Stop()
                End If
            End If
        End Set
    End Property


End Class
