'##############################################################################
'# Microsoft Excel の代替 (Excel.Application)
'#   Excel はこのマシンに無いため、本プログラムが遅延バインディングで呼ぶメンバーのみを持つ。
'#   ブックを開く処理は EPPlus でファイルの VBA プロジェクトを実際に読み込み、
'#   新しいブックはセルの値・数式の文字列(計算はしない)と書式設定の値を保持する。
'#   Visible = True で、アクティブシートのセルを一覧表示するウィンドウ(タイトル = Caption)を開く。
'##############################################################################
Imports System.Runtime.InteropServices

<ProgId("Excel.Application")>
Public Class Application
    Public ReadOnly Property Workbooks As New Workbooks(Me)
    ''' <summary>
    ''' This version string is fixed on every machine, whereas real Excel reports the version that
    ''' is installed.
    ''' </summary>
    Public ReadOnly Property Version As String = "16.0"
    Public ReadOnly Property ActiveWindow As New Window()
    Public Property ScreenUpdating As Boolean = True
    ''' <summary>
    ''' The value is only stored here and setting it never recalculates anything, unlike in Excel.
    ''' </summary>
    Public Property Calculation As Integer = -4105                  ' xlCalculationAutomatic
    Public Property EnableEvents As Boolean = True
    Public Property DisplayAlerts As Boolean = True
    Public Property ReferenceStyle As Integer = 1                   ' xlA1
    Public Property WindowState As Integer = -4143                  ' xlNormal
    Friend Property ActiveWorkbook As Workbook

    Private g_frmWindow As ExcelWindow

    Public ReadOnly Property Caption As String
        Get
            If ActiveWorkbook Is Nothing Then Return "Excel"
            Return ActiveWorkbook.Name & " - Excel"
        End Get
    End Property

    Public Property Visible As Boolean
        Get
            Return g_frmWindow IsNot Nothing AndAlso g_frmWindow.Visible
        End Get
        Set(value As Boolean)
            If value Then
                If g_frmWindow Is Nothing OrElse g_frmWindow.IsDisposed Then g_frmWindow = New ExcelWindow()
                g_frmWindow.ShowSheet(Me)
            ElseIf g_frmWindow IsNot Nothing Then
                g_frmWindow.Hide()
            End If
        End Set
    End Property

    Public Function InchesToPoints(Inches As Double) As Double
        Return Inches * 72
    End Function

    Public Sub Quit()
        Do While Workbooks.Count <> 0
            Workbooks(1).Close(False)
        Loop
        If g_frmWindow IsNot Nothing Then g_frmWindow.Close()
    End Sub
End Class

''' <summary>ウィンドウの表示設定</summary>
Public Class Window
    Public Property Zoom As Object = 100
    Public Property FreezePanes As Boolean
    Public Property DisplayZeros As Boolean = True
End Class
