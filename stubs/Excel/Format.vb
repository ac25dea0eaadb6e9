' Excel の代替: 書式・条件付き書式・ページ設定は値を保持するのみ (Application.vb を参照)

Public Class Font
    Public Property Name As Object
    Public Property FontStyle As Object
    Public Property Size As Object
    Public Property ColorIndex As Object
    Public Property ThemeColor As Object
    Public Property TintAndShade As Object
    Public Property Bold As Object
    Public Property Italic As Object
    Public Property Color As Object
End Class

Public Class Border
    Public Property LineStyle As Object
    Public Property Weight As Object
    Public Property ColorIndex As Object
    Public Property ThemeColor As Object
    Public Property TintAndShade As Object
End Class

Public Class Borders
    Private ReadOnly g_dicBorder As New Dictionary(Of Integer, Border)

    ' Borders(xlEdgeBottom) など
    Default Public ReadOnly Property Item(Index As Object) As Border
        Get
            ' Any integer index gets its own Border, created on first use. Excel accepts only the
            ' XlBordersIndex constants.
            If Not g_dicBorder.ContainsKey(CInt(Index)) Then g_dicBorder(CInt(Index)) = New Border()
            Return g_dicBorder(CInt(Index))
        End Get
    End Property
End Class

Public Class Interior
    Public Property ColorIndex As Object
    Public Property Pattern As Object
    Public Property PatternColorIndex As Object
    Public Property Color As Object
    Public Property TintAndShade As Object
End Class

Public Class FormatCondition
    Friend ReadOnly Property AppliesTo As Range
    Friend ReadOnly Property [Type] As Integer
    Friend ReadOnly Property Formula1 As String
    Public ReadOnly Property Borders As New Borders()
    Public ReadOnly Property Font As New Font()
    Public ReadOnly Property Interior As New Interior()
    Public Property StopIfTrue As Boolean = True

    Friend Sub New(objRange As Range, intType As Integer, strFormula1 As String)
        AppliesTo = objRange
        [Type] = intType
        Formula1 = strFormula1
    End Sub
End Class

''' <summary>範囲の条件付き書式(シートが保持する一覧のうち、この範囲のもの)</summary>
Public Class FormatConditions
    Private ReadOnly g_objSheet As Worksheet
    Private ReadOnly g_objRange As Range

    Friend Sub New(objSheet As Worksheet, objRange As Range)
        g_objSheet = objSheet
        g_objRange = objRange
    End Sub

    Private ReadOnly Property Conditions As List(Of FormatCondition)
        Get
            Return g_objSheet.g_lstCondition.FindAll(Function(c) c.AppliesTo Is g_objRange)
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return Conditions.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(Index As Object) As FormatCondition
        Get
            Return Conditions(CInt(Index) - 1)
        End Get
    End Property

    ''' <summary>
    ''' The second parameter here is Formula1. Excel's Add takes Operator second and Formula1 third,
    ''' so positional calls written for Excel put their arguments in different slots.
    ''' </summary>
    Public Function Add([Type] As Integer, Optional Formula1 As String = "") As FormatCondition
        Dim objCondition As New FormatCondition(g_objRange, [Type], Formula1)
        g_objSheet.g_lstCondition.Add(objCondition)
        Return objCondition
    End Function

    ' 範囲に重なる条件付き書式を削除
    Public Sub Delete()
        g_objSheet.g_lstCondition.RemoveAll(Function(c) c.AppliesTo.Intersects(g_objRange))
    End Sub
End Class

Public Class PageSetup
    Public Property LeftHeader As String = ""
    Public Property CenterHeader As String = ""
    Public Property RightHeader As String = ""
    Public Property CenterFooter As String = ""
    Public Property RightFooter As String = ""
    Public Property PrintTitleRows As String = ""
    Public Property PrintTitleColumns As String = ""
    Public Property PrintArea As String = ""
    Public Property LeftMargin As Double
    Public Property RightMargin As Double
    Public Property TopMargin As Double
    Public Property BottomMargin As Double
    Public Property HeaderMargin As Double
    Public Property FooterMargin As Double
    Public Property PrintHeadings As Boolean
    Public Property PrintGridlines As Boolean
    Public Property CenterHorizontally As Boolean
    Public Property CenterVertically As Boolean
    Public Property Orientation As Integer
    Public Property Draft As Boolean
    Public Property PaperSize As Integer
    Public Property FirstPageNumber As Integer
    Public Property Zoom As Object
    Public Property FitToPagesWide As Object
    Public Property FitToPagesTall As Object
End Class
