''' <summary>
''' Shared helpers for the path controls. They fit a path into a width budget counted in half-width
''' units by cutting leading folders, measure how many characters a text box or grid column shows,
''' and split file names, folders and extensions, with URL handling for names. FP_GetLengthShowable
''' supplies the budget that FP_GetDispPathName and FP_GetByteLength then work against. Fonts,
''' read-only colours and a shared message-box object are kept here for other forms.
''' </summary>
Module modPathFileControl
#Region "Constant Declaration"
    Friend Const g_cnsStdFontName As String = "ＭＳ ゴシック"
    Friend Const g_cnsStdFontNameP As String = "ＭＳ Ｐゴシック"
    Friend Const g_cnsFontSize900 As Single = 9.0!
    Friend Const g_cnsFontSize975 As Single = 9.75!
    Private ReadOnly g_cnsYen As String = System.IO.Path.DirectorySeparatorChar
    Friend g_objReadOnlyForeColor As System.Drawing.Color = System.Drawing.Color.Blue
    Friend g_objReadOnlyBackColor As System.Drawing.Color = System.Drawing.Color.White

#End Region
#Region "MessageBOX Declaration"
    Friend MessageBox2 As New clsMessageBox2R
#End Region

    Friend Function FP_GetDispPathName(strPathName As String, intDispPathNameSize As Integer) As String
        ' Paths that already fit are returned unchanged.
        If FP_GetByteLength(strPathName) <= intDispPathNameSize Then
            Return strPathName
        End If

        Dim blnYen As Boolean, arrSP As String(), strDispPathName As String = strPathName, strHeadPath As String, strTailPath As String
        ' A UNC path starting with two separators keeps its server name in the head.
        If strPathName.StartsWith(g_cnsYen & g_cnsYen) = True Then
            blnYen = True
            arrSP = strPathName.Substring(2).Split(g_cnsYen)
        Else
            blnYen = False
            arrSP = strPathName.Split(g_cnsYen)
        End If
        If blnYen = True Then
            strHeadPath = g_cnsYen & g_cnsYen & arrSP(0) & g_cnsYen
        Else
            strHeadPath = arrSP(0) & g_cnsYen
        End If
        Dim i As Integer, j As Integer
        ' Drops leading folders one at a time, keeping the head. For "C:\aa\bb\cc.txt" with budget
        ' 16: "C:\...\aa\bb\cc.txt" is 19, then "C:\...\bb\cc.txt" is 16 and is returned. If even
        ' the last part alone is too long, that last candidate is still returned over budget.
        For i = 1 To arrSP.GetUpperBound(0)
            strTailPath = arrSP(i)
            For j = i + 1 To arrSP.GetUpperBound(0)
                strTailPath = strTailPath & g_cnsYen & arrSP(j)
            Next

            ' The marker is written with a literal backslash, not the platform separator.
            strDispPathName = strHeadPath & "...\" & strTailPath
            If FP_GetByteLength(strDispPathName) <= intDispPathNameSize Then Exit For
        Next
        Return strDispPathName
    End Function

    Friend Function FP_GetByteLength(strTEXT As String) As Integer
        Dim i As Integer = 0, strChar As String, intAsc As Integer
        FP_GetByteLength = 0

        '文字数分返す
        Do While i < strTEXT.Length
            strChar = strTEXT.Substring(i, 1)
            intAsc = Asc(strChar) 'ユニコードコード値の取得

            ' Characters for which Asc gives 0–255 count 1, all others 2, so "aあ" measures 3.
            If intAsc >= 0 AndAlso intAsc <= 255 Then
                'ユニコードコードが255以下であれば半角扱い
                FP_GetByteLength = FP_GetByteLength + 1
            Else
                '全角扱い
                FP_GetByteLength = FP_GetByteLength + 2
            End If

            i = i + 1
        Loop
    End Function

    Friend Function FP_GetFileName(strFileName As String) As String
        If strFileName.Length = 0 Then Return String.Empty

        Dim strTemp As String = strFileName.ToUpper

        ' The scheme check ignores case because the comparison is done on an upper-cased copy.
        If strTemp.StartsWith("HTTP://") OrElse strTemp.StartsWith("HTTPS://") OrElse _
            strTemp.StartsWith("FTP://") OrElse strTemp.StartsWith("FTPS://") Then
            Dim i As Integer = InStrRev(strFileName, "/")
            If i >= 1 Then
                Return strFileName.Substring(i)
            Else
                Return strFileName
            End If

        Else
            Try
                ' Names that FileInfo rejects come back unchanged.
                Return (New System.IO.FileInfo(strFileName)).Name
            Catch ex As Exception
                Return strFileName
            End Try
        End If
    End Function

    Friend Function FP_GetPathName(strFileName As String) As String
        If strFileName.Length = 0 Then Return String.Empty

        Dim fiFile As New System.IO.FileInfo(strFileName)
        Return fiFile.DirectoryName
    End Function

    Friend Function FP_GetFileExtension(strFileName As String) As String
        If strFileName.Length = 0 Then Return String.Empty

        Dim fiFile As New System.IO.FileInfo(strFileName)
        Return fiFile.Extension
    End Function

    ''' <summary>
    ''' Fills the box with 5000 "a" characters and finds the first index whose left edge reaches the
    ''' width; the index before it is the count that fits. The box's Text is overwritten and left
    ''' empty on return.
    ''' </summary>
    Friend Function FP_GetLengthShowable(objTextBox As TextBox) As Integer
        Const intLengthTEXT As Integer = 5000
        With objTextBox
            FP_GetLengthShowable = 0
            Dim intWidth As Integer = .Width
            .Text = New String("a"c, intLengthTEXT)
            Do While FP_GetLengthShowable <= .TextLength
                If .GetPositionFromCharIndex(FP_GetLengthShowable).X >= intWidth Then
                    FP_GetLengthShowable -= 1
                    Exit Do
                End If
                FP_GetLengthShowable += 1
            Loop
            .Text = String.Empty
        End With
    End Function

    Friend Function FP_GetLengthShowableDGV(objDGV As DataGridView) As Integer
        Dim objTextBox As New TextBox

        ' Uses column 0's own font if set, else the grid font, and subtracts 6 from the width as a
        ' margin before measuring in a temporary box.
        Dim varFont As Drawing.Font = If(objDGV.Columns(0).DefaultCellStyle.Font, objDGV.Font), intWidth As Integer
        intWidth = objDGV.Columns(0).Width - 6
        objTextBox.Font = varFont
        objTextBox.Width = intWidth
        FP_GetLengthShowableDGV = FP_GetLengthShowable(objTextBox)
        objTextBox.Dispose()
    End Function

End Module
