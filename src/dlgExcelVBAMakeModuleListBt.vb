' Searches a root folder tree for Excel workbooks with the selected extensions and opens each one
' read-only in Excel. For every VBA component it counts total, blank and comment lines, then
' writes a per-module list with per-file subtotals into a fresh worksheet. Inputs come in through
' the write-only properties and the outcome goes out through prpReturnValue; the run starts from
' Form_Shown and the form then closes itself. GP_BatchMainProc drives the run: FP_FolderProc
' gathers paths, and FP_FileProc fills the shared tblSheet array through GP_ComponentProc and
' GP_AddSheetMember. That array is then flattened into a two-dimensional block and written to the
' sheet in one assignment.
Option Explicit On
Imports VBIDE = Microsoft.Vbe.Interop

''' <summary>
''' The fields below hold the state of one run and are shared by all procedures. GP_BatchMainProc
''' resets the counters and the return value at its start, while the option fields keep whatever the
''' properties set. g_cnsFldCnt is 9, the highest column index of the output block, which gives ten
''' columns written to sheet columns A to J.
''' </summary>
Friend Class dlgExcelVBAMakeModuleListBt

    ''---------------------------------------------------------------------------
    ''  バージョン情報　モジュール
    ''
    ''      Ver.0.0.0  2011/12/19  初版
    ''      Ver.1.1.1  2012/01/03  一覧データを二次元配列化
    ''
    ''---------------------------------------------------------------------------

    ''---------------------------------------------------------------------------
    ''  定数
    ''---------------------------------------------------------------------------
    '' 一覧データの列の上限
    Private Const g_cnsFldCnt As Integer = 9

    ''---------------------------------------------------------------------------
    ''  変数定義
    ''---------------------------------------------------------------------------
    ' 1.引数受渡し用
    Private g_strSystemTitle As String = ""
    ''' <summary>
    ''' Root of the search. GP_AddSheetMember strips it, without any trailing separator, from each
    ''' file's folder to build the subfolder column.
    ''' </summary>
    Private g_strRootPathname As String = ""
    ' 2-2.処理設定関連での追加
    Private g_blnExtXls As Boolean = False, g_blnExtXla As Boolean = False
    ''' <summary>
    ''' Every extension flag starts False, so FP_FolderProc collects only the extensions switched on
    ''' through their properties.
    ''' </summary>
    Private g_blnExtXlsm As Boolean = False, g_blnExtXlam As Boolean = False
    Private g_blnExtXlsb As Boolean = False
    Private g_blnShowAllTotal As Boolean = False
    Private g_blnNewInstance As Boolean = True
    ' 18.その他の変数
    Private g_intExcelVersion As Integer = 11
    ''' <summary>
    ''' Initial row limit, replaced in GP_SetUpSheet by the sheet's real Rows.Count.
    ''' GP_BatchMainProc reads it only after that call, when it computes the over-limit threshold.
    ''' </summary>
    Private g_intExcelRowCount As Integer = 1048576
    ''' <summary>
    ''' Outcome for the caller. It is 0 when the run stops early (no files, a failed search, Excel
    ''' not obtained, or Excel unusable during the file loop), 1 on normal completion, and 2 when
    ''' the entry count exceeds the threshold.
    ''' </summary>
    Private g_intReturnValue As Integer = 0
    ''' <summary>
    ''' Number of path characters that fit in the status bar; Form_Load measures it from the status
    ''' panel width.
    ''' </summary>
    Private g_intStatusLength As Integer = 100
    ''' <summary>
    ''' Counted once per folder reached without error, root included. A value of 1 means no
    ''' subfolders exist, and column A is then hidden.
    ''' </summary>
    Private g_cntPath As Integer                         ' 処理フォルダ数
    ''' <summary>
    ''' Incremented once per file handed to FP_FileProc. It drives the progress bar and bounds the
    ''' number of subtotal rows in the output array.
    ''' </summary>
    Private g_cntFile As Integer                         ' 処理ファイル数
    ''' <summary>
    ''' g_cntModule counts every component read. g_cntError counts every entry with a non-empty
    ''' remark, which includes the sheet names recorded for document components.
    ''' </summary>
    Private g_cntModule As Integer
    Private g_cntError As Integer

    ' 3.ユーザ定義構造体宣言
    Private Structure g_typSheet
        ''' <summary>
        ''' One output entry: either a VBA component of a workbook, or a workbook that could not be
        ''' read. In the second case only the location and a remark starting with ※ are set. TypeID
        ''' is kept for sorting within a file, and TypeName for display.
        ''' </summary>
        Dim SubFolder As String
        Dim Filename As String
        Dim ModuleName As String
        Dim TypeID As Integer
        Dim TypeName As String
        Dim CntAllRow As Integer
        Dim CntBlankRow As Integer
        Dim CntCommentRow As Integer
        Dim ErrorMSG As String
    End Structure

    ''' <summary>
    ''' The designer also constructs the form, so DPI scaling is applied only at run time.
    ''' </summary>
    Friend Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        If Not Me.DesignMode Then
            GP_AdjustFormSizeByDpi(Me)
        End If
    End Sub

    ''' <summary>
    ''' Write-only inputs read by GP_BatchMainProc. They must be set before the form is shown,
    ''' because the whole run starts from Form_Shown. The extension flags filter files in
    ''' FP_FolderProc, prpShowAllTotal adds a grand total row, and prpNewInstance is passed to
    ''' FP_GetWorkbook.
    ''' </summary>
    Friend WriteOnly Property prpSystemTitle() As String                ' 1-1 処理概要定義ファイルを開くキー項目
        Set(ByVal value As String)
            g_strSystemTitle = value
        End Set
    End Property
    Friend WriteOnly Property prpRootPathname() As String                ' 2-1 ルートフォルダ
        Set(ByVal value As String)
            g_strRootPathname = value
        End Set
    End Property
    Friend WriteOnly Property prpExtXls() As Boolean                    ' 2-2 拡張子 XLS
        Set(ByVal value As Boolean)
            g_blnExtXls = value
        End Set
    End Property
    Friend WriteOnly Property prpExtXla() As Boolean                    ' 2-2 拡張子 XLA
        Set(ByVal value As Boolean)
            g_blnExtXla = value
        End Set
    End Property
    Friend WriteOnly Property prpExtXlsm() As Boolean                   ' 2-2 拡張子 XLSM
        Set(ByVal value As Boolean)
            g_blnExtXlsm = value
        End Set
    End Property
    Friend WriteOnly Property prpExtXlam() As Boolean                   ' 2-2 拡張子 XLAM
        Set(ByVal value As Boolean)
            g_blnExtXlam = value
        End Set
    End Property
    Friend WriteOnly Property prpExtXlsb() As Boolean                   ' 2-2 拡張子 XLSB
        Set(ByVal value As Boolean)
            g_blnExtXlsb = value
        End Set
    End Property
    Friend WriteOnly Property prpShowAllTotal() As Boolean              ' 2-2 全体総合計を表示する
        Set(ByVal value As Boolean)
            g_blnShowAllTotal = value
        End Set
    End Property
    Friend WriteOnly Property prpNewInstance() As Boolean               ' 2-2 Excel新インスタンスで起動する
        Set(ByVal value As Boolean)
            g_blnNewInstance = value
        End Set
    End Property
    ''' <summary>
    ''' Meaningful once the form has closed; it stays 0 if GP_BatchMainProc left early.
    ''' </summary>
    Friend ReadOnly Property prpReturnValue() As Integer
        Get
            Return g_intReturnValue
        End Get
    End Property

    ''' <summary>
    ''' Registers this form as the owner for shared dialogs and works out how many characters of a
    ''' path the status bar can show.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' アプリケーションオブジェクトを取得
        g_objOwnerForm = Me
        My.Application.TargetForm = Me

        '------------------------------------------------------------
        '  ステータスバーに表示する長さ（文字数）を求める
        '------------------------------------------------------------
        Dim intTextboxWidth As Integer = CInt(PNL_STATUS.Width - 20 * g_sngMagnifyingPowerX)
        ' The temporary TextBox takes the status label's font and the panel width less a margin of
        ' 20 scaled by g_sngMagnifyingPowerX. FP_GetLengthShowable measures it, and FP_FileProc
        ' uses the result to shorten each path it displays.
        Dim tx As New System.Windows.Forms.TextBox()
        tx.Font = STS_GUIDE.Font                        ' フォント設定
        tx.Width = intTextboxWidth                      ' 幅指定
        g_intStatusLength = FP_GetLengthShowable(tx)    ' 長さ取得
        tx.Dispose()
        tx = Nothing
    End Sub

    ''' <summary>
    ''' Running from Shown instead of Load lets the form appear first, and DoEvents flushes pending
    ''' paint messages before the long blocking run. Afterwards the Excel-in-use flag is cleared
    ''' whichever way GP_BatchMainProc ended, and the form closes itself.
    ''' </summary>
    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Application.DoEvents()
        '--------------------------------------------------
        '  ファイルの検証
        '--------------------------------------------------
        GP_BatchMainProc()
        ' 途中終了でもExcel利用処理中スイッチを戻す
        g_swExcelDuringProc = False

        '------------------------------------------------------------
        '  フォームを閉じる
        '------------------------------------------------------------
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fixed order of work: reset the counters, collect the files, start Excel and prepare the
    ''' sheet, read every file into tblSheet, flatten tblSheet into tblWork with subtotals, write
    ''' the block, then set the return code. Every Exit Sub taken before the end leaves
    ''' g_intReturnValue at 0.
    ''' </summary>
    Private Sub GP_BatchMainProc()
        ' 19.処理本体
        g_swExcelDuringProc = True
        g_swPrintCancel = False

        '------------------------------------------------------------
        '  処理開始
        '------------------------------------------------------------
        ' 戻り値を初期化
        g_intReturnValue = 0

        ' The loops below block the UI thread, so each status change is followed by Refresh or
        ' DoEvents to make it visible.
        STS_GUIDE.Text = "対象ファイルを探索しています。"
        Me.Refresh()

        ' 処理カウントの初期化
        g_cntPath = 0                                   ' 処理フォルダ数
        ' These counters are only ever incremented by FP_FolderProc, FP_FileProc, GP_ComponentProc
        ' and GP_AddSheetMember, so they must start at zero here.
        g_cntFile = 0                                   ' 処理ファイル数
        g_cntModule = 0
        g_cntError = 0

        '------------------------------------------------------------
        '  処理本体へ
        '------------------------------------------------------------
        ' 対象ファイルの配列
        Dim tblFilename = New String() {}
        '  ディレクトリ以下のファイル一覧を探索
        If Not FP_FolderProc(g_strRootPathname, tblFilename) Then Exit Sub
        ' A failed search has already shown its own message in FP_FolderProc and exits above. An
        ' empty but successful search is reported here, and both cases end with code 0.
        If tblFilename.Length = 0 Then
            MessageBox2.DialogShow(Me, _
                            "指定のフォルダには探索対象のファイルがありません。", _
                            g_cnsProgTitle, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation, _
                            MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        ' Excelシート追記用構造体
        Dim tblSheet = New g_typSheet() {}
        ' プログレスバーの上限設定
        PRB_SYORITYU.Maximum = tblFilename.Length
        ' Excelワークブック定義
        Dim objExcel As Object = Nothing                ' Excelアプリケーション
        Dim objWBK As Object = Nothing                  ' Excelワークブック
        Dim objSH0 As Object = Nothing                  ' Excelシート
        '  Excel起動
        STS_GUIDE.Text = "Excelを起動しています．．．．"
        Me.Refresh()
        Application.DoEvents()
        ' If FP_GetWorkbook fails, none of the body runs and the code stays 0. Val keeps the
        ' leading number of the version text, so "16.0" gives 16. It must be set before
        ' GP_SetUpSheet, which checks it before adding the conditional formats.
        If FP_GetWorkbook(Me, String.Empty, objExcel, objWBK, 0, False, _
                          g_blnNewInstance, True, True) Then
            ' Excelバージョン
            g_intExcelVersion = CInt(Val(objExcel.Version))
            '  Excel動作停止(※[ESC]で中断可能とする)
            GP_ExcelStopScreenUpdate(objExcel)
            '  シート設定
            GP_SetUpSheet(objExcel, objWBK, objSH0)
            ' エクセルファイルを順次開く
            For Each strFilename As String In tblFilename
                ' False means Excel's Workbooks collection could not be reached, so the run stops
                ' with code 0. Before leaving it makes the same GP_SuspendExcelProc call used at
                ' the normal end. A file that merely fails to open is recorded and the loop goes
                ' on.
                If Not FP_FileProc(objExcel, strFilename, tblSheet) Then
                    GP_SuspendExcelProc(objExcel, objWBK, True, False)
                    Exit Sub
                End If
            Next
            '------------------------------------------------------------
            '  シート展開用一覧を作成
            '------------------------------------------------------------
            STS_GUIDE.Text = "シート展開用テーブルを作成しています．．．．"
            PNL_STATUS.Refresh()
            Application.DoEvents()

            ' The sheet's row count less 2. It is used only by the final warning, which compares
            ' it with the raw entry count, not counting subtotal rows.
            Dim intMaxRowCount As Integer = g_intExcelRowCount - 2
            Dim intUpper As Integer = tblSheet.GetUpperBound(0)
            Dim intAdd As Integer = 0
            If g_blnShowAllTotal Then intAdd = 1
            ' Sizing example: 5 entries from 2 files plus a grand total gives intUpper 4 and rows
            ' 0 to 4 + 2 + 1 = 7. That is 8 rows for 5 entries, 2 subtotals and 1 grand total.
            ' Each file's entries are appended consecutively, so the groups with the same
            ' subfolder and filename never outnumber the files.
            Dim tblWork(intUpper + g_cntFile + intAdd, g_cnsFldCnt) As Object
            ' intValue is the last tblWork row already filled, so -1 means none. Row r of tblWork
            ' lands on sheet row r + 2, because the block starts under the header.
            Dim intIdxWork As Integer = 0, intValue As Integer = -1
            Dim strRecU As String = String.Empty, strCurrU As String = String.Empty
            ' Six Chr(255) characters form an end marker. strRecU takes this value once the index
            ' passes the last entry, and that is what ends both loops below.
            Dim strRetainCurrU As String = Chr(255) & Chr(255) & Chr(255) _
                                            & Chr(255) & Chr(255) & Chr(255)

            With tblSheet(intIdxWork)
                If intIdxWork <= intUpper Then
                    strRecU = .SubFolder & .Filename
                Else
                    strRecU = strRetainCurrU
                End If
            End With
            ' The outer loop makes one group per run of consecutive entries sharing subfolder plus
            ' filename. The inner loop copies that run's entries, and a subtotal row follows.
            ' intWriteStartRow is the sheet row of the group's first entry.
            Do While strRecU <> strRetainCurrU
                Dim intWriteStartRow As Integer = intValue + 3
                Dim intModuleCount As Integer = 0
                strCurrU = strRecU
                Do While strRecU = strCurrU
                    ' 項目名セット
                    intValue += 1                '  開始変数を設定
                    intModuleCount += 1
                    With tblSheet(intIdxWork)
                        tblWork(intValue, 0) = .SubFolder
                        tblWork(intValue, 1) = .Filename
                        ' Column C numbers the modules 1, 2, 3 and so on, restarting at 1 in every
                        ' group.
                        tblWork(intValue, 2) = intModuleCount
                        tblWork(intValue, 3) = .ModuleName
                        tblWork(intValue, 4) = .TypeName
                        tblWork(intValue, 5) = .CntAllRow
                        tblWork(intValue, 6) = .CntBlankRow
                        tblWork(intValue, 7) = .CntCommentRow
                        ' Index 8 (column I) is left empty here; the rate formula fills it after
                        ' the block is written.
                        tblWork(intValue, 9) = .ErrorMSG
                    End With
                    ' Moving on reads the next entry's key, or the end marker after the last
                    ' entry. A key change ends the inner loop, and the marker also ends the outer
                    ' one.
                    intIdxWork += 1              ' Excelは列方向
                    If intIdxWork <= intUpper Then
                        With tblSheet(intIdxWork)
                            strRecU = .SubFolder & .Filename
                        End With
                    Else
                        strRecU = strRetainCurrU
                    End If
                Loop
                ' Worked example: with intValue at -1 the first group starts on row 2. Three
                ' entries fill indexes 0 to 2, which are rows 2 to 4. The subtotal takes index 3
                ' (row 5) with =SUM(R2C:R4C), and the next group starts at row 3 + 3 = 6.
                Dim intWriteEndRow As Integer = intValue + 2
                ' No column number follows C, so in R1C1 the range means the cell's own column.
                ' The same text therefore sums F, G or H depending on which column it is placed
                ' in.
                Dim strTotal As String = _
                    "=SUM(R" & intWriteStartRow.ToString() & "C:R" & _
                    intWriteEndRow.ToString() & "C)"
                ' 小計項目設定
                intValue += 1
                ' The subtotal row repeats the last entry's subfolder and filename, so the
                ' grouping borders of the conditional formats keep it inside its file group. Its
                ' column D label is what the grand total SUMIF and the total-row format look for.
                With tblSheet(intIdxWork - 1)
                    tblWork(intValue, 0) = .SubFolder
                    tblWork(intValue, 1) = .Filename
                    tblWork(intValue, 3) = "※合計"
                    tblWork(intValue, 5) = strTotal
                    tblWork(intValue, 6) = strTotal
                    tblWork(intValue, 7) = strTotal
                End With
            Loop
            ' 全体合計（ユーザ選択可）
            If g_blnShowAllTotal Then
                ' 小計項目設定
                Dim strTotal As String = "=SUMIF(R2C4:R[-1]C4,""※合計"",R2C)"
                ' SUMIF scans column D from row 2 down to the row just above. It adds the values
                ' in its own column only from rows labelled as subtotals, so detail rows are not
                ' counted twice.
                intValue += 1
                tblWork(intValue, 3) = "※総合計"
                tblWork(intValue, 5) = strTotal
                tblWork(intValue, 6) = strTotal
                tblWork(intValue, 7) = strTotal
            End If

            '------------------------------------------------------------
            '  シートに展開
            '------------------------------------------------------------
            STS_GUIDE.Text = "Excelシートに展開しています．．．．"
            PNL_STATUS.Refresh()
            Application.DoEvents()

            ' The last sheet row of the block, since index intValue lands on row intValue + 2.
            Dim intEndCount As Integer = intValue + 2
            With objSH0
                '  セルへのデータセット
                .Range(.Cells(2, 1), .Cells(intEndCount, 10)).FormulaR1C1 = tblWork
                ' 率の計算式をセット
                .Range(.Cells(2, 9), .Cells(intEndCount, 9)).FormulaR1C1 = "=IF(RC6>RC7,RC8/(RC6-RC7),0)"

                ' 経路を非表示
                If g_cntPath = 1 Then
                    ' With only the root folder visited, every subfolder cell is empty, so the
                    ' column is hidden.
                    .Columns(1).Hidden = True
                End If

                ' ヘッダーに出力日時を設定（Microsoft Office 2000 以降で対応）
                Try
                    ' In header text, &"font" selects a font and &9 a size of 9 points. Any
                    ' failure setting the header is ignored, so the list is still produced.
                    With .PageSetup
                        .LeftHeader = "&""" & g_cnsStdFontNameP & """&9 " & _
                                        g_strSystemTitle
                        .RightHeader = "&""" & g_cnsStdFontName & """&9 " & _
                                        Now().ToString()
                    End With
                Catch ex As Exception
                End Try
            End With

            STS_GUIDE.Text = "処理終了．．．．"
            PNL_STATUS.Refresh()
            Application.DoEvents()

            '  Excel動作再開
            GP_SuspendExcelProc(objExcel, objWBK, True, False)
            ' 終了メッセージ
            If tblSheet.Length > intMaxRowCount Then
                ' Reports the real entry count and sets code 2. The count is tblSheet.Length,
                ' which excludes subtotal and grand total rows.
                MessageBox2.DialogShow(Me, _
                                "実際の件数は、" & tblSheet.Length.ToString() & _
                                "件です。" & vbCrLf & "※Excelの収容限度を超え" & _
                                "ました。", _
                                g_cnsProgTitle, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation, _
                                MessageBoxDefaultButton.Button1)
                ' 収容限度超過で終了(2)
                g_intReturnValue = 2

            Else
                ' 処理正常終了
                g_intReturnValue = 1
            End If
        End If

    End Sub

    ''' <summary>
    ''' Depth-first walk: a folder's subfolders are searched before its own files, so files in
    ''' deeper folders come first in tblFilename. Any exception shows a message and returns False,
    ''' and each recursion level passes that straight up, so the whole search stops.
    ''' </summary>
    Private Function FP_FolderProc(ByVal strPathname As String, _
                            ByRef tblFilename() As String) As Boolean

        Try
            Dim strFolder As String
            For Each strFolder In System.IO.Directory.GetDirectories(strPathname)
                If Not FP_FolderProc(strFolder, tblFilename) Then Return False
            Next
            ' Counted after the subfolders, once for each folder reached without an exception.
            g_cntPath += 1

            ' 対象ファイルの形式は、配列にする
            For Each strFilename As String In System.IO.Directory.GetFiles(strPathname)
                ' 拡張子チェック
                Dim objFileInfo As New System.IO.FileInfo(strFilename)
                ' Upper-casing makes the match case-insensitive, so Book1.XlsM matches .XLSM. Any
                ' extension not listed leaves blnEnable False.
                Dim strExtension As String = objFileInfo.Extension.ToUpper()
                Dim blnEnable As Boolean = False
                Select Case strExtension
                    Case ".XLS"
                        blnEnable = g_blnExtXls
                    Case ".XLA"
                        blnEnable = g_blnExtXla
                    Case ".XLSM"
                        blnEnable = g_blnExtXlsm
                    Case ".XLAM"
                        blnEnable = g_blnExtXlam
                    Case ".XLSB"
                        blnEnable = g_blnExtXlsb
                End Select
                If blnEnable Then
                    ' Grows the array by one slot per accepted file; ReDim Preserve copies the
                    ' existing elements into the new array.
                    Dim intCntFile As Integer = tblFilename.Length
                    ReDim Preserve tblFilename(intCntFile)
                    tblFilename(intCntFile) = strFilename
                End If
            Next
        Catch ex As Exception
            MessageBox2.DialogShow(Me, _
                                        "フォルダの探索に失敗しました。(" & _
                                        ex.Message & ")", _
                                        g_cnsProgTitle, _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error, _
                                        MessageBoxDefaultButton.Button1)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Opens one workbook, gathers one entry per VBA component into a local tblWork, sorts those
    ''' entries and appends them to tblSheet. It returns False only for code 99, when Excel itself
    ''' cannot be used. A workbook that fails to open becomes a single remark entry, and the run
    ''' continues.
    ''' </summary>
    Private Function FP_FileProc(ByRef objExcel As Object, ByVal strFilename As String, _
                                ByRef tblSheet() As g_typSheet) As Boolean
        g_cntFile += 1
        GP_SetProgressBarValue(PRB_SYORITYU, g_cntFile)
        ' The path is shortened to the g_intStatusLength characters measured in Form_Load.
        STS_GUIDE.Text = FP_GetDispPathName(strFilename, g_intStatusLength)
        Me.Refresh()
        Application.DoEvents()

        Dim objFileInfo = New System.IO.FileInfo(strFilename)
        Dim objWbk As Object = Nothing
        Dim strMSG As String = String.Empty
        Dim intRet As Integer
        '  エクセルファイルを開く
        intRet = FP_OpenWorkbook(objExcel, objWbk, strFilename, strMSG)
        Select Case intRet
            ' The ※ prefix is what the column J conditional format tests to emphasise remarks.
            Case 9                                       ' 無視して継続
                GP_AddSheetMember(objFileInfo, Nothing, _
                                   0, 0, 0, "※" & strMSG, tblSheet)
                Return True
            Case 99                                      ' 処理続行不能終了
                Return False
        End Select

        ' This file's entries are kept apart from tblSheet so they can be sorted first. Declaring
        ' tblWork(-1) creates an empty array with upper bound -1, so the loops below do nothing
        ' for a project with no components.
        Dim tblWork(-1) As g_typSheet

        Dim objVBProject As VBIDE.VBProject = Nothing
        Dim objVbCompo As VBIDE.VBComponent = Nothing
        ' Any exception while reading the project or its components becomes a remark entry. That
        ' entry goes straight into tblSheet, ahead of the components already gathered in tblWork.
        Try
            objVBProject = objWbk.VBProject
            For Each objVbCompo In objVBProject.VBComponents
                ' 各コンポーネントの処理
                GP_ComponentProc(objFileInfo, objVbCompo, tblWork)
                GP_ReleaseComObject(objVbCompo)
            Next
            ' 開放処理
            GP_ReleaseComObject(objVbCompo)
            GP_ReleaseComObject(objVBProject)

        Catch ex As Exception
            GP_AddSheetMember(objFileInfo, Nothing, _
                                0, 0, 0, "※" & ex.Message, tblSheet)

        Finally
            '  Excelブック開放
            objWbk.Saved = True
            ' On both success and failure the workbook is marked saved and closed without saving,
            ' so Excel raises no save prompt.
            objWbk.Close(False)
            GP_ReleaseComObject(objWbk)

        End Try
        Dim intR As Integer = 0
        Dim tblSort(-1) As String

        ' ソート用文字列構成
        Do While intR <= tblWork.GetUpperBound(0)
            With tblWork(intR)
                ' The sort key is the component type padded to four digits, followed by the name,
                ' so entries group by type and then by name. A standard module (type 1) Main gives
                ' 0001Main, which sorts before a document (type 100) Sheet1 with key 0100Sheet1.
                ' Without padding, "100" would sort before "2".
                Dim strWk As String = .TypeID.ToString("0000") & .ModuleName
                ReDim Preserve tblSort(intR)
                tblSort(intR) = strWk
            End With
            intR += 1
        Loop
        ' ソート
        Array.Sort(tblSort, tblWork)
        ' テーブルにソート
        Dim intItem As Integer = tblSheet.GetUpperBound(0)
        intR = 0
        Do While intR <= tblWork.GetUpperBound(0)
            intItem += 1
            ReDim Preserve tblSheet(intItem)
            tblSheet(intItem) = tblWork(intR)
            intR += 1
        Loop

        Return True
    End Function

    ''' <summary>
    ''' Counts the lines of one component's code module and records them as one entry. Each line is
    ''' trimmed and upper-cased, then classed as blank, comment (through FP_IsComment), an Option
    ''' Explicit line counted only in the total, or a code line.
    ''' </summary>
    Private Sub GP_ComponentProc(ByVal objFileInfo As System.IO.FileInfo, _
                                        ByVal objVbCompo As VBIDE.VBComponent, _
                                        ByRef tblSheet() As g_typSheet)
        Dim objCodeModule As VBIDE.CodeModule
        Dim intCntAllRow As Integer
        Dim intCntBlankRow As Integer
        Dim intCntCommentRow As Integer
        Dim intR As Integer
        g_cntModule += 1
        ' モジュールを得る
        objCodeModule = objVbCompo.CodeModule
        ' 行数を得る
        intCntAllRow = objCodeModule.CountOfLines
        intCntBlankRow = 0
        intCntCommentRow = 0
        Dim intCntValidLine As Integer = 0
        Dim strRec As String, strRecU As String
        ' Example: Option Explicit, an empty line, 'note, Sub A() and End Sub give total 5, blank
        ' 1, comment 1 and two code lines.
        For intR = 1 To intCntAllRow
            ' Lines is 1-based; the call with a count of 1 returns exactly one line.
            strRec = objCodeModule.Lines(intR, 1).Trim()
            Dim intLen As Integer = strRec.Length
            strRecU = strRec.ToUpper
            If intLen = 0 Then
                intCntBlankRow += 1
            ElseIf FP_IsComment(strRecU) Then
                intCntCommentRow += 1
            ElseIf strRecU = "OPTION EXPLICIT" Then
                ' Option Explicit行などは除外
            Else
                intCntValidLine += 1
            End If
        Next
        ' A module with no code lines reports every count as 0. For example, a sheet module
        ' holding only Option Explicit and a blank line shows 0 instead of 2, and its rate also
        ' comes out as 0.
        If intCntValidLine = 0 Then
            intCntAllRow = 0
            intCntBlankRow = 0
            intCntCommentRow = 0
        End If
        GP_AddSheetMember(objFileInfo, objVbCompo, _
                          intCntAllRow, intCntBlankRow, intCntCommentRow, _
                          String.Empty, tblSheet)

        ' 作業関連の開放．．．．
        objCodeModule = Nothing
    End Sub

    ''' <summary>
    ''' Turns the workbook from FP_GetWorkbook into the single output sheet. It deletes every
    ''' worksheet but the first, hands that sheet back in objSH0, and formats it through the
    ''' two-argument overload.
    ''' </summary>
    Private Sub GP_SetUpSheet(ByRef objExcel As Object, _
                                ByRef objWBK As Object, _
                                ByRef objSH0 As Object)
        STS_GUIDE.Text = "結果出力シートを作成しています．．．．"
        Me.Refresh()
        Application.DoEvents()

        '' 【.元に戻らない対策】 ウィンドウ倍率設定
        objExcel.ActiveWindow.Zoom = 100

        '  エラー処理と結果出力用のシート以外は削除
        Dim intR As Integer
        ' Deleting from the last index downwards keeps the remaining indexes valid, and a workbook
        ' with one sheet skips the loop. DisplayAlerts is off so Excel asks no confirmation for
        ' each deletion.
        intR = objWBK.Worksheets.Count()
        objExcel.DisplayAlerts = False
        Do Until intR < 2
            objWBK.Worksheets(intR).Delete()
            intR -= 1
        Loop
        objSH0 = objWBK.Worksheets(1)

        ' セル参照のスタイルを【R1C1形式】へ切り替える
        Dim intSaveCellStyle As Integer = objExcel.ReferenceStyle
        ' Excel reads FormatConditions formulas in the current reference style. The formulas in
        ' GP_SetFormatConditions are written in R1C1 notation, so R1C1 must be active while they
        ' are added. The saved style is put back afterwards if it differs.
        objExcel.ReferenceStyle = xlR1C1

        '  シート設定
        GP_SetUpSheet(objExcel, objSH0)

        'Excel 2007 以降の条件付き書式の範囲が共通化した件への対応

        If objExcel.ReferenceStyle <> intSaveCellStyle Then
            ' セル参照のスタイルを戻す（上記の不具合への対応）
            objExcel.ReferenceStyle = intSaveCellStyle
        End If
        ' The output sheet is activated and alerts come back on before control returns to
        ' GP_BatchMainProc.
        objSH0.Activate()
        objExcel.DisplayAlerts = True

    End Sub

    ''' <summary>
    ''' Formats the output sheet: fonts, column widths and number formats for A to J, the header
    ''' row, AutoFilter, conditional formats, frozen header, sheet name and page setup. It also
    ''' stores the sheet's row count in g_intExcelRowCount for the final limit check in
    ''' GP_BatchMainProc.
    ''' </summary>
    Private Sub GP_SetUpSheet(ByRef objExcel As Object, _
                              ByRef objSH0 As Object)
        '  シートのセットアップ
        With objSH0
            .Activate()
            ' Replaces the initial 1048576 with the row count of the sheet actually in use.
            g_intExcelRowCount = .Rows.Count
            With .Cells.Font
                .Name = g_cnsStdFontName
                .FontStyle = "標準"
                .Size = 9
            End With
            ' Columns A to J correspond to tblWork column indexes 0 to 9 in GP_BatchMainProc. The
            ' text columns use the @ format so that names are kept as text and not converted to
            ' numbers or dates.
            With .Columns("$A")
                .ColumnWidth = 20
                .NumberFormatLocal = "@"
                .HorizontalAlignment = xlLeft
                .VerticalAlignment = xlCenter
            End With
            With .Columns("$B")
                .ColumnWidth = 45
                .NumberFormatLocal = "@"
                .HorizontalAlignment = xlLeft
                .VerticalAlignment = xlCenter
            End With
            With .Columns("$C")
                .ColumnWidth = 3
                .NumberFormatLocal = "0"
                .HorizontalAlignment = xlRight
                .VerticalAlignment = xlCenter
            End With
            With .Columns("$D")
                .ColumnWidth = 18
                .NumberFormatLocal = "@"
                .HorizontalAlignment = xlLeft
                .VerticalAlignment = xlCenter
            End With
            With .Columns("$E")
                .ColumnWidth = 10
                .NumberFormatLocal = "@"
                .HorizontalAlignment = xlLeft
                .VerticalAlignment = xlCenter
            End With
            With .Columns("$F")
                .ColumnWidth = 6
                .NumberFormatLocal = "#,##0;[赤]-#,##0"
                .HorizontalAlignment = xlRight
                .VerticalAlignment = xlCenter
            End With
            With .Columns("$G")
                .ColumnWidth = 6
                .NumberFormatLocal = "#,##0;[赤]-#,##0"
                .HorizontalAlignment = xlRight
                .VerticalAlignment = xlCenter
            End With
            With .Columns("$H")
                .ColumnWidth = 6
                .NumberFormatLocal = "#,##0;[赤]-#,##0"
                .HorizontalAlignment = xlRight
                .VerticalAlignment = xlCenter
            End With
            With .Columns("$I")
                .ColumnWidth = 6
                .NumberFormatLocal = "#,##0.00%;[赤]-#,##0.00%"
                .HorizontalAlignment = xlRight
                .VerticalAlignment = xlCenter
            End With
            With .Columns("$J")
                .ColumnWidth = 30
                .NumberFormatLocal = "@"
                .HorizontalAlignment = xlLeft
                .VerticalAlignment = xlCenter
                With .Font
                    .Name = g_cnsStdFontNameP
                    .Size = 9
                End With
            End With

            '  セル操作
            .Range("$A$1").Value = "サブフォルダ名"
            .Range("$B$1").Value = "ファイル名"
            .Range("$C$1").Value = "№"
            .Range("$D$1").Value = "モジュール名"
            .Range("$E$1").Value = "タイプ"
            .Range("$F$1").Value = "全行数"
            .Range("$G$1").Value = "空行"
            .Range("$H$1").Value = "コメント"
            .Range("$I$1").Value = "(率)"
            .Range("$J$1").Value = "備考"
            With .Range("$A$1:$J$1")
                .NumberFormatLocal = "@"
                .HorizontalAlignment = xlCenter
                .VerticalAlignment = xlCenter
                With .Font
                    .Name = g_cnsStdFontNameP
                    .FontStyle = "標準"
                    .Size = 9
                    .ColorIndex = 2
                End With
                With .Borders(xlEdgeBottom)         '  下罫線
                    .LineStyle = xlContinuous
                    .Weight = xlThin
                    .ColorIndex = xlAutomatic
                End With
                With .Borders(xlInsideVertical)     '  垂直罫線
                    .LineStyle = xlContinuous
                    .Weight = xlHairline
                    .ColorIndex = xlAutomatic
                End With
                With .Interior
                    .ColorIndex = 23
                    .Pattern = xlSolid
                    .PatternColorIndex = xlAutomatic
                End With
                ' AutoFilter on the header row lets the user filter the finished list.
                .AutoFilter()

            End With
            ' 条件付き書式
            'Excel 2007 以降の条件付き書式の範囲が共通化した件への対応

            '  条件付き書式の設定
            If g_intExcelVersion > 11 Then
                ' Only versions above 11 get these rules, since the ThemeColor and TintAndShade
                ' settings used there belong to the newer Excel object model.
                GP_SetFormatConditions(objSH0)
            End If
            ' Selecting A2 before FreezePanes keeps the header row fixed while scrolling.
            ' DisplayZeros off leaves zero counts blank, such as those of empty modules and failed
            ' files.
            .Range("A2").Select()
            With objExcel.ActiveWindow
                .FreezePanes = True
                .DisplayZeros = False
            End With
            ' シート名を変更
            .Name = "モジュール状況一覧"

            '  PageSetup
            GP_SetPageSetup(objExcel, objSH0)

        End With
    End Sub

    ''' <summary>
    ''' Adds formula-based formats that visually group the list. Each new rule is the last in the
    ''' FormatConditions collection, which is why it is reached through the .Count index. Existing
    ''' rules are deleted first so that only these apply.
    ''' </summary>
    Private Sub GP_SetFormatConditions(ByVal objSH0 As Object)
        ' 条件付き書式
        With objSH0
            .Cells.FormatConditions.Delete()
            ' Column A gets a thin top border wherever the subfolder differs from the row above.
            ' Where it is the same, the text takes theme colour 1 with a hairline border, so a
            ' repeated subfolder is shown only once. ROW()>2 skips the header and the first data
            ' row, which has no data row above it.
            With .Columns("$A")
                '  ファイル名が変わったときのみ上が罫線
                .FormatConditions.Add(Type:=xlExpression, Formula1:="=AND(ROW()>2,RC1<>R[-1]C1)")
                With .FormatConditions(.FormatConditions.Count)
                    With .Borders(xlTop)
                        .LineStyle = xlContinuous
                        .TintAndShade = 0
                        .Weight = xlThin
                    End With
                    .StopIfTrue = False
                End With
                .FormatConditions.Add(Type:=xlExpression, Formula1:="=AND(ROW()>2,RC1=R[-1]C1)")
                With .FormatConditions(.FormatConditions.Count)
                    With .Font
                        ' ファイル名が変わったときのみ文字を消す
                        .ThemeColor = 1S                    ' xlThemeColorDark1
                        .TintAndShade = 0
                    End With
                    With .Borders(xlTop)
                        .LineStyle = xlContinuous
                        .ThemeColor = 1
                        .TintAndShade = 0
                        .Weight = xlHairline
                    End With
                    .StopIfTrue = False
                End With
            End With
        End With

        With objSH0
            '  サブフォルダ名またはファイル名が変わったときのみ上が罫線
            With .Columns("$B:$J")
                ' Columns B to J get a thin top border where either the subfolder or the filename
                ' changes, marking the start of each file group.
                .FormatConditions.Add(Type:=xlExpression, _
                            Formula1:="=AND(ROW()>2,OR(RC1<>R[-1]C1,RC2<>R[-1]C2))")
                With .FormatConditions(.FormatConditions.Count)
                    With .Borders(xlTop)
                        .LineStyle = xlContinuous
                        .TintAndShade = 0
                        .Weight = xlThin
                    End With
                    .StopIfTrue = False
                End With
            End With

            'Excel 2007 以降の条件付き書式の範囲が共通化した件への対応

            With .Columns("$B")
                ' Column B hides the filename when both the subfolder and the filename repeat the
                ' row above. The RC2<>"" test keeps the rule off empty cells, such as the grand
                ' total row.
                .FormatConditions.Add(Type:=xlExpression, _
                            Formula1:="=AND(ROW()>2,RC2<>"""",RC1=R[-1]C1,RC2=R[-1]C2)")
                With .FormatConditions(.FormatConditions.Count)
                    ' ファイル名が変わったときのみ文字を消す
                    ' ２行目名称が空白の時
                    With .Font
                        .ThemeColor = 1S                    ' xlThemeColorDark1
                        .TintAndShade = 0
                    End With
                    With .Borders(xlTop)
                        .LineStyle = xlContinuous
                        .ThemeColor = 1
                        .TintAndShade = 0
                        .Weight = xlHairline
                    End With
                    .StopIfTrue = False
                End With
            End With

        End With

        With objSH0
            '  合計行へ色替え
            With .Columns("$C:$I")
                ' Total rows are found by the column D labels, so these strings must match those
                ' written in GP_BatchMainProc.
                .FormatConditions.Add(Type:=xlExpression, _
                            Formula1:="=AND(ROW()>1,OR(RC4=""※合計"",RC4=""※総合計""))")
                ' The rule spans columns C to I, so subtotal and grand total rows are filled from
                ' the module number through the rate, with hairline borders on the left, right and
                ' top.
                With .FormatConditions(.FormatConditions.Count)
                    With .Borders(xlLeft)
                        .LineStyle = xlContinuous
                        .ThemeColor = 1
                        .TintAndShade = -0.499984740745262
                        .Weight = xlHairline
                    End With
                    With .Borders(xlRight)
                        .LineStyle = xlContinuous
                        .ThemeColor = 1
                        .TintAndShade = -0.499984740745262
                        .Weight = xlHairline
                    End With
                    With .Borders(xlTop)
                        .LineStyle = xlContinuous
                        .ThemeColor = 1
                        .TintAndShade = -0.499984740745262
                        .Weight = xlHairline
                    End With
                    With .Interior
                        .PatternColorIndex = xlAutomatic
                        .Color = 16777164
                        .TintAndShade = 0
                    End With
                    .StopIfTrue = False
                End With
            End With
            ' Column J is emphasised when its text starts with ※, the prefix FP_FileProc gives to
            ' open and read failures. Sheet names written by GP_AddSheetMember have no prefix and
            ' stay plain.
            With .Columns("$J")
                .FormatConditions.Add(Type:=xlExpression, _
                            Formula1:="=AND(ROW()>1,LEFT(RC,1)=""※"")")
                With .FormatConditions(.FormatConditions.Count)
                    With .Font
                        .Bold = True
                        .Italic = False
                        .Color = -16776961
                        .TintAndShade = 0
                    End With
                    .StopIfTrue = False
                End With
            End With
        End With
    End Sub

    ''' <summary>
    ''' Prints landscape on A4 with row 1 repeated, one page wide and as many pages tall as needed.
    ''' Zoom must be False for the FitToPages settings to apply, and FitToPagesTall False leaves the
    ''' height unlimited. Exceptions are swallowed, so a page setup failure does not stop the run.
    ''' </summary>
    Private Sub GP_SetPageSetup(ByVal objExcel As Object, ByVal objSH0 As Object)
        '  PageSetup
        With objSH0
            Try
                With .PageSetup
                    .PrintTitleRows = "$1:$1"        ' 行番号指定
                    .PrintTitleColumns = ""          ' 列番号指定
                    .PrintArea = "$A:$J"         ' 行列範囲
                    .CenterHeader = "&""ＭＳ Ｐゴシック""&B&11 モジュール状況一覧"
                    ' &P and &N print the current page number and the total page count.
                    .CenterFooter = "&""ＭＳ ゴシック""&9 - &P / &N -"
                    .RightFooter = ""
                    .LeftMargin = objExcel.InchesToPoints(0.2)      ' まず指定（1）
                    .RightMargin = objExcel.InchesToPoints(0.2)     ' ２番目指定（2）
                    .TopMargin = objExcel.InchesToPoints(0.66)      ' ３番目指定（3）
                    .BottomMargin = objExcel.InchesToPoints(0.36)   ' 最後指定(4)
                    .HeaderMargin = objExcel.InchesToPoints(0.48)
                    .FooterMargin = objExcel.InchesToPoints(0.22)
                    .PrintHeadings = False                          ' 行列見出し

                    .PrintGridlines = True                          ' 格子線
                    .CenterHorizontally = True
                    .CenterVertically = False
                    .Orientation = xlLandscape                      ' 印刷の向き
                    .Draft = False                                  ' 印刷品質
                    .PaperSize = xlPaperA4                          ' 用紙サイズ
                    .FirstPageNumber = xlAutomatic                  ' 開始ページ番号

                    .Zoom = False                                   ' ズーム
                    .FitToPagesWide = 1                     ' 次のページ数に合わせて印刷 横
                    .FitToPagesTall = False                  ' 次のページ数に合わせて印刷 縦

                End With
            Catch ex As Exception
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Appends one entry to tblSheet. When objVbCompo is Nothing, as for a failed file, only the
    ''' location and the remark are set, and TypeID stays 0.
    ''' </summary>
    Private Sub GP_AddSheetMember(ByVal objFileInfo As System.IO.FileInfo, _
                                    ByVal objVbCompo As VBIDE.VBComponent, _
                                    ByVal intCntAllRow As Integer, _
                                    ByVal intCntBlankRow As Integer, _
                                    ByVal intCntCommentRow As Integer, _
                                    ByVal strErrorMSG As String, _
                                    ByRef tblSheet() As g_typSheet)

        ' 配列の情報をセット
        Dim intItem As Integer = tblSheet.Length
        Dim strCompoName As String = String.Empty
        Dim intComponentType As Integer = 0
        Dim strTypeName As String = String.Empty
        If objVbCompo IsNot Nothing Then
            strCompoName = objVbCompo.Name
            intComponentType = CInt(objVbCompo.Type)
            strTypeName = FP_GetTypeName(intComponentType)
            ' For document components other than ThisWorkbook, the value of the component property
            ' called Name replaces strErrorMSG and appears in the remarks column. Being non-empty,
            ' it also increments g_cntError.
            If intComponentType = VBIDE.vbext_ComponentType.vbext_ct_Document AndAlso strCompoName <> "ThisWorkbook" Then
                Dim objProp As VBIDE.Property
                For Each objProp In objVbCompo.Properties
                    If objProp.Name = "Name" Then
                        strErrorMSG = objProp.Value.ToString()
                        Exit For
                    End If
                Next
            End If
        End If

        ' Growing to index Length adds exactly one slot at the end; with 3 entries the new one
        ' goes to index 3.
        ReDim Preserve tblSheet(intItem)
        With tblSheet(intItem)
            '  経路
            ' ドライブ直下など末尾が区切り文字のルートは、区切り文字を除いて比べる
            Dim strRootPath As String = g_strRootPathname.TrimEnd(System.IO.Path.DirectorySeparatorChar)
            ' Example: root C:\Data\ trims to C:\Data, and a file in C:\Data\A\B gets SubFolder
            ' A\B, the + 1 skipping the separator. A file directly in the root leaves SubFolder
            ' Nothing, which joins as empty text in the grouping key and is written as an empty
            ' cell.
            If objFileInfo.DirectoryName.TrimEnd(System.IO.Path.DirectorySeparatorChar) <> strRootPath Then
                .SubFolder = _
                    objFileInfo.DirectoryName.Substring(strRootPath.Length + 1)
            End If
            '  ファイル名
            .Filename = objFileInfo.Name
            '  モジュール名
            .ModuleName = strCompoName
            .TypeID = intComponentType
            .TypeName = strTypeName
            '  行数
            .CntAllRow = intCntAllRow
            .CntBlankRow = intCntBlankRow
            .CntCommentRow = intCntCommentRow
            .ErrorMSG = strErrorMSG
            If strErrorMSG.Length <> 0 Then g_cntError += 1
        End With
    End Sub

    ''---------------------------------------------------------------------------
    ''  機能      : Excelブックオープン関数
    ''  関数名    : FP_OpenWorkbook
    ''  機能説明  : Excelのブックオープンを行う。戻り値で以下を返す。
    ''
    '            : 中断が選択された場合
    ''
    ''  返り値    : FP_OpenWorkbook = 0     → 中断
    ''            : FP_OpenWorkbook = 1     → 成功
    ''            : FP_OpenWorkbook = 9     → 失敗(無視して継続)
    ''            : FP_OpenWorkbook = 99    → 失敗(処理続行不能)
    ''  備考      :
    ''---------------------------------------------------------------------------
    Private Function FP_OpenWorkbook(ByVal objExcel As Object, ByRef objWbk As Object, _
                                    ByVal strFilename As String, ByRef strMSG As String) As Integer
        ' Works in two stages. If the Workbooks collection cannot be reached, the user is told at
        ' once and 99 is returned. If only the file itself fails to open, 9 is returned with the
        ' message in strMSG for the caller to record.
        Dim intRet As Integer = 0
        Dim objWbks As Object = Nothing
        Try
            objWbks = objExcel.Workbooks
        Catch ex As Exception
            strMSG = "Excelワークブックが開けませんでした。" & vbCrLf & _
                    ex.Message & vbCrLf & vbCrLf & _
                    "※セル内編集中、マクロ実行中の場合は状態解除後に再実行して下さい。"
            MessageBox2.DialogShow(Me, _
                                        strMSG, _
                                        g_cnsProgTitle, _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error, _
                                        MessageBoxDefaultButton.Button1)
            ' 中断(99)
            intRet = 99
            Return intRet
        End Try

        Try                                             ' 名前をつけて開く
            ' In Workbooks.Open the second argument is UpdateLinks, and 0 leaves external links
            ' un-updated; the third argument, True, opens the file read-only.
            objWbk = objWbks.Open(strFilename, 0, True)
            intRet = 1                                   ' 成功
        Catch ex As Exception
            strMSG = ex.Message
            intRet = 9
        Finally
            ' The collection reference is released whether or not the open succeeded.
            GP_ReleaseComObject(objWbks)
        End Try
        Return intRet

    End Function

    ''' <summary>
    ''' Maps the VBIDE component type to the label shown in column E. Any other value is shown as
    ''' ???? followed by the number in brackets.
    ''' </summary>
    Private Function FP_GetTypeName(ByVal intType As Integer) As String
        Select Case intType
            Case VBIDE.vbext_ComponentType.vbext_ct_StdModule
                Return "Module"                     ' 標準モジュール
            Case VBIDE.vbext_ComponentType.vbext_ct_ClassModule
                Return "Class"                      ' クラスモジュール
            Case VBIDE.vbext_ComponentType.vbext_ct_MSForm
                Return "UserForm"                   ' ユーザーフォーム
            Case VBIDE.vbext_ComponentType.vbext_ct_ActiveXDesigner
                Return "ActiveX"                    ' ActiveXデザイナー
            Case VBIDE.vbext_ComponentType.vbext_ct_Document
                Return "Document"                   ' Excelオブジェクト
            Case Else
                Return "????(" & intType.ToString() & ")"
        End Select
    End Function

    ''---------------------------------------------------------------------------
    ''  機能      : コメント行判定関数（汎用サブルーチン）
    ''                コメントの場合 trueを指し示す
    ''
    ''  関数名    : FP_IsComment
    ''  機能説明  : 可視かつ有効行か否かを判断する
    ''  返り値    : FP_IsComment = true     → コメント行
    ''            : FP_IsComment = false    → 有効行
    ''  備考      :
    ''---------------------------------------------------------------------------
    Private Function FP_IsComment(ByVal strRecU As String) As Boolean
        ' GP_ComponentProc has already trimmed and upper-cased the line, so Rem and rem match as
        ' well. REM counts as a comment only on its own or followed by a space, so a line such as
        ' REMAINDER = 1 counts as code.
        Return strRecU.Length = 0 OrElse strRecU.StartsWith("'") OrElse _
                strRecU = "REM" OrElse strRecU.StartsWith("REM ")
    End Function


End Class
