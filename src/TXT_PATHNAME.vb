' A text-box control that holds one folder path. The path can come from a drag-and-drop, from the
' folder dialog opened by double-click, or from the PathName property. The full path is kept in
' g_strPathName, while Text shows a form shaped by the display mode and shortened to the width
' measured on each Resize. Every change goes through GP_SetPathName or GP_ClearPathName, which
' raise Entried or Deleted only when the stored path actually changes. ErrValue and ErrMSG
' re-check the path against the disk on every read.
Imports System.IO

Public Class TXT_PATHNAME

#Region "Private Variable(s)"
    ''' <summary>
    ''' Mode 0 shortens the full path to fit the width; modes 1 and 2 show only the last name, and
    ''' only mode 1 keeps the full path in the tooltip.
    ''' </summary>
    Private g_intDispMode As Integer = 0 '0:Path 1:Path+File 2:File 
    ''' <summary>
    ''' Budget in half-width units (half-width 1, full-width 2). Resize overwrites it, so a value
    ''' set through DispFileNameBytes lasts only until the next resize.
    ''' </summary>
    Private g_intDispFileNameBytes As Integer = 0 'default:0 Byte
    Private g_strTitle As String = "フォルダ名"
    Private g_strDescriptionText As String = "フォルダを指定して下さい。"
    ''' <summary>
    ''' When empty, the first drop fills it from the top-level control's Text, and that value is
    ''' then kept.
    ''' </summary>
    Private g_strWindowName As String = ""
    Private g_strToolTipText As String = "フォルダウィンドウからドラッグ＆ドロップするか、" & vbNewLine & _
                                        "ダブルクリックして下さい。"
    Private g_blnUseContextMenu As Boolean = False
    Private g_strContextMenuText As String = "フォルダ消去(&D)"
    Private g_strContextMenuToolTipText As String = "このフォルダ指定を消去します。"
    ''' <summary>
    ''' The real value behind the control; Text may hold only a shortened or name-only form of it.
    ''' </summary>
    Private g_strPathName As String = ""
#End Region
#Region "Public Event"
    Public Event Entried(sender As Object, e As EventArgs)
    Public Event Deleted(sender As Object, e As EventArgs)
#End Region

#Region "Import Files Control"
    Private Sub TXT_PATHNAME_DoubleClick(sender As Object, e As System.EventArgs) Handles Me.DoubleClick
        GP_ShowFolderBrowserDialog()
    End Sub

    Private Sub TXT_PATHNAME_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Only the first dropped item that is an existing directory is taken. Files are
            ' skipped, and if none qualify the path stays as it was.
            For Each varFile As String In CType(e.Data.GetData(DataFormats.FileDrop), String())
                If System.IO.Directory.Exists(varFile) = True Then
                    GP_SetPathName(varFile)
                    Exit For
                End If
            Next
            e.Effect = DragDropEffects.Copy

            ' The drag comes from another window, so the form is brought back to the front by its
            ' title. A failure to find that window is swallowed.
            If g_strWindowName.Length = 0 Then g_strWindowName = Me.TopLevelControl.Text
            Try
                AppActivate(g_strWindowName)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub TXT_PATHNAME_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        ' Only file-drop data gets the Copy effect; any other data keeps the default effect and is
        ' refused.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub TXT_PATHNAME_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        ' Recomputes how many half-width characters fit across the current width, for mode 0
        ' shortening.
        g_intDispFileNameBytes = FP_GetLengthShowable(Me)

        ' 空のメニューは最初の１回だけ作る(UseContextMenu の削除メニューを置き換えない)
        If Me.ContextMenuStrip Is Nothing Then Me.ContextMenuStrip = New ContextMenuStrip
        ' Reapplies the default tooltip on every resize, replacing any full-path tooltip that
        ' GP_SetPathName set.
        Me.ToolTip1.SetToolTip(Me, g_strToolTipText)
    End Sub

    Private Sub ContextDelete_Click(sender As System.Object, e As System.EventArgs)
        GP_ClearPathName(e)
    End Sub

    Private Sub GP_ShowFolderBrowserDialog()
        ' The process current directory is moved to the stored path while the dialog is open and
        ' put back afterwards.
        Dim strCurrentPath As String = My.Computer.FileSystem.CurrentDirectory
        If g_strPathName.Length <> 0 AndAlso System.IO.Directory.Exists(g_strPathName) = True Then
            My.Computer.FileSystem.CurrentDirectory = g_strPathName
        End If

        Using objDIAG As New FolderBrowserDialog
            With objDIAG
                .Description = g_strDescriptionText
                .SelectedPath = g_strPathName
                .ShowNewFolderButton = False
                Dim objResult As Windows.Forms.DialogResult = .ShowDialog(Me.TopLevelControl)
                ' Repaints the owner form after the dialog closes, before any Entried handler
                ' runs.
                Me.TopLevelControl.Refresh()
                Application.DoEvents()
                If objResult = Windows.Forms.DialogResult.OK Then
                    GP_SetPathName(.SelectedPath)
                End If
            End With
        End Using

        My.Computer.FileSystem.CurrentDirectory = strCurrentPath
    End Sub

    Private Sub GP_SetPathName(strPathName As String, Optional e As EventArgs = Nothing)
        ' The previous path is kept so events fire only on a real change.
        Dim strBackPath As String = g_strPathName

        g_strPathName = strPathName
        Select Case g_intDispMode
            Case 1
                Me.Text = FP_GetFileName(g_strPathName)
                Me.ToolTip1.SetToolTip(Me, g_strPathName)
            Case 2
                Me.Text = FP_GetFileName(g_strPathName)
                Me.ToolTip1.SetToolTip(Me, Nothing)
            Case Else
                ' The tooltip shows the full path only when the shortened text differs from it.
                Dim strDispName As String = FP_GetDispPathName(g_strPathName, g_intDispFileNameBytes)
                Me.Text = strDispName
                If strDispName <> g_strPathName Then
                    Me.ToolTip1.SetToolTip(Me, g_strPathName)
                Else
                    Me.ToolTip1.SetToolTip(Me, Nothing)
                End If

        End Select

        ' Setting the same path again raises nothing, and an empty string raises Deleted. Callers
        ' in this class pass no e, so handlers receive Nothing.
        If g_strPathName <> strBackPath Then
            If strPathName.Length <> 0 Then
                RaiseEvent Entried(Me, e)
            Else
                RaiseEvent Deleted(Me, e)
            End If
        End If
    End Sub

    Private Sub GP_ClearPathName(Optional e As EventArgs = Nothing)
        Dim strBackPath As String = g_strPathName
        g_strPathName = String.Empty
        Me.Text = String.Empty
        Me.ToolTip1.SetToolTip(Me, Nothing)
        ' Deleted is raised only if a path was stored; clearing an empty control is silent.
        If strBackPath.Length <> 0 Then
            RaiseEvent Deleted(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Returns 1 when no path is set, 0 when the directory exists, 2 when it does not, and 9 when
    ''' the check throws.
    ''' </summary>
    Private Function FP_GetErrValue() As Integer
        If g_strPathName.Length = 0 Then
            Return 1
        End If

        Try
            If IO.Directory.Exists(g_strPathName) = True Then
                Return 0
            Else
                Return 2
            End If
        Catch ex As Exception
            Return 9
        End Try
    End Function

    Private Function FP_GetErrMSG() As String
        Dim strTempText As String = g_strTitle
        ' Cuts the title at its last "の", so "出力先のフォルダ名" becomes "出力先". The default title has no
        ' "の" and is used whole.
        If g_strTitle.Contains("の") Then
            strTempText = g_strTitle.Substring(0, g_strTitle.LastIndexOf("の"))
        End If

        If g_strPathName.Length = 0 Then
            Return "「" & strTempText & "」が指定されていません。"
        End If

        Try
            If IO.Directory.Exists(g_strPathName) = True Then
                ' Empty text means valid, matching ErrValue 0.
                Return String.Empty
            Else
                Return "「" & strTempText & "」のフォルダが実在しません。" & vbNewLine & g_strPathName
            End If
        Catch ex As Exception
            Return "「" & strTempText & "」I/Oエラー" & vbNewLine & ex.Message & vbNewLine & g_strPathName
        End Try
    End Function

    Public Sub ShowFolderBrowserDialog()
        GP_ShowFolderBrowserDialog()
    End Sub

    ''' <summary>
    ''' Exposes the module's shortening with a caller-chosen budget, independent of this control's
    ''' width.
    ''' </summary>
    Public Function GetDispPathName(FullPathName As String, DispByteSize As Integer) As String
        Return FP_GetDispPathName(FullPathName, DispByteSize)
    End Function

    Public Property PathName() As String
        Get
            Return g_strPathName
        End Get
        Set(ByVal Value As String)
            ' The length is used as a Boolean: non-zero sets the path, zero clears it. A Nothing
            ' value fails at Length.
            If Value.Length Then
                GP_SetPathName(Value)
            Else
                GP_ClearPathName()
            End If
        End Set
    End Property

    Public WriteOnly Property DispMode() As Integer
        Set(ByVal intMode As Integer)
            ' Only used on the next path set; the current Text is not redrawn.
            g_intDispMode = intMode
        End Set
    End Property

    Public WriteOnly Property DispFileNameBytes() As Integer
        Set(ByVal intByte As Integer)
            g_intDispFileNameBytes = intByte
        End Set
    End Property

    Public WriteOnly Property Title() As String
        Set(ByVal strTitle As String)
            g_strTitle = strTitle
        End Set
    End Property

    Public WriteOnly Property DescriptionText() As String
        Set(ByVal strDescriptionText As String)
            g_strDescriptionText = strDescriptionText
        End Set
    End Property

    Public WriteOnly Property WindowName() As String
        Set(ByVal strWindowName As String)
            g_strWindowName = strWindowName
        End Set
    End Property

    Public WriteOnly Property DefaultToolTipText() As String
        Set(ByVal strToolTipText As String)
            g_strToolTipText = strToolTipText
        End Set
    End Property

    Public WriteOnly Property ContextMenuText() As String
        Set(ByVal strContextMenuText As String)
            g_strContextMenuText = strContextMenuText
        End Set
    End Property

    Public WriteOnly Property ContextMenuToolTipText() As String
        Set(ByVal strContextMenuToolTipText As String)
            g_strContextMenuToolTipText = strContextMenuToolTipText
        End Set
    End Property

    Public WriteOnly Property UseContextMenu() As Boolean
        Set(ByVal blnUseContextMenu As Boolean)
            ' Acts only on a change of state. Turning it on builds a new strip with one delete
            ' item from the current menu texts, so ContextMenuText and ContextMenuToolTipText must
            ' be set before this.
            If blnUseContextMenu = True AndAlso g_blnUseContextMenu = False Then
                Dim cmsContext As New ContextMenuStrip
                Dim menuItem As New ToolStripMenuItem

                Me.ContextMenuStrip = cmsContext
                cmsContext.Items.Add(menuItem)
                menuItem.Text = g_strContextMenuText
                menuItem.ToolTipText = g_strContextMenuToolTipText
                AddHandler menuItem.Click, AddressOf ContextDelete_Click

                g_blnUseContextMenu = True
            ElseIf blnUseContextMenu = False AndAlso g_blnUseContextMenu = True Then
                Try
                    ' Only the items are removed; the now-empty strip stays attached, and Resize
                    ' will not replace it.
                    Me.ContextMenuStrip.Items.Clear()
                Catch ex As Exception
                End Try
                g_blnUseContextMenu = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Recomputed from the disk on each read.
    ''' </summary>
    Public ReadOnly Property ErrValue() As Integer
        Get
            Return FP_GetErrValue()
        End Get
    End Property

    Public ReadOnly Property ErrMSG() As String
        Get
            Return FP_GetErrMSG()
        End Get
    End Property

#End Region
End Class
