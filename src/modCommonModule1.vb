' Shared constants, colors and globals, together with small helpers for progress bars, menu
' strips, message text and field values. None of the helpers depends on another or on the module's
' variables.
Option Explicit On
Option Infer Off

Module modCommonModule1
    Friend Const g_cnsDefaultDate As Date = #12/31/1899#                                    '通常の初期日付
    Friend Const g_cnsMinimumDate As Date = #1/1/1900#                                      '初期最小値
    Friend Const g_cnsMaximumDate As Date = #12/31/2049#                                    '初期最大値
    ''' <summary>
    ''' Equal to Date's default value, which is what an unassigned Date holds.
    ''' </summary>
    Friend Const g_cnsNullDate As Date = Nothing                                            '未入力時(=01/01/0001)

    Friend ReadOnly g_ColorControl As Color = Color.FromArgb(240, 240, 240)                 'GrayTextコントロール
    Friend ReadOnly g_ColorControlLight As Color = Color.FromArgb(245, 245, 245)           'GrayTextコントロール
    Friend ReadOnly g_ColorMenuBase As Color = Color.FromArgb(183, 208, 248)                '青のメニューバーコンテナ・ポップアップメニュー
    Friend ReadOnly g_ColorStatusBase As Color = Color.FromArgb(225, 225, 225)              'メニューバーコンテナ・ポップアップメニュー
    Friend ReadOnly g_ColorStartButton As Color = Color.FromArgb(230, 230, 250)             '青のメニューバーコンテナ・ポップアップメニュー

    Friend g_strFatalErrMSG As String = ""
    Friend g_objOwnerForm As Object = Nothing

    ''' <summary>
    ''' On an increase, the value is set one step past the target and then back, so the last
    ''' assignment is a decrease that the bar draws at once instead of animating.
    ''' </summary>
    Friend Sub GP_SetProgressBarValue(ByRef objProgressBar As ProgressBar, ByVal intValue As Integer)
        With objProgressBar
            If intValue > .Value Then
                If intValue < .Maximum Then
                    .Value = intValue + 1
                    .Value = intValue
                Else
                    ' At or beyond Maximum, the maximum is raised by one to allow the same
                    ' past-then-back step. With Maximum 100, Value 50 and intValue 120, the steps
                    ' run to 101, 101, 100 and back to 100, so the bar ends full.
                    If .Value < .Maximum Then
                        .Maximum += 1
                        .Value = .Maximum
                        .Value -= 1
                        .Maximum -= 1
                    End If
                End If
            Else
                ' A decrease or an equal value is assigned directly, without the extra step.
                .Value = intValue
            End If
        End With
    End Sub
    ''' <summary>
    ''' Shrinks the strip to zero size at the top-left and sends it behind other controls. Only menu
    ''' items, combo boxes and text boxes are allowed to overflow.
    ''' </summary>
    Friend Sub GP_AdjustMenuBar(ByRef objMenuStrip As MenuStrip)
        With objMenuStrip
            .Dock = DockStyle.None
            .AutoSize = False
            .Top = 0
            .Left = 0
            .Height = 0
            .Width = 0
            .CanOverflow = True
            .SendToBack()
            For Each objCTRL As Object In .Items
                If TypeOf objCTRL Is ToolStripMenuItem Then
                    Dim objMenuItem As ToolStripMenuItem = TryCast(objCTRL, ToolStripMenuItem)
                    objMenuItem.Overflow = ToolStripItemOverflow.AsNeeded
                ElseIf TypeOf objCTRL Is ToolStripComboBox Then
                    Dim objComboBox As ToolStripComboBox = TryCast(objCTRL, ToolStripComboBox)
                    objComboBox.Overflow = ToolStripItemOverflow.AsNeeded
                ElseIf TypeOf objCTRL Is ToolStripTextBox Then
                    Dim objTextBox As ToolStripTextBox = TryCast(objCTRL, ToolStripTextBox)
                    objTextBox.Overflow = ToolStripItemOverflow.AsNeeded
                End If
            Next
        End With
    End Sub
    Friend Sub GP_AppendMessage(ByRef strMSG As String, ByRef strADDMSG As String)
        If strMSG.Length <> 0 Then
            ' The separator is added only when text already exists, so the result never starts
            ' with a blank line.
            strMSG = strMSG & vbNewLine
        End If
        strMSG = strMSG & strADDMSG
    End Sub
    Friend Function FP_GetTextFromField(ByRef objFld As Object) As String
        ' Concatenation with & treats Nothing as an empty string, so a Nothing field yields ""
        ' rather than failing; other values are converted to text and trimmed.
        Return (String.Empty & objFld).ToString.Trim
    End Function
End Module
