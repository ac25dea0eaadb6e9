' Excel の代替: シートとセル範囲 (Application.vb を参照)

Public Class Worksheet
    Friend Const g_cnsRowCount As Integer = 1048576
    Friend Const g_cnsColumnCount As Integer = 16384

    Private ReadOnly g_objBook As Workbook
    Private ReadOnly g_dicCell As New Dictionary(Of Long, Object)
    Private ReadOnly g_dicRange As New Dictionary(Of String, Range)
    Friend ReadOnly g_lstCondition As New List(Of FormatCondition)

    Public Property Name As String
    Friend ReadOnly Property CodeName As String
    Public ReadOnly Property PageSetup As New PageSetup()
    Friend Property AutoFilterMode As Boolean

    Friend Sub New(objBook As Workbook, strName As String, strCodeName As String)
        g_objBook = objBook
        Name = strName
        CodeName = strCodeName
    End Sub

    Public Sub Activate()
        g_objBook.Activate(Me)
    End Sub

    Public Sub Delete()
        ' The sheet is removed even when it is the last one. Excel refuses to delete the only
        ' visible sheet of a workbook.
        g_objBook.Worksheets.Remove(Me)
    End Sub

    Public ReadOnly Property Cells As Range
        Get
            Return FP_GetRange(1, 1, g_cnsRowCount, g_cnsColumnCount)
        End Get
    End Property

    Public ReadOnly Property Rows As Range
        Get
            Return FP_GetRange(1, 1, g_cnsRowCount, g_cnsColumnCount, True)
        End Get
    End Property

    ' Columns(1)・Columns("$A")・Columns("$B:$J")
    Public ReadOnly Property Columns(Optional ColumnIndex As Object = Nothing) As Range
        Get
            If ColumnIndex Is Nothing Then Return Cells
            If TypeOf ColumnIndex Is String Then
                Dim tblPart() As String = CStr(ColumnIndex).Split(":"c)
                Return FP_GetRange(1, FP_GetColumn(tblPart(0)), g_cnsRowCount, FP_GetColumn(tblPart(tblPart.Length - 1)))
            End If
            Return FP_GetRange(1, CInt(ColumnIndex), g_cnsRowCount, CInt(ColumnIndex))
        End Get
    End Property

    ' Range("$A$1")・Range("$A$1:$J$1")・Range(Cells(r1, c1), Cells(r2, c2))
    Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
        Get
            If TypeOf Cell1 Is String Then
                Dim tblPart() As String = CStr(Cell1).Split(":"c)
                Cell1 = FP_GetRange(FP_GetRow(tblPart(0)), FP_GetColumn(tblPart(0)), FP_GetRow(tblPart(0)), FP_GetColumn(tblPart(0)))
                If tblPart.Length > 1 Then Cell2 = Range(tblPart(1))
            End If
            Dim objCell1 As Range = DirectCast(Cell1, Range)
            Dim objCell2 As Range = If(DirectCast(Cell2, Range), objCell1)
            Return FP_GetRange(objCell1.Row, objCell1.Column, objCell2.LastRow, objCell2.LastColumn)
        End Get
    End Property

    ' 同じ範囲には同じオブジェクトを返し、書式設定の値を保持する
    Friend Function FP_GetRange(intRow1 As Integer, intColumn1 As Integer, intRow2 As Integer, intColumn2 As Integer, Optional blnRows As Boolean = False) As Range
        Dim strKey As String = String.Join(",", intRow1, intColumn1, intRow2, intColumn2, blnRows)
        If Not g_dicRange.ContainsKey(strKey) Then g_dicRange(strKey) = New Range(Me, intRow1, intColumn1, intRow2, intColumn2, blnRows)
        Return g_dicRange(strKey)
    End Function

    ' "$B$12" → 2 (列記号の無い場合は 1)
    Private Shared Function FP_GetColumn(strAddress As String) As Integer
        Dim intColumn As Integer = 0
        For Each chrAddress As Char In strAddress.Replace("$", "").ToUpper()
            If Char.IsLetter(chrAddress) Then intColumn = intColumn * 26 + (AscW(chrAddress) - AscW("A"c) + 1)
        Next
        Return Math.Max(intColumn, 1)
    End Function

    ' "$B$12" → 12
    Private Shared Function FP_GetRow(strAddress As String) As Integer
        ' Only A1-style addresses are parsed. A defined name such as Range("Total") is not looked
        ' up as it is in Excel.
        Return CInt(Val(strAddress.Replace("$", "").TrimStart("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz".ToCharArray())))
    End Function

    Friend Property Cell(intRow As Integer, intColumn As Integer) As Object
        Get
            Dim objValue As Object = Nothing
            g_dicCell.TryGetValue(CLng(intRow) * g_cnsColumnCount + intColumn, objValue)
            Return objValue
        End Get
        Set(value As Object)
            Dim lngKey As Long = CLng(intRow) * g_cnsColumnCount + intColumn
            If value Is Nothing Then
                g_dicCell.Remove(lngKey)
            Else
                g_dicCell(lngKey) = value
            End If
        End Set
    End Property

    ' 値のある最終行・最終列
    Friend ReadOnly Property LastUsedRow As Integer
        Get
            Return If(g_dicCell.Count = 0, 0, CInt(g_dicCell.Keys.Max(Function(k) (k - 1) \ g_cnsColumnCount)))
        End Get
    End Property

    Friend ReadOnly Property LastUsedColumn As Integer
        Get
            Return If(g_dicCell.Count = 0, 0, CInt(g_dicCell.Keys.Max(Function(k) (k - 1) Mod g_cnsColumnCount + 1)))
        End Get
    End Property

    Friend Function IsColumnHidden(intColumn As Integer) As Boolean
        Return g_dicRange.Values.Any(Function(r) r.Hidden AndAlso r.Row = 1 AndAlso r.LastRow = g_cnsRowCount AndAlso
                                         r.Column <= intColumn AndAlso intColumn <= r.LastColumn)
    End Function
