Imports System.Reflection

Public Class MainFormTests

    ' プログラムの起動オブジェクト(My.MyApplication)からメイン画面を開く
    Friend Shared Function FP_OpenMainForm() As frmExcelVBAMakeModuleList
        Dim objApp As New Global.ExcelVBAMakeModuleList.My.MyApplication()
        GetType(Global.ExcelVBAMakeModuleList.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(objApp, Nothing)
        Dim objForm = Global.ExcelVBAMakeModuleList.My.MyProject.Forms.frmExcelVBAMakeModuleList
        objForm.Show()
        Application.DoEvents()
        Return objForm
    End Function

    <Fact>
    Public Sub MainWindowOpensWithTitleStatusGuideAndIcon()
        Using objForm = FP_OpenMainForm()
            Assert.Equal("ExcelVBAモジュール状況一覧", objForm.Text)
            Assert.Equal("タイトル、ルートフォルダを指定して「処理開始」をクリックして下さい。 (Ver" & GetType(frmExcelVBAMakeModuleList).Assembly.GetName().Version.ToString() & ")", objForm.STS_STATUS.Text)
            Assert.Contains("処理開始", objForm.LBL_GUIDE.Text)
            Assert.NotNull(objForm.Icon)
            objForm.Close()
        End Using
    End Sub

End Class
