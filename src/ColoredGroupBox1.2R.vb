' Draws a group box whose frame is painted in a settable color. OnPaint replaces the base painting
' entirely. It measures the caption and draws a solid border that starts halfway down the caption
' height. It then blanks a strip behind the caption with the back color and writes the caption
' over that strip. The three properties are read only by this paint pass.
Imports Microsoft.VisualBasic

''' <summary>
''' 線の色を変更できるGroupBoxコントール
''' </summary>
Public Class ColoredGroupBox1
    Inherits Windows.Forms.GroupBox

    Private g_objBorderColor As Color
    Private g_intAddWidth As Integer = 0
    Private g_intAdjustHeight As Integer = 10

    Public Sub New()
        MyBase.New()
        g_objBorderColor = Color.DarkGray
    End Sub

    ''' <summary>
    ''' GroupBoxを描画する
    ''' </summary>
    ''' <param name="e">事前に用意されているPaintEventArgs</param>
    Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)

        '文字列のサイズを取得する
        Dim txtSize As Size = TextRenderer.MeasureText(Me.Text, Me.Font)

        ' y is the caption height used to place the frame's top edge, and w is the width of the
        ' gap cut out for the caption; with no text there is no gap and AdjustHeight alone sets
        ' the offset.
        Dim y, w As Integer
        If Me.Text.Length <> 0 Then
            y = txtSize.Height
            w = txtSize.Width
        Else
            y = Me.g_intAdjustHeight
            w = 0
        End If
        ' Example: Height 100 and caption height 15 give y1 = CInt(7.5) = 8 and y2 = CInt(92.5) =
        ' 92, so the frame covers rows 8 through 99.
        Dim y1 As Integer = CInt(y / 2)
        Dim y2 As Integer = CInt(Math.Max(0, Me.Height - y / 2))

        ' 文字列の高さがグループボックス高さ以上の場合縮小する
        If y > Me.Height - 1 Then txtSize.Height = Me.Height - 1

        '枠の範囲を決定する()
        Dim rctBorder As Rectangle
        rctBorder = New Rectangle(0, y1, Me.Width, y2)

        '四角を書く範囲を決定する
        Dim rctRectangle As Rectangle
        'グループボックス上の文字列から四角の描画を開始する
        rctRectangle = New Rectangle(6, 0, w + Me.g_intAddWidth, txtSize.Height)

        '枠を書く
        ControlPaint.DrawBorder(e.Graphics, rctBorder, g_objBorderColor, _
                           ButtonBorderStyle.Solid)

        '文字列の後ろを四角で塗りつぶす
        Using objBrush As New SolidBrush(Me.BackColor)
            e.Graphics.FillRectangle(objBrush, rctRectangle)
        End Using

        'Groupboxのテキストをクライアントのテキスト表示領域に書く
        Using objBrush As New SolidBrush(Me.ForeColor)
            e.Graphics.DrawString(Me.Text, Me.Font, _
                           objBrush, rctRectangle)
        End Using

    End Sub

    ''' <summary>
    ''' Setting this does not request a repaint, so the new color appears on the next paint.
    ''' </summary>
    Public Property BorderColor() As Color
        Get
            Return g_objBorderColor
        End Get
        Set(ByVal value As Color)
            g_objBorderColor = value
        End Set
    End Property

    ''' <summary>
    ''' Extra pixels added to the caption strip width, widening both the gap in the frame and the
    ''' text layout box.
    ''' </summary>
    Public Property AddWidth() As Integer
        Get
            Return g_intAddWidth
        End Get
        Set(ByVal value As Integer)
            g_intAddWidth = value
        End Set
    End Property

    Public Property AdjustHeight() As Integer
        Get
            Return g_intAdjustHeight
        End Get
        Set(ByVal value As Integer)
            g_intAdjustHeight = value
        End Set
    End Property

End Class
