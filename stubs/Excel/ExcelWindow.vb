' Excel の代替: Visible = True で開くウィンドウ。アクティブシートのセル(値または数式の文字列)を一覧表示する
Public Class ExcelWindow
    Inherits Form

    Private ReadOnly g_grdSheet As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}

    Public Sub New()
        Me.Size = New Drawing.Size(900, 500)
        Me.Controls.Add(g_grdSheet)
    End Sub

    ' 1行目を見出し、2行目以降を1行ずつ表示(非表示の列は除く)
    Friend Sub ShowSheet(objApplication As Application)
        Me.Text = objApplication.Caption
        g_grdSheet.Columns.Clear()
        Dim objBook As Workbook = objApplication.ActiveWorkbook
        Dim objSheet As Worksheet = If(objBook Is Nothing, Nothing, objBook.ActiveSheet)
        If objSheet IsNot Nothing Then
            Dim lstColumn As New List(Of Integer)
            For intColumn As Integer = 1 To objSheet.LastUsedColumn
                If Not objSheet.IsColumnHidden(intColumn) Then
                    lstColumn.Add(intColumn)
                    ' Row 1 becomes the grid's column headers here. In Excel, row 1 is an ordinary
                    ' row under lettered column headers.
                    g_grdSheet.Columns.Add("C" & intColumn, CStr(objSheet.Cell(1, intColumn)))
                End If
            Next
            For intRow As Integer = 2 To objSheet.LastUsedRow
                Dim tblText As New List(Of Object)
                For Each intColumn As Integer In lstColumn
                    Dim objValue As Object = objSheet.Cell(intRow, intColumn)
                    ' ゼロ値を表示しない設定
                    If Not objApplication.ActiveWindow.DisplayZeros AndAlso IsNumeric(objValue) AndAlso Not TypeOf objValue Is String AndAlso CDbl(objValue) = 0 Then objValue = Nothing
                    tblText.Add(CStr(objValue))
                Next
                g_grdSheet.Rows.Add(tblText.ToArray())
            Next
        End If
        Me.Show()
    End Sub
End Class
