' Excel の代替: ブック・シートの一覧 (Application.vb を参照)
Imports System.IO
Imports OfficeOpenXml

Public Class Workbooks
    Inherits ExcelCollection(Of Workbook)

    Private ReadOnly g_objApplication As Application
    Private g_intBookNo As Integer = 0

    Friend Sub New(objApplication As Application)
        g_objApplication = objApplication
    End Sub

    ' 新しいブック(3シート)
    Public Function Add(Optional Template As Object = Nothing) As Workbook
        g_intBookNo += 1
        Dim objBook As New Workbook(g_objApplication, "Book" & g_intBookNo, Nothing)
        For i As Integer = 1 To 3
            objBook.Worksheets.Append(New Worksheet(objBook, "Sheet" & i, "Sheet" & i))
        Next
        Return FP_Append(objBook)
    End Function

    ' ファイルのブックを開く(読めないファイルは読み込み側のメッセージで例外)
    Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing) As Workbook
        Dim objPackage As New ExcelPackage(New FileInfo(Filename))
        Try
            Dim objBook As New Workbook(g_objApplication, Path.GetFileName(Filename), objPackage)
            For Each objSheet As ExcelWorksheet In objPackage.Workbook.Worksheets
                ' コード名はシートのモジュール名(VBA プロジェクトが無い場合はシート名)
                objBook.Worksheets.Append(New Worksheet(objBook, objSheet.Name, If(objSheet.CodeModule Is Nothing, objSheet.Name, objSheet.CodeModule.Name)))
            Next
            Return FP_Append(objBook)
        Catch
            objPackage.Dispose()
            Throw
        End Try
    End Function

    Private Function FP_Append(objBook As Workbook) As Workbook
        Append(objBook)
        g_objApplication.ActiveWorkbook = objBook
        Return objBook
    End Function

    Friend Overrides Sub Remove(objBook As Workbook)
        MyBase.Remove(objBook)
        If g_objApplication.ActiveWorkbook Is objBook Then g_objApplication.ActiveWorkbook = g_lstItem.LastOrDefault()
    End Sub
End Class

Public Class Workbook
    Private ReadOnly g_objApplication As Application
    Private ReadOnly g_objPackage As ExcelPackage
    Private g_objVBProject As VBProject

    Public ReadOnly Property Name As String
    Public ReadOnly Property Worksheets As New Worksheets()
    Public Property Saved As Boolean = True
    Friend Property ActiveSheet As Worksheet

    Friend Sub New(objApplication As Application, strName As String, objPackage As ExcelPackage)
        g_objApplication = objApplication
        Name = strName
        g_objPackage = objPackage
    End Sub

    Public ReadOnly Property FullName As String
        Get
            If g_objPackage Is Nothing Then Return Name
            Return g_objPackage.File.FullName
        End Get
    End Property

    Public ReadOnly Property VBProject As VBProject
        Get
            If g_objVBProject Is Nothing Then g_objVBProject = New VBProject(Me, g_objPackage)
            Return g_objVBProject
        End Get
    End Property

    Friend Sub Activate(objSheet As Worksheet)
        ActiveSheet = objSheet
        g_objApplication.ActiveWorkbook = Me
    End Sub

    Public Sub Close(Optional SaveChanges As Object = Nothing)
        ' SaveChanges is ignored and nothing is ever written back to the file.
        If g_objPackage IsNot Nothing Then g_objPackage.Dispose()
        g_objApplication.Workbooks.Remove(Me)
    End Sub
End Class

Public Class Worksheets
    Inherits ExcelCollection(Of Worksheet)
End Class

' 一覧の共通部分: 件数、番号(1から)で参照、For Each で列挙
Public MustInherit Class ExcelCollection(Of T)
    Implements IEnumerable

    Friend ReadOnly g_lstItem As New List(Of T)

    Public ReadOnly Property Count As Integer
        Get
            Return g_lstItem.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(Index As Object) As T
        Get
            ' Only numeric indexes work here. Excel also accepts a name, as in
            ' Worksheets("Sheet1"), which CInt cannot convert.
            Return g_lstItem(CInt(Index) - 1)
        End Get
    End Property

    Friend Sub Append(objItem As T)
        g_lstItem.Add(objItem)
    End Sub

    Friend Overridable Sub Remove(objItem As T)
        g_lstItem.Remove(objItem)
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return g_lstItem.ToArray().GetEnumerator()
    End Function
End Class
