' Collects a system title, a root folder and the Excel file types to scan, then hands them to a
' modal batch dialog that builds the VBA module list. A history of title and root-folder pairs is
' loaded from user settings at Load and de-duplicated by folder. It is kept in an array whose
' order matches the combo box items, and is written back at close only when a change flag is set.
' Choosing a history entry fills in the folder, a successful run adds or retitles the entry for
' that folder, and a menu item deletes one. Each button and menu handler acts only when the gate
' flag is true and the guard object's CheckDoubleClick returns False.
Imports VBIDE = Microsoft.Vbe.Interop
Public Class frmExcelVBAMakeModuleList

    ''' <summary>
    ''' Click guard, built in the constructor with this form and the gate flag; Form_Shown sets its
    ''' Shown property once the form is visible.
    ''' </summary>
    Private g_objOmitDoubleClick As clsOmitDoubleClick2
    ''' <summary>
    ''' Gate checked by every button and menu click handler before anything else runs.
    ''' </summary>
    Private g_blnEnabledODC As Boolean = False
    ''' <summary>
    ''' Set whenever the history array differs from what was loaded; FormClosed rewrites the
    ''' settings collections only when it is true.
    ''' </summary>
    Private g_swUpdate As Boolean = False

    ''' <summary>
    ''' One history entry; the root folder is the key, so a folder appears at most once after Load
    ''' and GP_AddSystemTitle.
    ''' </summary>
    Private Structure g_typSystem
        Dim Title As String
        Dim RootPathname As String
    End Structure
    ''' <summary>
    ''' Index i here always matches combo item i after GP_ShowCombo, which the selection and delete
    ''' handlers rely on; an empty array has upper bound -1.
    ''' </summary>
    Private g_tblSystem As g_typSystem()

    '------------------------------*
    '   初期処理
    '------------------------------*
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows Form デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        '　「TXT_PATHNAME」カスタムコントロール
        If Not Me.DesignMode Then
            With Me.CCN_PATHNAME
                .Title = "ルートフォルダ"
                .DefaultToolTipText = "ルートフォルダ(探索最上位フォルダ)を指定して下さい。"
                .WindowName = Me.Text
            End With

            ' Starts as an empty array so GetUpperBound(0) gives -1 instead of failing on Nothing
            ' before Load fills it.
            Me.g_tblSystem = New g_typSystem() {}

            Me.g_objOmitDoubleClick = New clsOmitDoubleClick2(Me, True, Me.g_blnEnabledODC)

            modFormDpiMgr1.GP_AdjustFormSizeByDpi(Me)
        End If
    End Sub

    Private Sub Form_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Re-points the shared owner-form global at this form each time it is activated.
        g_objOwnerForm = Me
        ' Pumps pending messages only after Form_Shown has marked the guard as shown.
        If Me.g_objOmitDoubleClick.Shown Then
            Application.DoEvents()
        End If
    End Sub

    Private Sub Form_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
            ' More than one dropped item is refused with a message. A single item is taken only if
            ' it is an existing folder, so a dropped file leaves the path unchanged.
            If files.Length > 1 Then
                Call MessageBox2.DialogShow(Me, "１フォルダのみドラッグして下さい。",
                                            g_cnsProgID,
                                            MessageBoxButtons.OK,
                                            MessageBoxIcon.Exclamation,
                                            MessageBoxDefaultButton.Button1)
            Else
                For Each sPathName As String In files
                    If System.IO.Directory.Exists(sPathName) Then
                        Me.CCN_PATHNAME.PathName = sPathName
                        Exit For
                    End If
                Next
            End If
            e.Effect = DragDropEffects.Copy
            Try
                ' Brings this window to the front by its caption after the drop; any failure is
                ' ignored.
                AppActivate(Me.Text)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub Form_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub Form_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim objMySettings As My.MySettings = My.Settings
        ' フォームの位置を保存
        If Me.WindowState <> FormWindowState.Minimized Then
            objMySettings.FormLocation = Me.Location
        End If
        If Me.g_swUpdate Then
            ' Both collections are rebuilt in step, so SystemTitle(i) and RootPathname(i) always
            ' describe the same entry.
            objMySettings.SystemTitle = New System.Collections.Specialized.StringCollection
            objMySettings.RootPathname = New System.Collections.Specialized.StringCollection
            For i As Integer = 0 To Me.g_tblSystem.GetUpperBound(0)
                objMySettings.SystemTitle.Add(Me.g_tblSystem(i).Title)
                objMySettings.RootPathname.Add(Me.g_tblSystem(i).RootPathname)
            Next
        End If
        objMySettings = Nothing
    End Sub

    Private Sub Form_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        g_objOwnerForm = Me
        My.Application.TargetForm = Me

        Me.MNU_DELETE_TITLE.Visible = False

        Dim intMaxNumber As Integer = -1

        'Mysettingsの参照
        Dim objMySettings As My.MySettings = My.Settings

        ' Upgrade pulls the user's settings forward from an earlier installed build. Clearing the
        ' flag and saving stops this from running on every start.
        If objMySettings.UpgradeRequired Then
            ' 設定をアップグレード
            objMySettings.Upgrade()
            ' リセットされないようにRequiredをFalseに
            objMySettings.UpgradeRequired = False
            ' 設定を保存
            objMySettings.Save()
        End If

        ' intMaxNumber is -1 here, which gives a zero-length array when no titles are stored.
        Me.g_tblSystem = New g_typSystem(intMaxNumber) {}
        ' Titles are read first and grow the array by one each. The root paths are then placed by
        ' position, so the two stored collections must have matching order.
        If IsNothing(objMySettings.SystemTitle) = False Then
            Dim enmTag As System.Collections.Specialized.StringEnumerator
            enmTag = objMySettings.SystemTitle.GetEnumerator
            Do While enmTag.MoveNext
                Dim sTitle As String = enmTag.Current
                intMaxNumber += 1
                ReDim Preserve Me.g_tblSystem(intMaxNumber)
                Me.g_tblSystem(intMaxNumber).Title = sTitle
            Loop
            intMaxNumber = 0
            Dim enmRoot As System.Collections.Specialized.StringEnumerator
            enmRoot = objMySettings.RootPathname.GetEnumerator
            Do While enmRoot.MoveNext
                Dim sPathname As String = enmRoot.Current
                Me.g_tblSystem(intMaxNumber).RootPathname = sPathname
                intMaxNumber += 1
            Loop
        End If
        objMySettings = Nothing

        ' フォームの位置とサイズを更新
        Call GP_FormAdjustLocation1(Me, My.Settings.FormLocation, False, Nothing)

        ' Rebuilds the table keeping only the first entry for each root folder. With folders A, B,
        ' A the work table becomes A, B and swDupli is set.
        Dim swDupli As Boolean = False
        Dim intWrkMaxNumber As Integer = -1
        Dim tblWrkSystem() As g_typSystem = New g_typSystem(intWrkMaxNumber) {}
        intMaxNumber = 0
        Do While intMaxNumber <= Me.g_tblSystem.GetUpperBound(0)
            Dim ix As Integer = 0
            ' Linear search of the entries kept so far for the same root folder.
            Do While ix <= intWrkMaxNumber
                If tblWrkSystem(ix).RootPathname = Me.g_tblSystem(intMaxNumber).RootPathname Then
                    Exit Do
                End If
                ix += 1
            Loop
            ' Falling off the end means the folder is new. ix then equals the current count, e.g.
            ' 2 after A and B, and becomes the new upper bound.
            If ix > intWrkMaxNumber Then
                intWrkMaxNumber = ix
                ReDim Preserve tblWrkSystem(intWrkMaxNumber)
                tblWrkSystem(intWrkMaxNumber) = Me.g_tblSystem(intMaxNumber)
            Else
                swDupli = True
            End If
            intMaxNumber += 1
        Loop

        ' The table is replaced only when something was dropped. g_swUpdate is not set, so the
        ' cleaned list is saved only if another change also happens.
        If swDupli Then
            Me.g_tblSystem = DirectCast(tblWrkSystem.Clone, g_typSystem())
        End If

    End Sub

    Private Sub Form_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' Clearing comes before filling, so when GP_ShowCombo auto-selects a lone entry, that
        ' selection survives.
        Call GP_ClearForm()
        Call GP_ShowCombo()
        Me.STS_STATUS.Text = g_cnsGuide & " (Ver" & My.Application.Info.Version.ToString & ")"
        Me.CBO_SYSTEM_TITLE.Select()
        Me.Select()
        ' From here on the guard treats the form as shown, and Form_Activated starts pumping
        ' messages.
        Me.g_objOmitDoubleClick.Shown = True
    End Sub

    Private Sub BTN_OK_Click(sender As System.Object, e As System.EventArgs) Handles BTN_OK.Click
        If Me.g_blnEnabledODC Then
            ' OK, folder and menu handlers pass False to CheckDoubleClick; only Cancel passes
            ' True.
            If Me.g_objOmitDoubleClick.CheckDoubleClick(False) = False Then
                ' Focus moves to the button and messages are pumped before GP_OK_Click reads the
                ' control values.
                Me.BTN_OK.Focus()
                Application.DoEvents()
                Call GP_OK_Click()
            End If
        End If
    End Sub

    Private Sub BTN_CANCEL_Click(sender As Object, e As System.EventArgs) Handles BTN_CANCEL.Click
        If Me.g_blnEnabledODC Then
            If Me.g_objOmitDoubleClick.CheckDoubleClick(True) = False Then
                ' While the shared Excel-processing flag is on, Cancel only raises the shared
                ' cancel flag instead of closing the form.
                If g_swExcelDuringProc Then
                    g_swPrintCancel = True
                Else
                    Me.Close()
                End If
            End If
        End If
    End Sub

    Private Sub BTN_PATHNAME_Click(sender As Object, e As System.EventArgs) Handles BTN_PATHNAME.Click
        If Me.g_blnEnabledODC Then
            If Me.g_objOmitDoubleClick.CheckDoubleClick(False) = False Then
                Me.CCN_PATHNAME.ShowFolderBrowserDialog()
            End If
        End If
    End Sub

    Private Sub CBO_SYSTEM_TITLE_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBO_SYSTEM_TITLE.SelectedIndexChanged
        ' The combo index is used directly as the history index because GP_ShowCombo fills items
        ' in array order.
        Dim intIndex As Integer = Me.CBO_SYSTEM_TITLE.SelectedIndex
        If intIndex >= 0 Then
            Me.CCN_PATHNAME.PathName = Me.g_tblSystem(intIndex).RootPathname
            Me.MNU_DELETE_TITLE.Visible = True
        Else
            ' A typed title that is not in the list gives -1, clearing the folder and hiding the
            ' delete menu.
            Me.CCN_PATHNAME.PathName = String.Empty
            Me.MNU_DELETE_TITLE.Visible = False
        End If
    End Sub

    Private Sub MNU_DELETE_TITLE_Click(sender As Object, e As System.EventArgs) Handles MNU_DELETE_TITLE.Click
        If Me.g_blnEnabledODC Then
            If Me.g_objOmitDoubleClick.CheckDoubleClick(False) = False Then
                Dim intIndex As Integer = Me.CBO_SYSTEM_TITLE.SelectedIndex
                If intIndex >= 0 Then
                    If MessageBox2.DialogShow(Me, "システムタイトル「" & Me.CBO_SYSTEM_TITLE.Text & "」を削除します。" & vbCrLf &
                                               "よろしいですね？", g_cnsProgTitle,
                                               MessageBoxButtons.YesNo, MessageBoxIcon.Information,
                                               MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                        Me.g_objOmitDoubleClick.OmitDoubleClick = True
                        Call GP_SetEnabled(False)
                        ' Copies every entry except the selected one into an array one shorter.
                        ' With upper bound 2 and index 1 deleted, entries 0 and 2 become 0 and 1;
                        ' deleting the only entry yields an empty array.
                        Dim intMaxNumber As Integer = Me.g_tblSystem.GetUpperBound(0)
                        Dim tblSystem() As g_typSystem = New g_typSystem(intMaxNumber - 1) {}
                        Dim ix As Integer = 0
                        Dim jx As Integer = -1
                        Do While ix <= intMaxNumber
                            If ix <> intIndex Then
                                jx += 1
                                tblSystem(jx) = Me.g_tblSystem(ix)
                            End If
                            ix += 1
                        Loop
                        Me.g_tblSystem = DirectCast(tblSystem.Clone, g_typSystem())
                        Me.g_swUpdate = True
                        ' The combo is refilled and then cleared, so unlike Form_Shown no entry
                        ' stays selected even if only one remains.
                        Call GP_ShowCombo()
                        Call GP_ClearForm()
                        Call GP_SetEnabled(True)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub MNU_GUIDE_Click(sender As System.Object, e As System.EventArgs) Handles MNU_GUIDE.Click
        If Me.g_blnEnabledODC Then
            If Me.g_objOmitDoubleClick.CheckDoubleClick(False) = False Then
                Dim sAppPath As String = FP_GET_AppPath()
                Try
                    If Environment.OSVersion.Platform = PlatformID.Unix Then
                        ' Mono のシェル実行では文書を開けないため、デスクトップの opener(xdg-open)に渡す
                        System.Diagnostics.Process.Start("xdg-open", """" & IO.Path.Combine(sAppPath, g_cnsDocumentFile) & """")
                    Else
                        System.Diagnostics.Process.Start(IO.Path.Combine(sAppPath, g_cnsDocumentFile))
                    End If
                Catch ex As Exception
                    Call MessageBox2.DialogShow(Me,
                                ex.Message,
                                g_cnsProgTitle,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation,
                                MessageBoxDefaultButton.Button1)
                End Try
            End If
        End If
    End Sub

    '==============================*
    '   処理開始
    '------------------------------*
    Private Sub GP_OK_Click()
        '　入力エラーチェック
        If FP_CheckForm() = False Then
            ' FP_CheckForm has already shown the combined error message.
            Return
        End If
        Dim sMsg As String
        sMsg = "本画面の指定内容で処理を開始します。" & vbCrLf &
                "よろしいですね？" & vbCrLf &
                vbCrLf &
                "※処理中はMicrosoft Excel上で別の操作をしないで下さい。" & vbCrLf &
                "　操作してしまうと内部動作の競合で異常終了する場合があります。" & vbCrLf &
                Space(1)
        If MessageBox2.DialogShow(Me, sMsg, g_cnsProgTitle,
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Information,
                                   MessageBoxDefaultButton.Button1) <> Windows.Forms.DialogResult.Yes Then
            Return
        End If
        Me.STS_STATUS.Text = "検索処理実行中．．．．"
        Me.g_objOmitDoubleClick.OmitDoubleClick = True
        ' Start time, used only for the completion message after the dialog closes.
        Dim CurrentTime As Date = Now
        Dim intReturnValue As Integer = -1
        ' The form stays disabled for the whole modal run and is re-enabled further down.
        Me.Enabled = False
        Application.DoEvents()
        ' All inputs reach the batch dialog through its properties. Its prpReturnValue decides
        ' what follows: 1 or more records the history entry, and exactly 1 can show the timing
        ' message.
        Using dlgTool As New dlgExcelVBAMakeModuleListBt()
            dlgTool.prpSystemTitle = Me.CBO_SYSTEM_TITLE.Text.Trim
            dlgTool.prpRootPathname = Me.CCN_PATHNAME.PathName
            dlgTool.prpExtXls = Me.CHK_EXT_XLS.Checked
            dlgTool.prpExtXla = Me.CHK_EXT_XLA.Checked
            dlgTool.prpExtXlsm = Me.CHK_EXT_XLSM.Checked
            dlgTool.prpExtXlam = Me.CHK_EXT_XLAM.Checked
            dlgTool.prpExtXlsb = Me.CHK_EXT_XLSB.Checked
            dlgTool.prpShowAllTotal = Me.CHK_ALL_TOTAL.Checked
            dlgTool.prpNewInstance = Me.OPT_NEW_INSTANCE.Checked
            With dlgTool
                .ShowDialog(Me)
                intReturnValue = .prpReturnValue
                If intReturnValue >= 1 Then
                    ' g_swUpdate is forced true after any successful run, so the settings are
                    ' rewritten at close even when GP_AddSystemTitle changed nothing.
                    Call GP_AddSystemTitle()
                    Me.g_swUpdate = True
                End If
            End With
        End Using
        If intReturnValue = 1 Then
            Dim dblElapsed As Double = (Now - CurrentTime).TotalSeconds
            ' The timing message appears only for runs of at least 10 seconds. For example,
            ' 12.3456 seconds is shown as 12.346.
            If dblElapsed >= 10 Then
                sMsg = "処理が終了しました。" & vbCrLf
                sMsg &= "処理時間は " & dblElapsed.ToString("0.000") & "秒です。"
                Call MessageBox2.DialogShowTm(Me, sMsg, 1, g_cnsProgTitle,
                                        MessageBoxButtons.OK, MessageBoxIcon.Information,
                                        MessageBoxDefaultButton.Button1)
            End If
        End If
        Me.STS_STATUS.Text = g_cnsGuide & " (Ver" & My.Application.Info.Version.ToString & ")"
        ' Points the shared owner form and TargetForm back at this form once the dialog has
        ' finished.
        g_objOwnerForm = Me
        My.Application.TargetForm = Me
        Me.Enabled = True
        Application.DoEvents()
        Me.CBO_SYSTEM_TITLE.Select()
    End Sub

    '==============================*
    '   チェック処理
    '------------------------------*
    Private Function FP_CheckForm() As Boolean
        ' Every failing check appends to sErrMsg, so the user sees all problems in one dialog.
        Dim sErrMsg As String = String.Empty
        Dim sMsg As String
        '　システムタイトル
        If Me.CBO_SYSTEM_TITLE.Text.Trim.Length = 0 Then
            sMsg = "「システムタイトル」が入力されていません。"
            Call GP_AppendMessage(sErrMsg, sMsg)
        End If
        '　ルートフォルダ
        sMsg = Me.CCN_PATHNAME.ErrMSG
        If sMsg.Length <> 0 Then
            Call GP_AppendMessage(sErrMsg, sMsg)
        End If
        '　検索ファイル種別
        If Me.CHK_EXT_XLS.Checked = False AndAlso
                Me.CHK_EXT_XLA.Checked = False AndAlso
                Me.CHK_EXT_XLSM.Checked = False AndAlso
                Me.CHK_EXT_XLAM.Checked = False AndAlso
                Me.CHK_EXT_XLSB.Checked = False Then
            sMsg = "「検索ファイル種別」が指定されていません。"
            Call GP_AppendMessage(sErrMsg, sMsg)
        End If
        If sErrMsg.Length <> 0 Then
            Call MessageBox2.DialogShow(Me, sErrMsg, g_cnsProgTitle,
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation,
                                    MessageBoxDefaultButton.Button1)
            Return False
        Else
            Return True
        End If
    End Function

    '==============================*
    '   本フォームのコンボボックスに履歴を表示
    '------------------------------*
    Private Sub GP_ShowCombo()
        ' -1 for an empty history, in which case the items are just cleared.
        Dim intMaxNumber As Integer = Me.g_tblSystem.GetUpperBound(0)
        With Me.CBO_SYSTEM_TITLE
            With .Items
                If .Count <> 0 Then
                    .Clear()
                End If
                If intMaxNumber >= 0 Then
                    Dim ix As Integer = 0
                    ' Titles are gathered into an array and added with one AddRange call, keeping
                    ' item order equal to array order.
                    Dim sTitle(intMaxNumber) As String
                    Do While ix <= intMaxNumber
                        sTitle(ix) = Me.g_tblSystem(ix).Title
                        ix += 1
                    Loop
                    .AddRange(sTitle)
                End If
            End With
            ' With exactly one entry it is selected automatically, which fires
            ' SelectedIndexChanged and fills in its folder.
            If intMaxNumber = 0 Then
                .SelectedIndex = intMaxNumber
            End If
        End With
    End Sub

    '==============================*
    '   消去
    '------------------------------*
    Private Sub GP_ClearForm()
        ' Setting the index to -1 can fire SelectedIndexChanged, which also clears the path and
        ' hides the delete menu.
        Me.CBO_SYSTEM_TITLE.SelectedIndex = -1
        Me.CBO_SYSTEM_TITLE.Text = String.Empty
        Me.CCN_PATHNAME.PathName = String.Empty
    End Sub

    Private Sub GP_AddSystemTitle()
        ' Entries are matched by root folder, not title. With history (Sales, folder A), a run
        ' titled Sales2 on folder A renames that entry, while a run on folder B appends a new one.
        Dim sTitle As String = Me.CBO_SYSTEM_TITLE.Text.Trim
        Dim sRootPathname As String = Me.CCN_PATHNAME.PathName
        Dim ix As Integer = 0
        Do While ix <= Me.g_tblSystem.GetUpperBound(0)
            If Me.g_tblSystem(ix).RootPathname = sRootPathname Then
                Exit Do
            End If
            ix += 1
        Loop
        ' The folder was found; only its title may change.
        If ix <= Me.g_tblSystem.GetUpperBound(0) Then
            If Me.g_tblSystem(ix).Title <> sTitle Then
                Me.g_tblSystem(ix).Title = sTitle
                Me.g_swUpdate = True
            End If
        Else
            ' ix equals the old count here, so ReDim Preserve grows the table by exactly one slot.
            ReDim Preserve Me.g_tblSystem(ix)
            With Me.g_tblSystem(ix)
                .Title = sTitle
                .RootPathname = sRootPathname
            End With
            Me.g_swUpdate = True
        End If
        ' The flag may already be true from an earlier change, so the combo can be refilled even
        ' when this call changed nothing.
        If Me.g_swUpdate Then
            Call GP_ShowCombo()
        End If
    End Sub

    '==============================*
    '   画面項目の活性化処理
    '------------------------------*
    Private Sub GP_SetEnabled(ByVal blnEnabled As Boolean)
        ' Hiding the control box while disabled also removes the window's close button during a
        ' delete.
        Me.Panel1.Enabled = blnEnabled
        Me.MNU_DELETE_TITLE.Enabled = blnEnabled
        Me.MNU_GUIDE.Enabled = blnEnabled
        Me.ControlBox = blnEnabled
    End Sub

    Private Function FP_GET_AppPath() As String
        ' Folder of the running assembly, used to locate the guide document.
        Return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
    End Function

End Class
