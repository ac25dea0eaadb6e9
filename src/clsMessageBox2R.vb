''' <summary>
''' Shows a custom message dialog (dlgMessageBox2R) in place of the standard MessageBox, filling it
''' through SetMessageBox and reading the pressed button back from prpReturnValue. Each call creates
''' one dialog, shows it modally and disposes it. When modMessageBox2.FP_CanUseOwnerForm accepts an
''' owner, the dialog is centred on that owner and the owner is repainted afterwards; otherwise it
''' is centred on the screen. The owner comes either from the call's argument or from the form
''' stored by the constructor. DialogShowTm also hands an interval to the dialog, and an exception
''' anywhere in the sequence falls back to MessageBox.Show with the same text, title, buttons, icon
''' and default button.
''' </summary>
Public Class clsMessageBox2R
    '※プロシージャの仕様上、処理は全てByVal

    'オーナーフォームのフォームオブジェクト格納
    '  Oweフォームから呼ばれた場合、Oweフォームの
    '  フォームオブジェクトが格納される
    Private g_objOwnerForm As System.Windows.Forms.Form = Nothing

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        '通常通り
        MyBase.New()
        '念の為メンバ変数クリア
        g_objOwnerForm = Nothing
    End Sub

    ''' <summary>
    ''' コンストラクタ オーバーロード
    ''' </summary>
    ''' <param name="objOwner">オーナーフォームのフォームオブジェクト</param>
    ''' <remarks></remarks>
    Public Sub New(ByRef objOwner As System.Windows.Forms.Form)
        '通常通り
        MyBase.New()
        'オーナーフォームのフォームオブジェクト格納
        g_objOwnerForm = objOwner
    End Sub

    ''' <summary>
    ''' MessageBoxダイアログ表示
    ''' </summary>
    ''' <param name="objOwner">オーナーフォームのフォームオブジェクト</param>
    ''' <param name="strMessage">メッセージ</param>
    ''' <param name="strTitle">タイトル</param>
    ''' <param name="intButtons">ボタン指定値</param>
    ''' <param name="intIcon">アイコン指定値</param>
    ''' <returns>DialogResult…終了時押下ボタン識別値</returns>
    ''' <remarks></remarks>
    Public Function DialogShow( _
                        ByRef objOwner As System.Windows.Forms.Form, _
                        ByVal strMessage As String, _
                        Optional ByVal strTitle As String = "", _
                        Optional ByVal intButtons As System.Windows.Forms.MessageBoxButtons = Windows.Forms.MessageBoxButtons.OK, _
                        Optional ByVal intIcon As System.Windows.Forms.MessageBoxIcon = Windows.Forms.MessageBoxIcon.None, _
                        Optional ByVal intDefault As System.Windows.Forms.MessageBoxDefaultButton = Windows.Forms.MessageBoxDefaultButton.Button1 _
                        ) As DialogResult

        ' The whole build-and-show sequence sits in one Try, so the caller gets a DialogResult
        ' from either the custom dialog or the standard box.
        Try
            ' Using disposes the dialog when the block is left, including through the Return
            ' inside it, so prpReturnValue is read while the dialog still exists.
            Using objDlg As New dlgMessageBox2R
                ' SetMessageBox and StartPosition are applied before ShowDialog, so the dialog is
                ' configured before it appears.
                With objDlg

                    '指定された内容を格納
                    .SetMessageBox(strMessage, strTitle, intButtons, intIcon, intDefault)

                    ' Only an owner accepted by FP_CanUseOwnerForm is passed to ShowDialog and
                    ' then refreshed. A rejected owner is not touched, and the dialog is shown
                    ' unowned and centred on the screen.
                    If modMessageBox2.FP_CanUseOwnerForm(objOwner) = True Then
                        '格納される中身が正しいオーナーフォームオブジェクトか
                        ', NULLでない場合処理
                        '※2重チェック

                        'MessageBoxの表示されるスタートポジション設定
                        .StartPosition = System.Windows.Forms.FormStartPosition.CenterParent

                        '前面に新しいフォームを表示する
                        .ShowDialog(objOwner)

                        'Ownerフォームを再描画
                        '  形状によってはフォームタイトルバーの下がクリアされない為
                        objOwner.Refresh()
                    Else
                        'MessageBoxの表示されるスタートポジション設定
                        .StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen

                        '前面に新しいフォームを表示する
                        .ShowDialog()
                    End If

                    'このメソッドを呼びだしてコントロールがアクティブにならない
                    '端末(サーバー)の為に保険で記述
                    Application.DoEvents()

                    ' This is read after ShowDialog has returned and DoEvents has run, so it
                    ' reflects how the user closed the dialog.
                    Return .prpReturnValue()
                End With
            End Using
        Catch objErr As Exception
            ' The fallback passes no owner, so the standard box is not tied to objOwner even when
            ' one was supplied.
            Return MessageBox.Show( _
                            strMessage, _
                            strTitle, _
                            intButtons, _
                            intIcon, _
                            intDefault _
                            )
        End Try
    End Function

    ''' <summary>
    ''' MessageBoxダイアログ表示 引数オーナーフォームなし
    ''' </summary>
    ''' <param name="strMessage">メッセージ</param>
    ''' <param name="strTitle">タイトル</param>
    ''' <param name="intButtons">ボタン指定値</param>
    ''' <param name="intIcon">アイコン指定値</param>
    ''' <returns>DialogResult…終了時押下ボタン識別値</returns>
    ''' <remarks></remarks>
    Public Function DialogShow( _
                        ByVal strMessage As String, _
                        Optional ByVal strTitle As String = "", _
                        Optional ByVal intButtons As System.Windows.Forms.MessageBoxButtons = Windows.Forms.MessageBoxButtons.OK, _
                        Optional ByVal intIcon As System.Windows.Forms.MessageBoxIcon = Windows.Forms.MessageBoxIcon.None, _
                        Optional ByVal intDefault As System.Windows.Forms.MessageBoxDefaultButton = Windows.Forms.MessageBoxDefaultButton.Button1 _
                        ) As DialogResult
        ' This overload behaves the same as the one above, except that the owner is the form
        ' stored at construction instead of an argument.
        Try
            ' As in the other overloads, the dialog lives only for this call and a new one is
            ' created each time.
            Using objDlg As New dlgMessageBox2R
                ' The settings are identical to the owner-argument overload, so a change to one
                ' path normally needs the same change here.
                With objDlg

                    '指定された内容を格納
                    .SetMessageBox(strMessage, strTitle, intButtons, intIcon, intDefault)

                    ' g_objOwnerForm is set only by the constructor that takes a form; the
                    ' parameterless constructor leaves it Nothing. Whether the owned branch runs
                    ' therefore depends on how FP_CanUseOwnerForm treats that stored value.
                    If modMessageBox2.FP_CanUseOwnerForm(g_objOwnerForm) = True Then
                        '格納される中身が正しいオーナーフォームオブジェクトか
                        ', NULLでない場合処理
                        '※2重チェック

                        'MessageBoxの表示されるスタートポジション設定
                        .StartPosition = System.Windows.Forms.FormStartPosition.CenterParent

                        '前面に新しいフォームを表示する
                        .ShowDialog(g_objOwnerForm)

                        'Ownerフォームを再描画
                        '  形状によってはフォームタイトルバーの下がクリアされない為
                        g_objOwnerForm.Refresh()
                    Else
                        'MessageBoxの表示されるスタートポジション設定
                        .StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen

                        '前面に新しいフォームを表示する
                        .ShowDialog()
                    End If

                    'このメソッドを呼びだしてコントロールがアクティブにならない
                    '端末(サーバー)の為に保険で記述
                    Application.DoEvents()

                    ' The pressed-button value is returned before Using disposes the dialog.
                    Return .prpReturnValue()
                End With
            End Using
        Catch objErr As Exception
            ' The fallback uses the same message arguments but no owner, matching the
            ' screen-centred branch above.
            Return MessageBox.Show( _
                            strMessage, _
                            strTitle, _
                            intButtons, _
                            intIcon, _
                            intDefault _
                            )
        End Try
    End Function

    ''' <summary>
    ''' 計算終了後自動閉じMessageBoxダイアログ表示
    ''' </summary>
    ''' <param name="objOwner">オーナーフォームのフォームオブジェクト</param>
    ''' <param name="strMessage">メッセージ</param>
    ''' <param name="intInterval">インターバル</param>
    ''' <param name="strTitle">タイトル</param>
    ''' <param name="intButtons">ボタン指定値</param>
    ''' <param name="intIcon">アイコン指定値</param>
    ''' <param name="intDefault">デフォルトボタン指定値</param>
    ''' <returns>DialogResult…終了時押下ボタン識別値</returns>
    ''' <remarks></remarks>
    Public Function DialogShowTm( _
                        ByRef objOwner As System.Windows.Forms.Form, _
                        ByVal strMessage As String, _
                        ByVal intInterval As Integer, _
                        ByVal strTitle As String, _
                        ByVal intButtons As System.Windows.Forms.MessageBoxButtons, _
                        ByVal intIcon As System.Windows.Forms.MessageBoxIcon, _
                        Optional ByVal intDefault As System.Windows.Forms.MessageBoxDefaultButton = Windows.Forms.MessageBoxDefaultButton.Button1 _
                        ) As DialogResult
        ' On any exception the Catch below shows the standard box, which has no interval and is
        ' therefore closed only by the user.
        Try
            ' This is the only method that sets prpInterval. The other two overloads leave it at
            ' whatever default the dialog has.
            Using objDlg As New dlgMessageBox2R
                ' prpInterval is assigned after SetMessageBox and before ShowDialog, so the dialog
                ' already holds the interval when it opens.
                With objDlg

                    '指定された内容を格納
                    .SetMessageBox(strMessage, strTitle, intButtons, intIcon, intDefault)

                    'インターバル指定
                    .prpInterval = intInterval

                    ' The owner handling matches DialogShow with an owner argument: centred on the
                    ' owner, then the owner is repainted after the dialog closes.
                    If modMessageBox2.FP_CanUseOwnerForm(objOwner) = True Then
                        '格納される中身が正しいオーナーフォームオブジェクトか
                        ', NULLでない場合処理
                        '※2重チェック

                        'MessageBoxの表示されるスタートポジション設定
                        .StartPosition = System.Windows.Forms.FormStartPosition.CenterParent

                        '前面に新しいフォームを表示する
                        .ShowDialog(objOwner)

                        'Ownerフォームを再描画
                        '  形状によってはフォームタイトルバーの下がクリアされない為
                        objOwner.Refresh()
                    Else
                        'MessageBoxの表示されるスタートポジション設定
                        .StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen

                        '前面に新しいフォームを表示する
                        .ShowDialog()
                    End If

                    'このメソッドを呼びだしてコントロールがアクティブにならない
                    '端末(サーバー)の為に保険で記述
                    Application.DoEvents()

                    '押下されたボタンにより処理分岐
                    Return .prpReturnValue
                End With
            End Using
        Catch objErr As Exception
            'カスタムダイアログエラー時、デフォルトのMessageBox表示
            Return MessageBox.Show( _
                            strMessage, _
                            strTitle, _
                            intButtons, _
                            intIcon, _
                            intDefault _
                            )
        End Try
    End Function

End Class
