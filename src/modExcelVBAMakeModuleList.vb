' Program-wide constants shared by the tool: an ID, a title, a user prompt and a document
' filename.
Option Explicit On

Module modExcelVBAMakeModuleList
    Friend Const g_cnsProgID As String = "ExcelVBAMakeModuleList"
    Friend Const g_cnsProgTitle As String = "ExcelVBAモジュール状況一覧"
    ''' <summary>
    ''' Prompt asks for a title and root folder, then a click on "処理開始" (start processing).
    ''' </summary>
    Friend Const g_cnsGuide As String = "タイトル、ルートフォルダを指定して「処理開始」をクリックして下さい。"
    Friend Const g_cnsDocumentFile As String = "ExcelVBAモジュール状況一覧.txt"

End Module
