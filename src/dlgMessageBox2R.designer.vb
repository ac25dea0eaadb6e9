<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgMessageBox2R
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgMessageBox2R))
        Me.PNL_IMAGE = New System.Windows.Forms.Panel()
        Me.IMG_INFORMATION = New System.Windows.Forms.Label()
        Me.IMG_EXCLAMATION = New System.Windows.Forms.Label()
        Me.IMG_QUESTION = New System.Windows.Forms.Label()
        Me.IMG_ERROR = New System.Windows.Forms.Label()
        Me.PNL_BUTTON = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MNU_COPY_MESSAGE = New System.Windows.Forms.ToolStripMenuItem()
        Me.PNL_IMAGE2 = New System.Windows.Forms.Panel()
        Me.PNL_TEXT = New System.Windows.Forms.Panel()
        Me.LBL_MSG = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PNL_IMAGE.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.PNL_IMAGE2.SuspendLayout()
        Me.PNL_TEXT.SuspendLayout()
        Me.SuspendLayout()
        '
        'PNL_IMAGE
        '
        Me.PNL_IMAGE.AutoSize = True
        Me.PNL_IMAGE.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PNL_IMAGE.Controls.Add(Me.IMG_INFORMATION)
        Me.PNL_IMAGE.Controls.Add(Me.IMG_EXCLAMATION)
        Me.PNL_IMAGE.Controls.Add(Me.IMG_QUESTION)
        Me.PNL_IMAGE.Controls.Add(Me.IMG_ERROR)
        Me.PNL_IMAGE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PNL_IMAGE.Location = New System.Drawing.Point(0, 0)
        Me.PNL_IMAGE.Margin = New System.Windows.Forms.Padding(0)
        Me.PNL_IMAGE.MinimumSize = New System.Drawing.Size(60, 32)
        Me.PNL_IMAGE.Name = "PNL_IMAGE"
        Me.PNL_IMAGE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PNL_IMAGE.Size = New System.Drawing.Size(60, 61)
        Me.PNL_IMAGE.TabIndex = 2
        '
        'IMG_INFORMATION
        '
        Me.IMG_INFORMATION.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IMG_INFORMATION.Image = CType(resources.GetObject("IMG_INFORMATION.Image"), System.Drawing.Image)
        Me.IMG_INFORMATION.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.IMG_INFORMATION.Location = New System.Drawing.Point(0, 0)
        Me.IMG_INFORMATION.Name = "IMG_INFORMATION"
        Me.IMG_INFORMATION.Size = New System.Drawing.Size(60, 61)
        Me.IMG_INFORMATION.TabIndex = 3
        '
        'IMG_EXCLAMATION
        '
        Me.IMG_EXCLAMATION.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IMG_EXCLAMATION.Image = CType(resources.GetObject("IMG_EXCLAMATION.Image"), System.Drawing.Image)
        Me.IMG_EXCLAMATION.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.IMG_EXCLAMATION.Location = New System.Drawing.Point(0, 0)
        Me.IMG_EXCLAMATION.Margin = New System.Windows.Forms.Padding(0)
        Me.IMG_EXCLAMATION.Name = "IMG_EXCLAMATION"
        Me.IMG_EXCLAMATION.Size = New System.Drawing.Size(60, 61)
        Me.IMG_EXCLAMATION.TabIndex = 5
        Me.IMG_EXCLAMATION.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'IMG_QUESTION
        '
        Me.IMG_QUESTION.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IMG_QUESTION.Image = CType(resources.GetObject("IMG_QUESTION.Image"), System.Drawing.Image)
        Me.IMG_QUESTION.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.IMG_QUESTION.Location = New System.Drawing.Point(0, 0)
        Me.IMG_QUESTION.Margin = New System.Windows.Forms.Padding(0)
        Me.IMG_QUESTION.Name = "IMG_QUESTION"
        Me.IMG_QUESTION.Size = New System.Drawing.Size(60, 61)
        Me.IMG_QUESTION.TabIndex = 4
        '
        'IMG_ERROR
        '
        Me.IMG_ERROR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IMG_ERROR.Image = CType(resources.GetObject("IMG_ERROR.Image"), System.Drawing.Image)
        Me.IMG_ERROR.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.IMG_ERROR.Location = New System.Drawing.Point(0, 0)
        Me.IMG_ERROR.Margin = New System.Windows.Forms.Padding(0)
        Me.IMG_ERROR.Name = "IMG_ERROR"
        Me.IMG_ERROR.Size = New System.Drawing.Size(60, 61)
        Me.IMG_ERROR.TabIndex = 2
        '
        'PNL_BUTTON
        '
        Me.PNL_BUTTON.AutoSize = True
        Me.PNL_BUTTON.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.PNL_BUTTON.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PNL_BUTTON.Location = New System.Drawing.Point(0, 61)
        Me.PNL_BUTTON.Margin = New System.Windows.Forms.Padding(0)
        Me.PNL_BUTTON.MaximumSize = New System.Drawing.Size(0, 50)
        Me.PNL_BUTTON.MinimumSize = New System.Drawing.Size(0, 50)
        Me.PNL_BUTTON.Name = "PNL_BUTTON"
        Me.PNL_BUTTON.Size = New System.Drawing.Size(294, 50)
        Me.PNL_BUTTON.TabIndex = 2
        '
        'Button1
        '
        Me.Button1.AutoSize = True
        Me.Button1.BackColor = System.Drawing.Color.GhostWhite
        Me.Button1.Location = New System.Drawing.Point(13, 71)
        Me.Button1.MinimumSize = New System.Drawing.Size(85, 30)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(85, 30)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.AutoSize = True
        Me.Button2.BackColor = System.Drawing.Color.GhostWhite
        Me.Button2.Location = New System.Drawing.Point(103, 71)
        Me.Button2.MinimumSize = New System.Drawing.Size(85, 30)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(85, 30)
        Me.Button2.TabIndex = 0
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.AutoSize = True
        Me.Button3.BackColor = System.Drawing.Color.GhostWhite
        Me.Button3.Location = New System.Drawing.Point(195, 71)
        Me.Button3.MinimumSize = New System.Drawing.Size(85, 30)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(85, 30)
        Me.Button3.TabIndex = 0
        Me.Button3.Text = "Button3"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNU_COPY_MESSAGE})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.ShowImageMargin = False
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(232, 26)
        '
        'MNU_COPY_MESSAGE
        '
        Me.MNU_COPY_MESSAGE.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MNU_COPY_MESSAGE.Name = "MNU_COPY_MESSAGE"
        Me.MNU_COPY_MESSAGE.Size = New System.Drawing.Size(231, 22)
        Me.MNU_COPY_MESSAGE.Text = "メッセージ(テキスト全文)をコピー(&C)"
        '
        'PNL_IMAGE2
        '
        Me.PNL_IMAGE2.Controls.Add(Me.PNL_IMAGE)
        Me.PNL_IMAGE2.Dock = System.Windows.Forms.DockStyle.Left
        Me.PNL_IMAGE2.Location = New System.Drawing.Point(0, 0)
        Me.PNL_IMAGE2.MaximumSize = New System.Drawing.Size(60, 0)
        Me.PNL_IMAGE2.MinimumSize = New System.Drawing.Size(60, 0)
        Me.PNL_IMAGE2.Name = "PNL_IMAGE2"
        Me.PNL_IMAGE2.Size = New System.Drawing.Size(60, 61)
        Me.PNL_IMAGE2.TabIndex = 4
        '
        'PNL_TEXT
        '
        Me.PNL_TEXT.AutoSize = True
        Me.PNL_TEXT.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PNL_TEXT.Controls.Add(Me.LBL_MSG)
        Me.PNL_TEXT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PNL_TEXT.Location = New System.Drawing.Point(60, 0)
        Me.PNL_TEXT.Name = "PNL_TEXT"
        Me.PNL_TEXT.Padding = New System.Windows.Forms.Padding(3, 10, 6, 10)
        Me.PNL_TEXT.Size = New System.Drawing.Size(234, 61)
        Me.PNL_TEXT.TabIndex = 5
        '
        'LBL_MSG
        '
        Me.LBL_MSG.AutoSize = True
        Me.LBL_MSG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBL_MSG.Location = New System.Drawing.Point(3, 10)
        Me.LBL_MSG.Margin = New System.Windows.Forms.Padding(3, 9, 6, 9)
        Me.LBL_MSG.MinimumSize = New System.Drawing.Size(227, 40)
        Me.LBL_MSG.Name = "LBL_MSG"
        Me.LBL_MSG.Size = New System.Drawing.Size(227, 40)
        Me.LBL_MSG.TabIndex = 1
        Me.LBL_MSG.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dlgMessageBox2R
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(294, 111)
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.PNL_TEXT)
        Me.Controls.Add(Me.PNL_IMAGE2)
        Me.Controls.Add(Me.PNL_BUTTON)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1024, 768)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(310, 150)
        Me.Name = "dlgMessageBox2R"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TopMost = True
        Me.PNL_IMAGE.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.PNL_IMAGE2.ResumeLayout(False)
        Me.PNL_IMAGE2.PerformLayout()
        Me.PNL_TEXT.ResumeLayout(False)
        Me.PNL_TEXT.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PNL_BUTTON As System.Windows.Forms.Panel
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MNU_COPY_MESSAGE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PNL_IMAGE2 As System.Windows.Forms.Panel
    Friend WithEvents PNL_TEXT As System.Windows.Forms.Panel
    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents Button2 As System.Windows.Forms.Button
    Public WithEvents Button3 As System.Windows.Forms.Button
    Public WithEvents PNL_IMAGE As System.Windows.Forms.Panel
    Public WithEvents IMG_EXCLAMATION As System.Windows.Forms.Label
    Public WithEvents IMG_QUESTION As System.Windows.Forms.Label
    Public WithEvents IMG_INFORMATION As System.Windows.Forms.Label
    Public WithEvents IMG_ERROR As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents LBL_MSG As System.Windows.Forms.Label
End Class
