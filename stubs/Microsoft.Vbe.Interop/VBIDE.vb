'##############################################################################
'# VBE 相互運用アセンブリ (Microsoft.Vbe.Interop) の代替
'#   本物は NuGet で配布されていないため、本プログラムが呼ぶメンバーのみを定義する。
'#   実装は Excel の代替 (stubs/Excel) が受け持つ。
'##############################################################################
Namespace Microsoft.Vbe.Interop

    ' コンポーネントの種類
    Public Enum vbext_ComponentType
        vbext_ct_StdModule = 1
        vbext_ct_ClassModule = 2
        vbext_ct_MSForm = 3
        vbext_ct_ActiveXDesigner = 11
        vbext_ct_Document = 100
    End Enum

    ' VBAプロジェクト
    Public Interface VBProject
        ''' <summary>
        ''' This is the only member declared. The real VBProject also has Name, References,
        ''' Protection and other members.
        ''' </summary>
        ReadOnly Property VBComponents() As VBComponents
    End Interface

    ' コンポーネントの一覧 (For Each で列挙)
    Public Interface VBComponents
        Inherits IEnumerable
    End Interface

    ' コンポーネント
    Public Interface VBComponent
        ReadOnly Property Name() As String
        ReadOnly Property Type() As vbext_ComponentType
        ReadOnly Property CodeModule() As CodeModule
        ReadOnly Property Properties() As Properties
    End Interface

    ' コードモジュール
    Public Interface CodeModule
        ReadOnly Property CountOfLines() As Integer
        ReadOnly Property Lines(ByVal StartLine As Integer, ByVal Count As Integer) As String
    End Interface

    ' プロパティの一覧 (For Each で列挙)
    Public Interface Properties
        Inherits IEnumerable
    End Interface

    ' プロパティ
    Public Interface [Property]
        ReadOnly Property Name() As String
        ReadOnly Property Value() As Object
    End Interface

End Namespace