End Class

Public Class Range
    Private ReadOnly g_objSheet As Worksheet
    Private ReadOnly g_blnRows As Boolean
    Friend ReadOnly Property Row As Integer
    Friend ReadOnly Property Column As Integer
    Friend ReadOnly Property LastRow As Integer
    Friend ReadOnly Property LastColumn As Integer

    Public ReadOnly Property Font As New Font()
    Public ReadOnly Property Borders As New Borders()
    Public ReadOnly Property Interior As New Interior()
    Public Property ColumnWidth As Object
    Public Property NumberFormatLocal As Object
    Public Property HorizontalAlignment As Object
    Public Property VerticalAlignment As Object
    Public Property Hidden As Boolean

    Friend Sub New(objSheet As Worksheet, intRow1 As Integer, intColumn1 As Integer, intRow2 As Integer, intColumn2 As Integer, blnRows As Boolean)
        g_objSheet = objSheet
        Row = intRow1
        Column = intColumn1
        LastRow = intRow2
        LastColumn = intColumn2
        g_blnRows = blnRows
    End Sub

    ' Rows.Count は行数、それ以外はセル数
    Public ReadOnly Property Count As Long
        Get
            If g_blnRows Then Return LastRow - Row + 1
            Return CLng(LastRow - Row + 1) * (LastColumn - Column + 1)
        End Get
    End Property

    ' Cells(行, 列)
    Default Public ReadOnly Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Range
        Get
            ' A single index is read as a row offset in the first column. Excel's Item with one
            ' index counts cells across each row, so Range("A1:C3")(2) is B1 in Excel and A2 here.
            Dim intRow As Integer = Row + CInt(RowIndex) - 1
            Dim intColumn As Integer = Column + If(ColumnIndex Is Nothing, 1, CInt(ColumnIndex)) - 1
            Return g_objSheet.FP_GetRange(intRow, intColumn, intRow, intColumn)
        End Get
    End Property

    Public Property Value As Object
        Get
            Return g_objSheet.Cell(Row, Column)
        End Get
        Set(value As Object)
            FormulaR1C1 = value
        End Set
    End Property

    ' 数式は書かれた文字列のまま保持する(計算はしない)。二次元配列は左上から順に展開
    Public Property FormulaR1C1 As Object
        Get
            Return g_objSheet.Cell(Row, Column)
        End Get
        Set(value As Object)
            Dim tblValue As Array = TryCast(value, Array)
            For intRow As Integer = Row To LastRow
                For intColumn As Integer = Column To LastColumn
                    If tblValue Is Nothing Then
                        g_objSheet.Cell(intRow, intColumn) = value
                    ElseIf intRow - Row <= tblValue.GetUpperBound(0) AndAlso intColumn - Column <= tblValue.GetUpperBound(1) Then
                        g_objSheet.Cell(intRow, intColumn) = tblValue.GetValue(intRow - Row, intColumn - Column)
                    End If
                Next
            Next
        End Set
    End Property

    Public ReadOnly Property FormatConditions As FormatConditions
        Get
            Return New FormatConditions(g_objSheet, Me)
        End Get
    End Property

    Public Sub [Select]()
        g_objSheet.Activate()
    End Sub

    Public Sub AutoFilter()
        ' Only the flag is set. No rows are filtered, as they would be in Excel.
        g_objSheet.AutoFilterMode = True
    End Sub

    Friend Function Intersects(objRange As Range) As Boolean
        Return Row <= objRange.LastRow AndAlso objRange.Row <= LastRow AndAlso Column <= objRange.LastColumn AndAlso objRange.Column <= LastColumn
    End Function
End Class
