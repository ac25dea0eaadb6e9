Imports System.IO
Imports System.Reflection
Imports System.Collections.Specialized

''' <summary>
''' Each test gets its own temporary folder holding empty subfolders A and B; xUnit creates a new
''' instance per test and calls Dispose afterwards, which closes every open form and deletes the
''' folder. Stored settings are shared through MySettings.Default, so tests that depend on titles or
''' folders set them first.
''' </summary>
Public Class MainFormTests
    Implements IDisposable

    ''' <summary>
    ''' A GUID in "N" format (32 hex digits, no hyphens) makes the folder name unique per instance,
    ''' so a folder left by an interrupted run never collides with a new one.
    ''' </summary>
    Private ReadOnly g_strTemp As String = Path.Combine(Path.GetTempPath(), "ExcelVBAMakeModuleList_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly g_strFolderA As String = Path.Combine(g_strTemp, "A")
    Private ReadOnly g_strFolderB As String = Path.Combine(g_strTemp, "B")

    Public Sub New()
        ' CreateDirectory also creates the not yet existing parent g_strTemp.
        Directory.CreateDirectory(g_strFolderA)
        Directory.CreateDirectory(g_strFolderB)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        GP_CleanUp(g_strTemp)
    End Sub

    ' プログラムの起動オブジェクト(My.MyApplication)からメイン画面を開く
    Friend Shared Function FP_OpenMainForm() As frmExcelVBAMakeModuleList
        ' Creating the application object and invoking its protected OnCreateMainForm runs the
        ' generated main-form setup through My.Forms; the form is then read from that same default
        ' instance, so the test holds the object the application framework uses as its main form.
        Dim objApp As New Global.ExcelVBAMakeModuleList.My.MyApplication()
        GetType(Global.ExcelVBAMakeModuleList.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(objApp, Nothing)
        Dim objForm = Global.ExcelVBAMakeModuleList.My.MyProject.Forms.frmExcelVBAMakeModuleList
        objForm.Show()
        ' DoEvents lets work posted during Show, such as the Shown event, run before the caller
        ' starts asserting.
        Application.DoEvents()
        Return objForm
    End Function

    Private Shared ReadOnly Property Settings As Global.ExcelVBAMakeModuleList.My.MySettings
        Get
            Return Global.ExcelVBAMakeModuleList.My.MySettings.Default
        End Get
    End Property

    ''' <summary>
    ''' Titles and folders are parallel collections matched by index, so {"A","B"} with {A, B} pairs
    ''' title A with folder A; fresh collections replace anything left by another test.
    ''' </summary>
    Private Shared Sub GP_SetSettings(tblTitle() As String, tblFolder() As String)
        Settings.SystemTitle = New StringCollection()
        Settings.SystemTitle.AddRange(tblTitle)
        Settings.RootPathname = New StringCollection()
        Settings.RootPathname.AddRange(tblFolder)
    End Sub

    ' アプリケーション終了時と同じく保存し、次回起動時と同じくファイルから読み直す
    Private Shared Sub GP_Restart()
        ' Save writes the user settings file and Reload drops the in-memory values and reads that
        ' file again, so the next form sees only what was actually persisted.
        Settings.Save()
        Settings.Reload()
    End Sub

    ' ファイル・フォルダのドロップ(コントロールの OnDragDrop に渡す)
    Private Shared Sub GP_Drop(objControl As Control, ParamArray tblPath() As String)
        ' The data object carries the paths as a string array in FileDrop format; key state and
        ' coordinates are zero and Copy is the allowed effect.
        Dim objArgs As New DragEventArgs(New DataObject(DataFormats.FileDrop, tblPath), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
        ' Invoking the protected OnDragDrop raises the control's DragDrop handlers as if a drop
        ' had been released on it.
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(objControl, {objArgs})
    End Sub

    Private Shared Function FP_Titles(objForm As frmExcelVBAMakeModuleList) As String()
        Return objForm.CBO_SYSTEM_TITLE.Items.Cast(Of String).ToArray()
    End Function

    <Fact>
    Public Sub MainWindowOpensWithTitleStatusGuideAndIcon()
        Using objForm = FP_OpenMainForm()
            Assert.Equal("ExcelVBAモジュール状況一覧", objForm.Text)
            ' The expected status ends with the version read from the program assembly itself, so
            ' the test follows any version change.
            Assert.Equal("タイトル、ルートフォルダを指定して「処理開始」をクリックして下さい。 (Ver" & GetType(frmExcelVBAMakeModuleList).Assembly.GetName().Version.ToString() & ")", objForm.STS_STATUS.Text)
            Assert.Contains("処理開始", objForm.LBL_GUIDE.Text)
            Assert.NotNull(objForm.Icon)
        End Using
    End Sub

    <Fact>
    Public Sub CheckBeforeRunListsEveryProblemAndNoRunsNothing()
        ' Empty title and folder lists, together with all five extension boxes cleared below, make
        ' the first click hit every validation rule at once.
        GP_SetSettings({}, {})
        ' The answers go to three dialogs in order: OK to each of the two error lists, then いいえ to
        ' the start confirmation.
        Using objForm = FP_OpenMainForm(), objAnswer As New clsAnswerer("OK", "OK", "いいえ")
            For Each objCheck In {objForm.CHK_EXT_XLS, objForm.CHK_EXT_XLA, objForm.CHK_EXT_XLSM, objForm.CHK_EXT_XLAM, objForm.CHK_EXT_XLSB}
                objCheck.Checked = False
            Next
            objForm.BTN_OK.PerformClick()
            ' This folder is never created, so the second click reports it as not existing and
            ' repeats its path in the message.
            Dim strMissing As String = Path.Combine(g_strTemp, "無い")
            objForm.CCN_PATHNAME.PathName = strMissing
            objForm.BTN_OK.PerformClick()
            objForm.CBO_SYSTEM_TITLE.Text = "テスト"
            objForm.CCN_PATHNAME.PathName = g_strFolderA
            objForm.CHK_EXT_XLSM.Checked = True
            ' Title, existing folder and one extension are now valid, so only the confirmation
            ' appears; declining it must leave the title list empty and open no result window.
            objForm.BTN_OK.PerformClick()

            Assert.Equal({"「システムタイトル」が入力されていません。" & vbCrLf & "「ルートフォルダ」が指定されていません。" & vbCrLf & "「検索ファイル種別」が指定されていません。",
                          "「システムタイトル」が入力されていません。" & vbCrLf & "「ルートフォルダ」のフォルダが実在しません。" & vbCrLf & strMissing & vbCrLf & "「検索ファイル種別」が指定されていません。"},
                         objAnswer.Messages.Take(2))
            Assert.StartsWith("本画面の指定内容で処理を開始します。", objAnswer.Messages(2))
            Assert.Equal(3, objAnswer.Messages.Count)
            Assert.Empty(FP_Titles(objForm))
            ' Only the main form is open, which shows that no result window was created.
            Assert.Single(Application.OpenForms.Cast(Of Form))
        End Using
    End Sub

    <Fact>
    Public Sub RootFolderIsChosenByBrowserOrByDroppingOneFolder()
        Using objForm = FP_OpenMainForm(), objAnswer As New clsAnswerer()
            ' The browse button and a double-click on the path control both open the folder
            ' dialog; the answerer records each caption in brackets and cancels it, so the path
            ' stays unchanged.
            objForm.BTN_PATHNAME.PerformClick()
            Application.DoEvents()
            GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(objForm.CCN_PATHNAME, {EventArgs.Empty})
            Assert.Equal(2, objAnswer.Messages.Count)
            Assert.All(objAnswer.Messages, Sub(m) Assert.StartsWith("[", m))

            ' A single folder dropped on either the form or the path control becomes the root. A
            ' dropped file leaves the root unchanged. Dropping two folders keeps the old value and
            ' shows the one-folder-only message.
            GP_Drop(objForm, g_strFolderA)
            Assert.Equal(g_strFolderA, objForm.CCN_PATHNAME.PathName)
            GP_Drop(objForm.CCN_PATHNAME, g_strFolderB)
            Assert.Equal(g_strFolderB, objForm.CCN_PATHNAME.PathName)
            Dim strFile As String = Path.Combine(g_strFolderA, "a.xlsm")
            File.WriteAllText(strFile, "")
            GP_Drop(objForm, strFile)
            Assert.Equal(g_strFolderB, objForm.CCN_PATHNAME.PathName)
            GP_Drop(objForm, g_strFolderA, g_strFolderB)
            Assert.Equal(g_strFolderB, objForm.CCN_PATHNAME.PathName)
            Assert.Equal("１フォルダのみドラッグして下さい。", objAnswer.Messages.Last())
            ' 消去メニューはサイズ変更後も残る
            objForm.CCN_PATHNAME.UseContextMenu = True
            objForm.CCN_PATHNAME.Width += 10
            ' Item 0 is the clear entry, and clicking it empties PathName.
            objForm.CCN_PATHNAME.ContextMenuStrip.Items(0).PerformClick()
            Assert.Equal("", objForm.CCN_PATHNAME.PathName)
        End Using
    End Sub

    <Fact>
    Public Sub TitlesAreRememberedRenamedByFolderAndSurviveARestart()
        ' 同じフォルダの重複は読込時に除く
        GP_SetSettings({"A", "B", "C"}, {g_strFolderA, g_strFolderB, g_strFolderA})
        ' Folder B gets a workbook so that the run below finds a file and completes, since titles
        ' are only updated by a run that finds files.
        ScanJobTests.GP_MakeBook(Path.Combine(g_strFolderB, "Book.xlsm"), {"一覧"})
        Using objForm = FP_OpenMainForm()
            ' Of the three stored pairs the third repeats folder A, so only the first title for
            ' it, A, is loaded and C is dropped.
            Assert.Equal({"A", "B"}, FP_Titles(objForm))
            ' With two titles nothing is preselected, whereas the deletion test shows a lone
            ' remaining title being selected.
            Assert.Equal(-1, objForm.CBO_SYSTEM_TITLE.SelectedIndex)
            objForm.CBO_SYSTEM_TITLE.SelectedIndex = 1
            Assert.Equal(g_strFolderB, objForm.CCN_PATHNAME.PathName)
            ' 既知のフォルダを新しいタイトルで実行するとタイトルが置き換わる
            objForm.CBO_SYSTEM_TITLE.Text = "B2"
            ' はい answers the start confirmation; the completed run replaces B with B2 at the same
            ' position instead of adding a third entry.
            Using objAnswer As New clsAnswerer("はい")
                objForm.BTN_OK.PerformClick()
            End Using
            Assert.Equal({"A", "B2"}, FP_Titles(objForm))
            ' The form is moved before Close so that the location saved on closing can be compared
            ' after the restart.
            objForm.Location = New Drawing.Point(120, 80)
            objForm.Close()
        End Using
        GP_Restart()
        Using objForm = FP_OpenMainForm()
            Assert.Equal({"A", "B2"}, FP_Titles(objForm))
            ' After the restart the stored folders follow the same order as the titles, with the
            ' duplicate A gone.
            Assert.Equal({g_strFolderA, g_strFolderB}, Settings.RootPathname.Cast(Of String))
            Assert.Equal(New Drawing.Point(120, 80), objForm.Location)
        End Using
    End Sub

    <Fact>
    Public Sub DeletingATitleAsksAndIsSavedOnClose()
        GP_SetSettings({"A", "B"}, {g_strFolderA, g_strFolderB})
        ' The single はい answers the delete confirmation, which names the selected title.
        Using objForm = FP_OpenMainForm(), objAnswer As New clsAnswerer("はい")
            objForm.CBO_SYSTEM_TITLE.SelectedIndex = 0
            objForm.MNU_DELETE_TITLE.PerformClick()
            Assert.Equal({"システムタイトル「A」を削除します。" & vbCrLf & "よろしいですね？"}, objAnswer.Messages)
            Assert.Equal({"B"}, FP_Titles(objForm))
            ' Closing the form stores the deletion, and GP_Restart then saves and reloads it.
            objForm.Close()
        End Using
        GP_Restart()
        ' 残った１件は選択済みで、そのフォルダが表示される
        Using objForm = FP_OpenMainForm()
            Assert.Equal(0, objForm.CBO_SYSTEM_TITLE.SelectedIndex)
            Assert.Equal(g_strFolderB, objForm.CCN_PATHNAME.PathName)
        End Using
    End Sub

    <Fact>
    Public Sub GuideTextBesideTheProgramIsHandedToTheOpener()
        ' xdg-open の代わりに、渡されたファイル名を記録するスクリプト
        Dim strArgFile As String = Path.Combine(g_strTemp, "arg.txt")
        Dim strOpener As String = Path.Combine(g_strTemp, "xdg-open")
        ' The script writes its first argument to arg.txt; because its folder is put first on
        ' PATH, it is found before any other program of the same name.
        File.WriteAllText(strOpener, "#!/bin/sh" & vbLf & "echo ""$1"" > """ & strArgFile & """" & vbLf)
        ' chmod +x makes the script executable, and WaitForExit ensures this is done before the
        ' menu is clicked.
        Process.Start("chmod", "+x """ & strOpener & """").WaitForExit()
        Dim strPath As String = Environment.GetEnvironmentVariable("PATH")
        Try
            Using objForm = FP_OpenMainForm(), objAnswer As New clsAnswerer()
                ' PATH is changed only after the form is open, using ':' as the Unix list
                ' separator, and the Finally block restores it even if an assertion fails.
                Environment.SetEnvironmentVariable("PATH", g_strTemp & ":" & strPath)
                objForm.MNU_GUIDE.PerformClick()
                ' The opener runs as a separate process, so the file is polled up to 50 times at
                ' 100 ms intervals, about 5 seconds, until it has content.
                For i As Integer = 1 To 50
                    If File.Exists(strArgFile) AndAlso File.ReadAllText(strArgFile).Length <> 0 Then Exit For
                    Threading.Thread.Sleep(100)
                Next
                Dim strGuide As String = File.ReadAllText(strArgFile).Trim()
                ' The guide must be passed as an absolute path to a text file in the same
                ' directory as the program assembly.
                Assert.Equal(Path.Combine(Path.GetDirectoryName(GetType(frmExcelVBAMakeModuleList).Assembly.Location), "ExcelVBAモジュール状況一覧.txt"), strGuide)
                Assert.Contains("モジュール状況一覧", File.ReadAllText(strGuide))
                Assert.Empty(objAnswer.Messages)
                ' 開けない場合はエラーメッセージ
                Environment.SetEnvironmentVariable("PATH", g_strTemp & "/無い")
                Application.RaiseIdle(EventArgs.Empty)
                objForm.MNU_GUIDE.PerformClick()
                Assert.Single(objAnswer.Messages)
            End Using
        Finally
            Environment.SetEnvironmentVariable("PATH", strPath)
        End Try
    End Sub

    ' 画面が状態を変えるまで待つ
    Private Shared Function FP_WaitState(objForm As Form, intState As FormWindowState) As FormWindowState
        ' Minimizing and restoring go through the window manager and take effect later, so the
        ' state is polled up to 60 times at 50 ms, about 3 seconds, pumping messages each time.
        ' The actual state is returned, so a timeout shows up as a mismatch in the caller's
        ' assertion.
        For i As Integer = 1 To 60
            Application.DoEvents()
            If objForm.WindowState = intState Then Exit For
            Threading.Thread.Sleep(50)
        Next
        Return objForm.WindowState
    End Function

    <Fact>
    Public Sub SecondStartRestoresTheMinimizedWindow()
        ' 最小化にはウィンドウマネージャが要る
        Using objWindowManager As Process = Process.Start("openbox")
            Try
                Threading.Thread.Sleep(1500)
                Using objForm = FP_OpenMainForm()
                    objForm.WindowState = FormWindowState.Minimized
                    Assert.Equal(FormWindowState.Minimized, FP_WaitState(objForm, FormWindowState.Minimized))
                    ' ２つ目の起動で、アプリケーションフレームワークが最初のプロセスに通知する
                    GetType(Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase).GetMethod("OnStartupNextInstance", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(
                        Global.ExcelVBAMakeModuleList.My.MyProject.Application,
                        {New Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs(New ObjectModel.ReadOnlyCollection(Of String)({}), True)})
                    ' The call passes an empty command line and True for bringing the window to
                    ' the foreground, and the handler must bring the minimized window back to
                    ' Normal.
                    Assert.Equal(FormWindowState.Normal, FP_WaitState(objForm, FormWindowState.Normal))
                End Using
            Finally
                ' Kill and WaitForExit run even when an assertion fails, so no window manager
                ' outlives the test.
                objWindowManager.Kill()
                objWindowManager.WaitForExit()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub EscapeClosesTheWindow()
        Using objForm = FP_OpenMainForm()
            ' Escape goes through the same preprocessing path as a real key press, and the form
            ' must end up hidden.
            clsAnswerer.GP_SendKey(objForm, Keys.Escape)
            Assert.False(objForm.Visible)
        End Using
    End Sub

End Class
