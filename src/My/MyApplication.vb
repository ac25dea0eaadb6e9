' Hooks two application events: a second launch restores the window if it is minimized, and any
' unhandled exception is logged, shown in a dialog, and then ends the process. Both handlers rely
' on the form stored through TargetForm, which is held as Object so its members are bound late.
Namespace My

    Partial Friend Class MyApplication

        Private g_objTargetForm As Object

        ' 二重起動された場合、最小化されている画面を元に戻す
        Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, _
                                                      ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) _
                                                Handles Me.StartupNextInstance
            ' If TargetForm was never set or the call fails, the exception is swallowed and the
            ' second launch has no visible effect.
            Try
                If g_objTargetForm.WindowState = FormWindowState.Minimized Then
                    With g_objTargetForm
                        ' TopMost is raised while restoring, and DoEvents lets the restore be
                        ' processed before TopMost is dropped, which brings the window to the
                        ' front without leaving it pinned above others.
                        .TopMost = True
                        .WindowState = FormWindowState.Normal
                        My.Application.DoEvents()
                        .TopMost = False
                    End With
                End If
            Catch ex As Exception
            End Try
        End Sub

        ' 捕捉外の例外が発生した場合、内容を表示してアプリケーションを終了する
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, _
                                                     ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) _
                                               Handles Me.UnhandledException
            Try
                My.Application.Log.WriteException(e.Exception, TraceEventType.Error, "Application Shut Down At " & Now.ToString())
                Dim strDetail As String
                Dim strMessage As String
                strDetail = e.Exception.Message & vbCrLf
                strDetail = strDetail & "------------------------------------------------------" & vbCrLf
                strDetail = strDetail & e.Exception.StackTrace & vbCrLf
                strDetail = strDetail & "------------------------------------------------------" & vbCrLf
                strDetail = strDetail & "Source=" & e.Exception.Source & vbCrLf
                ' If anything here throws, for instance when TargetSite is Nothing, the dialog is
                ' skipped, but the Finally block still ends the process.
                strDetail = strDetail & "MethodName=" & e.Exception.TargetSite.Name & vbCrLf
                strDetail = strDetail & "ClassName=" & e.Exception.TargetSite.DeclaringType.FullName
                strMessage = "捕捉外のシステムエラー(例外)が発生しました。" & vbCrLf & vbCrLf & strDetail & vbCrLf & vbCrLf & "※発生原因が不明な場合はシステム管理者に連絡して下さい。"
                modPathFileControl.MessageBox2.DialogShow(g_objTargetForm, strMessage, g_cnsProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
            Finally
                End
            End Try
        End Sub

        ' メッセージ表示の親となるフォーム
        Friend WriteOnly Property TargetForm() As Object
            Set(ByVal value As Object)
                g_objTargetForm = value
            End Set
        End Property

    End Class

End Namespace
