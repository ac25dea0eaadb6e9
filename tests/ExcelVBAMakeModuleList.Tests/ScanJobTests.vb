Imports System.IO
Imports OfficeOpenXml

''' <summary>
''' Each test scans its own temporary root, and the constructor sets SystemTitle to Nothing so that
''' titles saved by other tests do not carry over.
''' </summary>
Public Class ScanJobTests
    Implements IDisposable

    Private ReadOnly g_strRoot As String = Path.Combine(Path.GetTempPath(), "ExcelVBAMakeModuleList_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(g_strRoot)
        Global.ExcelVBAMakeModuleList.My.MySettings.Default.SystemTitle = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        GP_CleanUp(g_strRoot)
    End Sub

    ' EPPlus で VBA 付きのブックを作成(シート名 → コード名はシート順に Sheet1, Sheet2…)
    Friend Shared Sub GP_MakeBook(strPath As String, tblSheetName() As String, ParamArray tblModule() As String)
        Using objPackage As New ExcelPackage()
            For Each strSheet In tblSheetName
                objPackage.Workbook.Worksheets.Add(strSheet)
            Next
            ' The VBA project must exist before modules can be added; the saved book also holds
            ' ThisWorkbook and one document module per sheet, which appear as Document rows in the
            ' results.
            objPackage.Workbook.CreateVBAProject()
            For i As Integer = 0 To tblModule.Length - 1 Step 3
                Dim objModule = If(tblModule(i) = "Class", objPackage.Workbook.VbaProject.Modules.AddClass(tblModule(i + 1), False),
                                                         objPackage.Workbook.VbaProject.Modules.AddModule(tblModule(i + 1)))
                objModule.Code = tblModule(i + 2)
            Next
            objPackage.SaveAs(New FileInfo(strPath))
        End Using
    End Sub

    ' メイン画面から処理開始し、Excel の代替ウィンドウに表示された一覧(見出し行 + 各行)を返す
    Private g_lstTitle As List(Of String)
    ''' <summary>
    ''' Kept after the run so tests can read every message shown, including any that appear after
    ''' the confirmation.
    ''' </summary>
    Private g_objAnswer As clsAnswerer
    ''' <summary>
    ''' True when Escape, sent after the run, hid the main form.
    ''' </summary>
    Private g_blnClosedByEscape As Boolean

    ''' <summary>
    ''' Opens the main form with title テスト and answers はい to the confirmation. Returns the header
    ''' and rows of the window whose caption ends with " - Excel", each row's cells joined with "|".
    ''' Returns Nothing when no such window was opened.
    ''' </summary>
    Private Function FP_RunJob(blnAllTotal As Boolean, Optional blnXlsm As Boolean = True, Optional strRoot As String = Nothing) As List(Of String)
        Using objForm = MainFormTests.FP_OpenMainForm()
            objForm.CBO_SYSTEM_TITLE.Text = "テスト"
            ' If with two arguments falls back to the test root when strRoot is Nothing.
            objForm.CCN_PATHNAME.PathName = If(strRoot, g_strRoot)
            objForm.CHK_ALL_TOTAL.Checked = blnAllTotal
            objForm.CHK_EXT_XLSM.Checked = blnXlsm
            g_objAnswer = New clsAnswerer("はい")
            objForm.BTN_OK.PerformClick()
            ' Disposing stops the timer, but Messages stays readable afterwards.
            g_objAnswer.Dispose()
            g_lstTitle = objForm.CBO_SYSTEM_TITLE.Items.Cast(Of String).ToList()
            clsAnswerer.GP_SendKey(objForm, Keys.Escape)
            g_blnClosedByEscape = Not objForm.Visible
        End Using
        ' The result window outlives the main form, which is disposed at End Using, so it is
        ' searched for among all open forms.
        Dim objWindow As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Text.EndsWith(" - Excel"))
        If objWindow Is Nothing Then Return Nothing
        Dim objGrid = objWindow.Controls.OfType(Of DataGridView).Single()
        Dim lstRow As New List(Of String) From {String.Join("|", From c In objGrid.Columns.Cast(Of DataGridViewColumn) Select c.HeaderText)}
        For Each objRow As DataGridViewRow In objGrid.Rows
            ' Cells whose value is Nothing become "", which is how zero counts appear as blanks.
            lstRow.Add(String.Join("|", From c In objRow.Cells.Cast(Of DataGridViewCell) Select If(CStr(c.Value), "")))
        Next
        ' The window is closed so that the next call finds only its own result window.
        objWindow.Close()
        Return lstRow
    End Function

    <Fact>
    Public Sub ScanListsEveryComponentWithCountsSubtotalsAndGrandTotal()
        Directory.CreateDirectory(Path.Combine(g_strRoot, "sub"))
        GP_MakeBook(Path.Combine(g_strRoot, "Book1.xlsm"), {"一覧"},
                    "Module", "Module1", "Option Explicit" & vbCrLf & vbCrLf & "' 説明" & vbCrLf & "Sub A()" & vbCrLf & "    REM 注記" & vbCrLf & "    Dim REMARK As Integer" & vbCrLf & "End Sub" & vbCrLf,
                    "Class", "Class1", "Public X As Integer" & vbCrLf,
                    "Module", "Module0", "Option Explicit" & vbCrLf & "' 説明だけ" & vbCrLf & vbCrLf)
        GP_MakeBook(Path.Combine(g_strRoot, "sub", "Book2.xlsm"), {"データ"}, "Module", "Module2", "Sub B()" & vbCrLf & "End Sub")

        ' Module1 has 7 lines, 1 of them blank and 2 of them comments: the ' line and the REM
        ' line, while "Dim REMARK" is not a comment. Its rate is therefore 2/(7-1). Book2's rows
        ' are 2–4 and Book1's are 6–10, matching the subtotal SUM ranges, and the grand total sums
        ' only the rows marked ※合計 in column 4.
        Dim lstRow = FP_RunJob(True)

        ' 空欄はゼロ(DisplayZeros = False)。率の数式は全行、サブフォルダが先、ファイル内はタイプ順・名前順
        Dim strRate As String = "=IF(RC6>RC7,RC8/(RC6-RC7),0)"
        Assert.Equal({
            "サブフォルダ名|ファイル名|№|モジュール名|タイプ|全行数|空行|コメント|(率)|備考",
            "sub|Book2.xlsm|1|Module2|Module|2|||" & strRate & "|",
            "sub|Book2.xlsm|2|Sheet1|Document||||" & strRate & "|データ",
            "sub|Book2.xlsm|3|ThisWorkbook|Document||||" & strRate & "|",
            "sub|Book2.xlsm||※合計||=SUM(R2C:R4C)|=SUM(R2C:R4C)|=SUM(R2C:R4C)|" & strRate & "|",
            "|Book1.xlsm|1|Module0|Module||||" & strRate & "|",
            "|Book1.xlsm|2|Module1|Module|7|1|2|" & strRate & "|",
            "|Book1.xlsm|3|Class1|Class|1|||" & strRate & "|",
            "|Book1.xlsm|4|Sheet1|Document||||" & strRate & "|一覧",
            "|Book1.xlsm|5|ThisWorkbook|Document||||" & strRate & "|",
            "|Book1.xlsm||※合計||=SUM(R6C:R10C)|=SUM(R6C:R10C)|=SUM(R6C:R10C)|" & strRate & "|",
            "|||※総合計||=SUMIF(R2C4:R[-1]C4,""※合計"",R2C)|=SUMIF(R2C4:R[-1]C4,""※合計"",R2C)|=SUMIF(R2C4:R[-1]C4,""※合計"",R2C)|" & strRate & "|"},
            lstRow)
        Assert.Contains("テスト", g_lstTitle)
        ' ルートが区切り文字で終わっても(ドライブ直下など)同じ一覧
        Assert.Equal(lstRow, FP_RunJob(True, strRoot:=g_strRoot & Path.DirectorySeparatorChar))
    End Sub

    <Fact>
    Public Sub UnreadableFilesGiveErrorRowsWithSubtotalsAndTheRunGoesOn()
        File.WriteAllText(Path.Combine(g_strRoot, "Broken1.xlsm"), "ブックではない")
        File.WriteAllText(Path.Combine(g_strRoot, "Broken2.xlsm"), "ブックではない")
        GP_MakeBook(Path.Combine(g_strRoot, "Good.xlsm"), {"一覧"})

        ' With the grand total off there are 8 rows: the header, an error row and a subtotal for
        ' each of the two broken files, and Good.xlsm's two rows plus its subtotal.
        Dim lstRow = FP_RunJob(False)

        ' フォルダが１つなのでサブフォルダ列は非表示(見出しは B 列から)
        Assert.StartsWith("ファイル名|", lstRow(0))
        For Each strFile In {"Broken1.xlsm", "Broken2.xlsm"}
            Dim strError As String = lstRow.Single(Function(r) r.StartsWith(strFile & "|1||||||"))
            ' Field 8 is the remarks column, because the subfolder column is absent.
            Assert.StartsWith("※", strError.Split("|"c)(8))
            Assert.Single(lstRow, Function(r) r.StartsWith(strFile & "||※合計|"))
        Next
        Assert.Single(lstRow, Function(r) r.StartsWith("Good.xlsm|2|ThisWorkbook|Document|"))
        Assert.Equal(8, lstRow.Count)
    End Sub

    <Fact>
    Public Sub ExtensionFilterFollowsTheCheckboxesInAnyLetterCase()
        GP_MakeBook(Path.Combine(g_strRoot, "Upper.XLSM"), {"一覧"})
        GP_MakeBook(Path.Combine(g_strRoot, "Other.xlsx"), {"一覧"})

        ' Only .xlsm is searched for, matched regardless of letter case, so Other.xlsx is not
        ' listed.
        Dim lstRow = FP_RunJob(False)

        Assert.Equal({"Upper.XLSM|1|Sheet1", "Upper.XLSM|2|ThisWorkbook", "Upper.XLSM||※合計"},
                     lstRow.Skip(1).Select(Function(r) String.Join("|", r.Split("|"c).Take(3))))
    End Sub

    <Fact>
    Public Sub FolderWithoutMatchingFilesGivesItsMessageAndNoExcel()
        GP_MakeBook(Path.Combine(g_strRoot, "Book.xlsm"), {"一覧"})

        ' With the xlsm box cleared no file matches, so no result window opens and FP_RunJob
        ' returns Nothing.
        Assert.Null(FP_RunJob(False, blnXlsm:=False))
        Assert.Equal("指定のフォルダには探索対象のファイルがありません。", g_objAnswer.Messages.Last())
        ' A title is only added by a run that finds files.
        Assert.DoesNotContain("テスト", g_lstTitle)
        ' 処理が途中で終わっても[ESC]で画面を閉じられる
        Assert.True(g_blnClosedByEscape)
    End Sub

End Class
