' Excel の代替: ブックの VBA プロジェクト(EPPlus で読んだファイルの VBA プロジェクトから作成)
Imports OfficeOpenXml
Imports OfficeOpenXml.VBA
Imports VBIDE = Microsoft.Vbe.Interop

Public Class VBProject
    Implements VBIDE.VBProject, VBIDE.VBComponents

    Private ReadOnly g_lstComponent As New List(Of VBComponent)

    Friend Sub New(objBook As Workbook, objPackage As ExcelPackage)
        Dim objVba As ExcelVbaProject = If(objPackage Is Nothing, Nothing, objPackage.Workbook.VbaProject)
        If objVba Is Nothing Then
            ' VBA プロジェクトの無いブックにも ThisWorkbook と各シートのオブジェクトがある
            g_lstComponent.Add(New VBComponent(objBook, "ThisWorkbook", VBIDE.vbext_ComponentType.vbext_ct_Document, ""))
            For Each objSheet As Worksheet In objBook.Worksheets
                g_lstComponent.Add(New VBComponent(objBook, objSheet.CodeName, VBIDE.vbext_ComponentType.vbext_ct_Document, ""))
            Next
            Return
        End If
        For Each objModule As ExcelVBAModule In objVba.Modules
            Dim intType As VBIDE.vbext_ComponentType
            Select Case objModule.Type
                Case eModuleType.Module
                    intType = VBIDE.vbext_ComponentType.vbext_ct_StdModule
                Case eModuleType.Class
                    intType = VBIDE.vbext_ComponentType.vbext_ct_ClassModule
                Case eModuleType.Designer
                    intType = VBIDE.vbext_ComponentType.vbext_ct_MSForm
                Case Else
                    intType = VBIDE.vbext_ComponentType.vbext_ct_Document
            End Select
            g_lstComponent.Add(New VBComponent(objBook, objModule.Name, intType, objModule.Code))
        Next
    End Sub

    Public ReadOnly Property VBComponents As VBIDE.VBComponents Implements VBIDE.VBProject.VBComponents
        Get
            Return Me
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return g_lstComponent.GetEnumerator()
    End Function
End Class

Public Class VBComponent
    Implements VBIDE.VBComponent, VBIDE.CodeModule, VBIDE.Properties

    Private ReadOnly g_tblLine() As String
    Private ReadOnly g_lstProperty As New List(Of VBIDE.Property)

    Public ReadOnly Property Name As String Implements VBIDE.VBComponent.Name
    Public ReadOnly Property Type As VBIDE.vbext_ComponentType Implements VBIDE.VBComponent.Type

    Friend Sub New(objBook As Workbook, strName As String, intType As VBIDE.vbext_ComponentType, strCode As String)
        Name = strName
        Type = intType
        ' 末尾の改行の後は行に数えない
        g_tblLine = (If(strCode, "")).Replace(vbCrLf, vbLf).TrimEnd(ChrW(10)).Split(ChrW(10))
        If g_tblLine.Length = 1 AndAlso g_tblLine(0).Length = 0 Then g_tblLine = New String() {}
        ' ドキュメント(シート・ブック)の Name プロパティは、シート名・ブック名
        If intType = VBIDE.vbext_ComponentType.vbext_ct_Document Then
            Dim strObjectName As String = objBook.Name
            For Each objSheet As Worksheet In objBook.Worksheets
                If objSheet.CodeName = strName Then strObjectName = objSheet.Name
            Next
            ' Only a Name property is supplied, and only for document components. In the VBE, a
            ' document component exposes the full property set of its host object.
            g_lstProperty.Add(New [Property]("Name", strObjectName))
        End If
    End Sub

    Public ReadOnly Property CodeModule As VBIDE.CodeModule Implements VBIDE.VBComponent.CodeModule
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Properties As VBIDE.Properties Implements VBIDE.VBComponent.Properties
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property CountOfLines As Integer Implements VBIDE.CodeModule.CountOfLines
        Get
            Return g_tblLine.Length
        End Get
    End Property

    ' 1 から始まる行番号
    Public ReadOnly Property Lines(StartLine As Integer, Count As Integer) As String Implements VBIDE.CodeModule.Lines
        Get
            Return String.Join(vbCrLf, g_tblLine.Skip(StartLine - 1).Take(Count))
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return g_lstProperty.GetEnumerator()
    End Function
End Class

Public Class [Property]
    Implements VBIDE.Property

    Public ReadOnly Property Name As String Implements VBIDE.Property.Name
    Public ReadOnly Property Value As Object Implements VBIDE.Property.Value

    Friend Sub New(strName As String, objValue As Object)
        Name = strName
        Value = objValue
    End Sub
End Class
