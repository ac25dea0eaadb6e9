' Wraps late-bound Excel automation: it checks that Excel is registered, attaches to or starts an
' Excel instance, opens or creates a workbook, and looks up worksheets by name or index. It also
' writes document properties, switches calculation and screen updating off and on, and converts
' cell values to and from .NET types. Every Excel object is held as Object, so calls bind at run
' time and the numeric constants below stand in for the object model's enumerations. Failures
' write their text into the shared g_strFatalErrMSG and may show it in a dialog. FP_GetWorkbook
' should be paired with GP_SuspendExcelProc, which closes the workbook, quits or restores Excel,
' releases both references and clears g_swExcelDuringProc.
Option Strict Off
Option Explicit On
Imports System.IO

Module modAboutExcel1
	Friend Const g_cnsExcelApplication As String = "Excel.Application"
	''' <summary>
	''' Late-bound calls in this program pass these numbers where the object model expects
	''' enumeration members, so each value must equal the Excel constant of the same name.
	''' </summary>
	Friend Const xlCalculationAutomatic As Short = -4105
	Friend Const xlCalculationManual As Short = -4135
	Friend Const xlSheetVisible As Short = -1
	Friend Const xlSheetHidden As Short = 0
	Friend Const xlSheetVeryHidden As Short = 2
	Friend Const xlPasteValues As Short = -4163
	Friend Const xlHAlignCenter As Short = -4108
	Friend Const xlSolid As Short = 1
	Friend Const xlInsideVertical As Short = 11
	Friend Const xlInsideHorizontal As Short = 12
	Friend Const xlContinuous As Short = 1
	Friend Const xlHairline As Short = 1
	Friend Const xlThin As Short = 2
	Friend Const xlMedium As Short = -4138
	Friend Const xlThick As Short = 4
	Friend Const xlDouble As Short = -4119
	Friend Const xlEdgeLeft As Short = 7
	Friend Const xlEdgeRight As Short = 10
	Friend Const xlEdgeTop As Short = 8
	Friend Const xlEdgeBottom As Short = 9
	Friend Const xlCenter As Short = -4108
	Friend Const xlRight As Short = -4152
	Friend Const xlLeft As Short = -4131
	Friend Const xlTop As Short = -4160
	Friend Const xlBottom As Short = -4107
	Friend Const xlCellTypeLastCell As Short = 11
	Friend Const xlCellTypeFormulas As Short = -4123
	Friend Const xlCellTypeVisible As Short = 12
	Friend Const xlUp As Short = -4162
	Friend Const xlDown As Short = -4121
	Friend Const xlToLeft As Short = -4159
	Friend Const xlToRight As Short = -4161
	Friend Const xlMaximized As Short = -4137
	Friend Const xlMinimized As Short = -4140
	Friend Const xlNormal As Short = -4143
	Friend Const xlAscending As Short = 1
	Friend Const xlDescending As Short = 2
	Friend Const xlYes As Short = 1
	Friend Const xlNo As Short = 2
	Friend Const xlTopToBottom As Short = 1
	Friend Const xlCodePage As Short = 2
	Friend Const xlSortTextAsNumbers As Short = 1
	Friend Const xlAutomatic As Short = -4105
	Friend Const xlPortrait As Short = 1
	Friend Const xlLandscape As Short = 2
	Friend Const xlExpression As Short = 2
	Friend Const xlA1 As Short = 1
	Friend Const xlR1C1 As Short = -4150
	Friend Const xlPaperA4 As Short = 9
	Friend Const xlExcel8 As Short = 56
	Friend Const xlTemplate8 As Short = 17
	Friend Const xlOpenXMLWorkbook As Short = 51
	Friend Const xlOpenXMLWorkbookMacroEnabled As Short = 52
	Friend Const xlOpenXMLTemplate As Short = 54
	Friend Const xlOpenXMLTemplateMacroEnabled As Short = 53
	Friend Const xlAddIn8 As Short = 18
	Friend Const xlOpenXMLAddIn As Short = 55

	Friend Const xlExcel12 As Short = 50
	Friend g_swPrintCancel As Boolean = False 'Excel出力中止スイッチ
	''' <summary>
	''' GP_SuspendExcelProc always resets this to False as its last step, whichever branch it takes.
	''' </summary>
	Friend g_swExcelDuringProc As Boolean = False 'Excel利用処理中スイッチ
	Friend ReadOnly g_tblExcelButtonText() As String = {"新規にExcelを起動して出力", "開いているExcelに出力", "キャンセル"}
	Friend ReadOnly g_cnsExcelMessageGuide As String = "新規にExcelを起動して出力するか、開いている(実行中)Excelに出力するかの指定です。" & vbCrLf & _
						"｢開いているExcelに出力｣を選択してもExcelが起動していない場合は新規に起動して出力されます。" & vbCrLf & _
						"※特に指定がない場合は｢新規にExcelを起動して出力｣を選択して下さい。" & vbCrLf & _
						"※出力処理中はExcelを操作しないで下さい。"

	'    ************************************************************************************************
	'    機能      : Excelのインストール確認を行う
	'    返り値    :TRUE-Excelがインストールされている/インストールされていない-False
	'    機能説明  :
	'    備考      :
	'    ************************************************************************************************
	Friend Function FP_CheckExcelInstalled(ByRef OwnerWindow As System.Windows.Forms.Form, Optional ByVal blnDispFatalError As Boolean = True) As Boolean
		' The shared message is cleared first so that a True result always leaves it empty for the
		' caller.
		g_strFatalErrMSG = String.Empty

		Try
			' GetTypeFromProgID returns Nothing rather than throwing when the ProgID is not
			' registered, so this branch is the normal "not installed" path.
			If Type.GetTypeFromProgID(g_cnsExcelApplication) Is Nothing Then
				g_strFatalErrMSG = "Excelがインストールされていません。"
				If blnDispFatalError Then
					MessageBox2.DialogShow(OwnerWindow, g_strFatalErrMSG, OwnerWindow.Text, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
				End If
				Return False
			Else
				Return True
			End If
		Catch excp As Exception
			g_strFatalErrMSG = "Excel.Applicationの探索に失敗しました。"
			g_strFatalErrMSG &= vbCrLf & excp.Message
			If blnDispFatalError Then
				MessageBox2.DialogShow(OwnerWindow, g_strFatalErrMSG, OwnerWindow.Text, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
			End If
			Return False
		End Try
	End Function
	'    ************************************************************************************************
	'    機能      : Excelのワークブックを開く
	'    返り値    : TRUE-正常/FALSE-有りえない異常
	'    機能説明  : Excelが実行中である場合は、実行中のExcelにワークブックを開く
	'              : 既にブックが開かれている場合は、特に処理は行わない
	'    備考      :
	'    ************************************************************************************************
	Friend Function FP_GetWorkbook(ByRef OwnerWindow As System.Windows.Forms.Form, ByVal strExcelFileName As String, _
									ByRef objExcel As Object, Optional ByRef objWBK As Object = Nothing, _
									Optional intUpdateLinks As Short = 0, Optional ByVal blnReadOnly As Boolean = True, _
									Optional ByVal blnNewInstance As Boolean = False, Optional ByVal blnDispFatalError As Boolean = True, _
									Optional ByVal blnEnableEvents As Boolean = True) As Boolean
		' Records whether this call started Excel itself; the failure paths call Quit only in that
		' case, so an instance the user already had open is never closed.
		Dim blnExcelNewOpen As Boolean = False
		Dim objBooks As Object = Nothing
		Dim objBook As Object
		' Sets the default result, so the paths that leave by Exit Function, or fall out of the
		' Catch below, report False.
		FP_GetWorkbook = False
		g_strFatalErrMSG = String.Empty

		Dim objType As Type = Nothing
		Try
			'    Excel.Applicationが無くても全てのプロジェクトがコンパイルできてしまう
			'    そのため、ここで探索(CreateObjectは使用不能、アンマネージ起動の無い実行環境を除く)
			Try
				objType = Type.GetTypeFromProgID(g_cnsExcelApplication)
			Catch excp As NotImplementedException
				'    アンマネージ起動の無い実行環境(Mono)では、CreateObjectが生成したオブジェクトの型を使う
				objType = CreateObject(g_cnsExcelApplication).GetType()
			End Try
			If objType Is Nothing Then
				g_strFatalErrMSG = "Excelがインストールされていません。"
				If blnDispFatalError Then
					MessageBox2.DialogShow(OwnerWindow, g_strFatalErrMSG, OwnerWindow.Text, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
				End If
				Return False
			End If
		Catch excp As Exception
			g_strFatalErrMSG = "Excel.Applicationの探索に失敗しました。" & vbCrLf & excp.Message
			If blnDispFatalError Then
				MessageBox2.DialogShow(OwnerWindow, g_strFatalErrMSG, OwnerWindow.Text, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
			End If
			Return False
		End Try

		' Unless a new instance is forced, the code attaches to a running Excel through GetObject;
		' when none is running, GetObject throws and a new instance is created instead.
		If blnNewInstance = False Then
			Try
				objExcel = GetObject(, g_cnsExcelApplication)
			Catch ex As Exception
				'                実行中のExcelが無ければ、新しくExcel.Applicationオブジェクトを生成する
				objExcel = Activator.CreateInstance(objType)
				blnExcelNewOpen = True
			End Try
		Else
			objExcel = Activator.CreateInstance(objType)
			blnExcelNewOpen = True
		End If
		' The Type is no longer needed once an instance exists.
		objType = Nothing

		'    現在開かれている全てのブックを列挙
		Try
			' Reading Workbooks can fail while Excel is busy; on that path Excel is quit only if
			' this call started it, and objExcel is released, so the caller's variable comes back
			' as Nothing.
			objBooks = objExcel.Workbooks
		Catch excp As Exception
			g_strFatalErrMSG = "Excelワークブックが開けませんでした。" & vbCrLf & excp.Message & vbCrLf & vbCrLf & "※セル内編集中、マクロ実行中の場合は状態解除後に再実行して下さい。"
			If blnDispFatalError Then
				MessageBox2.DialogShow(OwnerWindow, g_strFatalErrMSG, g_cnsProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
			End If
			If blnExcelNewOpen Then objExcel.Quit()
			GP_ReleaseComObject(objExcel)
			Return False
		End Try

		'    ワークブック名指定がない場合
		If strExcelFileName Is Nothing OrElse strExcelFileName.Length = 0 Then
			'        実行中のExcelにワークブックがあればそれを対象にする
			If blnExcelNewOpen AndAlso objBooks.Count <> 0 Then
				objWBK = objBooks(1)
			Else
				objWBK = objBooks.Add()
			End If
			GP_ReleaseComObject(objBooks)
			Return True	'新規ブックを開く
		End If

		' InStrRev gives the 1-based position of the last dot, which is exactly the 0-based start
		' of the extension for Substring: "C:\a\b.xltx" gives 7 and "XLTX". With no dot it gives
		' 0, and the whole name is used.
		Dim intPOS As Integer = InStrRev(strExcelFileName, ".", -1, CompareMethod.Text)
		Dim strEXT As String = strExcelFileName.Substring(intPOS).ToUpper
		Dim strPath As String = CStr(Path.DirectorySeparatorChar)

		' Set before Open or Add, so any event handlers in the opened workbook run or stay silent
		' according to the caller's flag.
		objExcel.EnableEvents = blnEnableEvents '指定ブックを開く前に常にセット(開く際に作動しない)
		Try
			' A template is never opened directly; Workbooks.Add with its path creates a new,
			' unsaved book based on it, so the read-only and update-links arguments do not apply.
			If strEXT = "XLT" OrElse strEXT = "XLTM" OrElse strEXT = "XLTX" Then
				'            テンプレートブックは｢テンプレートブックを基にして新しいブックを開く｣
				objWBK = objBooks.Add(strExcelFileName)

			Else
				' Only an attached instance can already hold books. A book whose full path matches
				' is returned as is, without reopening or changing its read-only state.
				If blnExcelNewOpen = False Then
					For Each objBook In objBooks
						If objBook.FullName = strExcelFileName Then
							objWBK = objBook
							Return True
						End If
					Next

					' The same 1-based/0-based trick strips the folder: "C:\a\b.xls" has its last
					' separator at 5, so Substring(5) gives "b.xls".
					intPOS = InStrRev(strExcelFileName, strPath)
					Dim strBookName As String = strExcelFileName.Substring(intPOS)
					For Each objBook In objBooks
						' Excel cannot open two books with the same name, so a match on the name
						' alone ends with False and sets the message, but shows no dialog.
						If objBook.Name = strBookName Then
							g_strFatalErrMSG = "指定ワークブックと同じブック名のファイルが開かれています。"
							Exit Function
						End If
					Next
				End If
				' The arguments are positional: file name, then UpdateLinks, then ReadOnly.
				objWBK = objBooks.Open(strExcelFileName, intUpdateLinks, blnReadOnly)
			End If
			Return True
		Catch excp As Exception
			g_strFatalErrMSG = "指定ワークブックが開けません。" & vbCrLf & excp.Message & vbCrLf & strExcelFileName
			If blnDispFatalError Then
				MessageBox2.DialogShow(OwnerWindow, g_strFatalErrMSG, OwnerWindow.Text, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
			End If
			' On an open failure the result stays False and objExcel is released (set to Nothing);
			' it is quit only if this call started it.
			If blnExcelNewOpen Then objExcel.Quit()
			GP_ReleaseComObject(objExcel)
		Finally
			' Runs on every exit, including the early returns, so the Workbooks collection
			' reference never outlives the call.
			GP_ReleaseComObject(objBooks)
		End Try
	End Function

	'    ************************************************************************************************
	'    機能      : Excelのワークシートを取得する
	'    返り値    : TRUE-正常/FALSE-異常
	'    機能説明  :
	'    備考      :
	'    ************************************************************************************************
	Friend Function FP_GetWorksheet(ByRef objWBK As Object, ByRef objSH As Object, ByVal strSheetName As String, ByRef strMSG As String, Optional ByVal intNo As Integer = 1) As Boolean
		Dim objSHs As Object = Nothing

		Try
			objSHs = objWBK.Worksheets
			' A non-empty name selects the sheet by name; otherwise the 1-based index intNo is
			' used, and the first sheet is the default.
			If strSheetName.Length <> 0 Then
				objSH = objSHs(strSheetName)
			Else
				' This label exists only so the error text below names something when no sheet
				' name was given.
				strSheetName = "処理対象"
				objSH = objSHs(intNo)
			End If
			Return True
		Catch excp As Exception
			strMSG = strSheetName & "シートが参照できません。" & vbCrLf & excp.Message
			Return False
		Finally
			GP_ReleaseComObject(objSHs)
		End Try
	End Function
	'    ************************************************************************************************
	'    機能      : Excel処理を一旦停止する。再開するにはワークブックを開く
	'    返り値    : なし
	'    機能説明  :
	'    備考      : GP_ReleaseComObjectではExcel.Applicationを正常解放できない
	'    ************************************************************************************************
	Friend Sub GP_SuspendExcelProc(ByRef objExcel As Object, ByRef objWBK As Object, _
			Optional ByVal blnOmitQuit As Boolean = False, Optional ByVal blnOmitSaved As Boolean = False)
		Dim objBooks As Object

		Try
			' Reading Name only checks that the workbook reference still works; if it fails, the
			' sub returns without touching Excel or clearing g_swExcelDuringProc.
			Dim strBookName As String = CStr(objWBK.Name)
		Catch ex As Exception
			Exit Sub 'ワークブック切断(有りえない)
		End Try

		If blnOmitQuit = False Then
			'        Excel再開動作のための初期化
			With objExcel
				.Calculation = xlCalculationAutomatic
				.ScreenUpdating = True
			End With
			' Marking the book saved before Close(False) discards its changes without a save
			' prompt.
			objWBK.Saved = True
			objWBK.Close(False)
			' The release sets objWBK to Nothing, so the Saved assignment further down runs only
			' when blnOmitQuit was passed in as True.
			GP_ReleaseComObject(objWBK)
		End If
		Application.DoEvents()
		objBooks = objExcel.Workbooks
		' If any other workbooks are still open, Excel is left running, shown and restored instead
		' of being quit, so the user's other books are not closed.
		If objBooks.Count <> 0 Then blnOmitQuit = True
		GP_ReleaseComObject(objBooks)
		Application.DoEvents()

		Try
			If blnOmitQuit = False Then
				objExcel.Quit()
				Application.DoEvents()
			Else
				'            ワークブックを開いて処理再開する場合
				objExcel.Visible = True
				If objExcel.WindowState = xlMinimized Then objExcel.WindowState = xlNormal
				Call GP_ExcelStartScreenUpdate(objExcel)
				' Brings the Excel window to the front by its caption after making it visible and
				' un-minimised.
				AppActivate(objExcel.Caption)
				If objWBK IsNot Nothing AndAlso blnOmitSaved = False Then objWBK.Saved = True 'VBEでコードを更新した時
			End If
		Finally
			' Both references are released even if Quit or activation throws; because the
			' parameters are ByRef, the caller's variables become Nothing.
			GP_ReleaseComObject(objWBK)
			GP_ReleaseComObject(objExcel)
		End Try
		g_swExcelDuringProc = False
		Application.DoEvents()
	End Sub

	'    ************************************************************************************************
	'    機能      : Excelブックにドキュメントプロパティをセットする
	'    返り値    : なし
	'    機能説明  :
	'    備考      : Macro/VBEの[カスタムドキュメントプロパティ]は取り扱われない
	'    ************************************************************************************************
	Friend Sub GP_SetDocumentProperties(ByRef objWBK As Object, ByVal strTitle As String, ByVal strSubject As String, ByVal strCategory As String, ByVal strAuthor As String, ByVal strManager As String, ByVal strLoginId As String, Optional ByVal intSEQ As Integer = 0, Optional ByVal strPassword As String = "", Optional ByVal blnProtect As Boolean = False)
		' The Comments property carries "SN" and the current time to the second, then a USER line
		' and, when intSEQ is non-zero, a SEQ line zero-padded to six digits (42 becomes
		' "SEQ=000042").
		Dim strComments As String = "SN" & Now.ToString("yyyyMMddHHmmss")
		strComments = strComments & vbCrLf & "USER=" & strLoginId
		If intSEQ <> 0 Then
			strComments = strComments & vbCrLf & "SEQ=" & intSEQ.ToString("000000")
		End If

		With objWBK
			.BuiltinDocumentProperties("Title").Value = strTitle	'タイトル
			.BuiltinDocumentProperties("Subject").Value = strSubject '分類
			.BuiltinDocumentProperties("Category").Value = strCategory 'カテゴリー
			.BuiltinDocumentProperties("Author").Value = strAuthor 'ファイル作成者
			.BuiltinDocumentProperties("Manager").Value = strManager
			.BuiltinDocumentProperties("Comments").Value = strComments '管理番号
			' The workbook is protected only on request; strPassword, which defaults to an empty
			' string, is passed to Protect as given.
			If blnProtect = True Then
				.Protect(strPassword)
			End If
		End With
	End Sub
	'    ************************************************************************************************
	'    機能      : Excelの計算・スクリーン更新を一時停止
	'    返り値    : なし
	'    機能説明  :
	'    備考      :
	'    ************************************************************************************************
	Friend Sub GP_ExcelStopScreenUpdate(ByRef objExcel As Object)
		' Turns off screen updating, automatic calculation and events for the duration of bulk
		' writes; GP_ExcelStartScreenUpdate undoes all three.
		With objExcel
			.ScreenUpdating = False
			.Calculation = xlCalculationManual
			.EnableEvents = False
		End With
	End Sub
	'    ************************************************************************************************
	'    機能      : Excelの計算・スクリーン更新を再開
	'    返り値    : なし
	'    機能説明  :
	'    備考      :
	'    ************************************************************************************************
	Friend Sub GP_ExcelStartScreenUpdate(ByRef objExcel As Object)
		With objExcel
			.Calculation = xlCalculationAutomatic
			.EnableEvents = True
			.ScreenUpdating = True
		End With
	End Sub
	'    ************************************************************************************************
	'    機能      : COMオブジェクトの解放
	'    返り値    : なし
	'    機能説明  :
	'    備考      :
	'    ************************************************************************************************
	Friend Sub GP_ReleaseComObject(ByRef objCOM As Object)
		' FinalReleaseComObject drops every runtime reference the wrapper holds, not just one.
		' Non-COM objects are only cleared, and the Finally sets the caller's variable to Nothing
		' even when the release throws.
		Try
			If objCOM IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(objCOM) Then
				Call System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objCOM)
			End If
		Finally
			objCOM = Nothing
		End Try
	End Sub

	Friend Sub GP_ReleaseComObjects(ByRef objCOM01 As Object, _
		Optional ByRef objCOM02 As Object = Nothing, Optional ByRef objCOM03 As Object = Nothing, _
		Optional ByRef objCOM04 As Object = Nothing, Optional ByRef objCOM05 As Object = Nothing, _
		Optional ByRef objCOM06 As Object = Nothing, Optional ByRef objCOM07 As Object = Nothing, _
		Optional ByRef objCOM08 As Object = Nothing, Optional ByRef objCOM09 As Object = Nothing, _
		Optional ByRef objCOM10 As Object = Nothing)

		' The first argument is always passed on; the rest are skipped when Nothing.
		' GP_ReleaseComObject also accepts Nothing, so those checks only save a call.
		GP_ReleaseComObject(objCOM01)
		If objCOM02 IsNot Nothing Then GP_ReleaseComObject(objCOM02)
		If objCOM03 IsNot Nothing Then GP_ReleaseComObject(objCOM03)
		If objCOM04 IsNot Nothing Then GP_ReleaseComObject(objCOM04)
		If objCOM05 IsNot Nothing Then GP_ReleaseComObject(objCOM05)
		If objCOM06 IsNot Nothing Then GP_ReleaseComObject(objCOM06)
		If objCOM07 IsNot Nothing Then GP_ReleaseComObject(objCOM07)
		If objCOM08 IsNot Nothing Then GP_ReleaseComObject(objCOM08)
		If objCOM09 IsNot Nothing Then GP_ReleaseComObject(objCOM09)
		If objCOM10 IsNot Nothing Then GP_ReleaseComObject(objCOM10)
	End Sub

	'================================================================================
	'    機能      : セルオブジェクトから文字列を抽出する
	'    返り値    : 文字列
	'    機能説明  : 前後空白をTRIMする
	'    備考      :
	'================================================================================
	Friend Function FP_GetTextFromCell(ByRef objCell As Object) As String
		' Joining with an empty string turns an empty cell (Nothing) into "" and a number into its
		' text before trimming, so the result is never Nothing.
		FP_GetTextFromCell = (String.Empty & objCell.Value).ToString.Trim
	End Function

	'================================================================================
	'    機能      : Excelセルフィールドにセットするために型を返還
	'    返り値    :
	'    機能説明  :
	'    備考      :
	'================================================================================
	Friend Function FP_SetCellDate(ByRef objField As Object) As Object
		Dim strText As String = String.Empty
		Dim datDate As DateTime
		' Nothing and DBNull both leave the text empty, which falls through to return Nothing, so
		' the cell is left blank.
		If System.DBNull.Value.Equals(objField) = False AndAlso objField IsNot Nothing Then
			strText = objField.ToString.Trim()
		End If

		' Only text that parses as a date within the g_cnsMinimumDate to g_cnsMaximumDate range is
		' written, as an OLE Automation serial number (a Double), which Excel stores as a date.
		If strText.Length <> 0 AndAlso
			DateTime.TryParse(strText, datDate) AndAlso
			datDate >= g_cnsMinimumDate AndAlso datDate <= g_cnsMaximumDate Then
			Return datDate.ToOADate()
		End If
		Return Nothing
	End Function
	'***************************************************************************************************
	'*  機能        : EXCELシート名変更
	'*  返り値      : Ret As String         EXCEL変換文字列
	'*  機能説明    : CSV文字を、EXCEL文字に変換する。
	'*              :   新規作成欄のプレースホルダーも排除する。
	'*              :   ブック名文字列でEXCUL禁止文字は問題なく取り込めるため、パスファイル名変換の要素を残し、
	'*              :   更に、シートを指定しない場合は全てブック名変換で行うためブック名変換の要素にシート名置換要素を追加する。
	'*  備考        :
	'*  対象解像度  : VGA
	'***************************************************************************************************
	Friend Function FP_ChangeSheetName(ByVal strInTitle As String) As String
		Dim strRet As String

		' Drops everything up to the first "]", so "[Book1.xlsx]Sheet1" becomes "Sheet1"; a title
		' without "]" is kept whole.
		Dim intNx As Integer = strInTitle.IndexOf("]")
		If intNx >= 0 Then
			strRet = strInTitle.Substring(intNx + 1)
		Else
			strRet = strInTitle
		End If

		'    使用できない文字を削除/置換
		strRet = Replace(strRet, "\", "") '&HFF3C
		' Colons and slashes become underscores, while the other disallowed characters are
		' removed, so every separated part of the title is kept.
		strRet = Replace(strRet, ":", "_") '&HFF1A
		strRet = Replace(strRet, "/", "_") '&HFF0F
		strRet = Replace(strRet, "[", "") '&HFF3B
		strRet = Replace(strRet, "]", "") '&HFF3D
		strRet = Replace(strRet, "?", "") '&HFF1F
		strRet = Replace(strRet, "*", "") '&HFF0A

		' The full-width forms are handled the same way as their half-width counterparts above.
		strRet = Replace(strRet, "￥", "") '&HFFE5
		strRet = Replace(strRet, "：", "_") '&HFF1A
		strRet = Replace(strRet, "／", "_") '&HFF0F
		strRet = Replace(strRet, "［", "") '&HFF3B
		strRet = Replace(strRet, "］", "") '&HFF3D
		strRet = Replace(strRet, "？", "") '&HFF1F
		strRet = Replace(strRet, "＊", "") '&HFF0A

		'シートの場合 30桁まで
		If strRet.Length > 30 Then strRet = strRet.Substring(0, 30)

		Return strRet
	End Function

End Module
