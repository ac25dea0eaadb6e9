Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmExcelVBAMakeModuleList
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <DebuggerNonUserCode()>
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
    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExcelVBAMakeModuleList))
        Me.BTN_OK = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.BTN_CANCEL = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.STS_STATUS = New System.Windows.Forms.ToolStripStatusLabel
        Me.CBO_SYSTEM_TITLE = New System.Windows.Forms.ComboBox
        Me.BTN_PATHNAME = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.GRB_INSTANCE = New ExcelVBAMakeModuleList.ColoredGroupBox1
        Me.OPT_OLD_INSTANCE = New System.Windows.Forms.RadioButton
        Me.OPT_NEW_INSTANCE = New System.Windows.Forms.RadioButton
        Me.PNL_GUIDE = New System.Windows.Forms.Panel
        Me.LBL_GUIDE = New System.Windows.Forms.Label
        Me.CCN_PATHNAME = New ExcelVBAMakeModuleList.TXT_PATHNAME
        Me.GRB_MODE = New ExcelVBAMakeModuleList.ColoredGroupBox1
        Me.CHK_EXT_XLSB = New System.Windows.Forms.CheckBox
        Me.CHK_EXT_XLAM = New System.Windows.Forms.CheckBox
        Me.CHK_EXT_XLSM = New System.Windows.Forms.CheckBox
        Me.CHK_EXT_XLA = New System.Windows.Forms.CheckBox
        Me.CHK_EXT_XLS = New System.Windows.Forms.CheckBox
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.MNU_DELETE_TITLE = New System.Windows.Forms.ToolStripMenuItem
        Me.MNU_GUIDE = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CHK_ALL_TOTAL = New System.Windows.Forms.CheckBox
        Me.StatusStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GRB_INSTANCE.SuspendLayout()
        Me.PNL_GUIDE.SuspendLayout()
        Me.GRB_MODE.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTN_OK
        '
        Me.BTN_OK.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BTN_OK.ForeColor = System.Drawing.Color.Red
        Me.BTN_OK.Location = New System.Drawing.Point(461, 121)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(200, 30)
        Me.BTN_OK.TabIndex = 5
        Me.BTN_OK.Text = "処理開始"
        Me.BTN_OK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Green
        Me.Label1.Location = New System.Drawing.Point(15, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "ルートフォルダ"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label1, "フォルダウィンドウからの" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ドラッグ＆ドロップで登録できます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ソリューションフ" & _
                "ァイル(*.sln)をドラッグして下さい。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Green
        Me.Label2.Location = New System.Drawing.Point(7, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "システムタイトル"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label2, "プルダウンリストから選択するか、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "新しいシステムタイトルを入力します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "新しいシステムタイトルを入" & _
                "力して検索処理の実行すると" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "次回からはその新しいシステムタイトルが" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "プルダウンリストに追加されます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'BTN_CANCEL
        '
        Me.BTN_CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_CANCEL.Location = New System.Drawing.Point(0, 0)
        Me.BTN_CANCEL.Name = "BTN_CANCEL"
        Me.BTN_CANCEL.Size = New System.Drawing.Size(0, 0)
        Me.BTN_CANCEL.TabIndex = 8
        Me.BTN_CANCEL.TabStop = False
        Me.BTN_CANCEL.Text = "Cancel"
        Me.BTN_CANCEL.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.STS_STATUS})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 282)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.ShowItemToolTips = True
        Me.StatusStrip1.Size = New System.Drawing.Size(671, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 10
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'STS_STATUS
        '
        Me.STS_STATUS.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.STS_STATUS.Name = "STS_STATUS"
        Me.STS_STATUS.Size = New System.Drawing.Size(131, 17)
        Me.STS_STATUS.Text = "ToolStripStatusLabel1"
        Me.STS_STATUS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBO_SYSTEM_TITLE
        '
        Me.CBO_SYSTEM_TITLE.FormattingEnabled = True
        Me.CBO_SYSTEM_TITLE.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.CBO_SYSTEM_TITLE.Location = New System.Drawing.Point(106, 7)
        Me.CBO_SYSTEM_TITLE.MaxLength = 100
        Me.CBO_SYSTEM_TITLE.Name = "CBO_SYSTEM_TITLE"
        Me.CBO_SYSTEM_TITLE.Size = New System.Drawing.Size(553, 21)
        Me.CBO_SYSTEM_TITLE.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.CBO_SYSTEM_TITLE, "プルダウンリストから選択するか、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "新しいシステムタイトルを入力します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "新しいシステムタイトルを入" & _
                "力して検索処理の実行すると" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "次回からはその新しいシステムタイトルが" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "プルダウンリストに追加されます。")
        '
        'BTN_PATHNAME
        '
        Me.BTN_PATHNAME.Location = New System.Drawing.Point(641, 34)
        Me.BTN_PATHNAME.Name = "BTN_PATHNAME"
        Me.BTN_PATHNAME.Size = New System.Drawing.Size(19, 22)
        Me.BTN_PATHNAME.TabIndex = 2
        Me.BTN_PATHNAME.TabStop = False
        Me.BTN_PATHNAME.Text = "-"
        Me.ToolTip1.SetToolTip(Me.BTN_PATHNAME, "フォルダの指定はこの参照ボタンの他、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "フォルダウィンドウからのドラッグ＆ドロップでも" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "登録できます。")
        Me.BTN_PATHNAME.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CHK_ALL_TOTAL)
        Me.Panel1.Controls.Add(Me.GRB_INSTANCE)
        Me.Panel1.Controls.Add(Me.PNL_GUIDE)
        Me.Panel1.Controls.Add(Me.CCN_PATHNAME)
        Me.Panel1.Controls.Add(Me.CBO_SYSTEM_TITLE)
        Me.Panel1.Controls.Add(Me.GRB_MODE)
        Me.Panel1.Controls.Add(Me.BTN_OK)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.BTN_PATHNAME)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(671, 258)
        Me.Panel1.TabIndex = 0
        Me.Panel1.TabStop = True
        '
        'GRB_INSTANCE
        '
        Me.GRB_INSTANCE.AddWidth = 4
        Me.GRB_INSTANCE.AdjustHeight = 10
        Me.GRB_INSTANCE.BorderColor = System.Drawing.Color.DarkGray
        Me.GRB_INSTANCE.Controls.Add(Me.OPT_OLD_INSTANCE)
        Me.GRB_INSTANCE.Controls.Add(Me.OPT_NEW_INSTANCE)
        Me.GRB_INSTANCE.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GRB_INSTANCE.ForeColor = System.Drawing.Color.Purple
        Me.GRB_INSTANCE.Location = New System.Drawing.Point(10, 107)
        Me.GRB_INSTANCE.Name = "GRB_INSTANCE"
        Me.GRB_INSTANCE.Size = New System.Drawing.Size(445, 39)
        Me.GRB_INSTANCE.TabIndex = 3
        Me.GRB_INSTANCE.TabStop = False
        Me.GRB_INSTANCE.Text = "出力するExcelインスタンス指定"
        '
        'OPT_OLD_INSTANCE
        '
        Me.OPT_OLD_INSTANCE.AutoSize = True
        Me.OPT_OLD_INSTANCE.ForeColor = System.Drawing.Color.Blue
        Me.OPT_OLD_INSTANCE.Location = New System.Drawing.Point(186, 17)
        Me.OPT_OLD_INSTANCE.Name = "OPT_OLD_INSTANCE"
        Me.OPT_OLD_INSTANCE.Size = New System.Drawing.Size(240, 17)
        Me.OPT_OLD_INSTANCE.TabIndex = 1
        Me.OPT_OLD_INSTANCE.Text = "既存インスタンス(既に開いているExcel)"
        Me.ToolTip1.SetToolTip(Me.OPT_OLD_INSTANCE, "[既存インスタンス(既に開いているExcel)]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "既にExcelが開いている時はそのインスタンス上にワーク" & _
                "ブックを開きます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "以前に開いていたExcelワークブックとは関数等で連携がとれますが、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "本処理中にExcelを操作し" & _
                "てしまうと処理が異常終了してしまいます。")
        Me.OPT_OLD_INSTANCE.UseVisualStyleBackColor = True
        '
        'OPT_NEW_INSTANCE
        '
        Me.OPT_NEW_INSTANCE.AutoSize = True
        Me.OPT_NEW_INSTANCE.Checked = True
        Me.OPT_NEW_INSTANCE.ForeColor = System.Drawing.Color.Blue
        Me.OPT_NEW_INSTANCE.Location = New System.Drawing.Point(28, 17)
        Me.OPT_NEW_INSTANCE.Name = "OPT_NEW_INSTANCE"
        Me.OPT_NEW_INSTANCE.Size = New System.Drawing.Size(117, 17)
        Me.OPT_NEW_INSTANCE.TabIndex = 0
        Me.OPT_NEW_INSTANCE.TabStop = True
        Me.OPT_NEW_INSTANCE.Text = "新規インスタンス"
        Me.ToolTip1.SetToolTip(Me.OPT_NEW_INSTANCE, "[新規インスタンス]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "新しいExcelのインスタンスを起動して、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "その上にワーク" & _
                "ブックを開きます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "以前に開いていたExcelワークブックとは連携がとれなくなりますが、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Excelは" & _
                "複数のインスタンス間ですべてが分離しているわけではないので" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "他のExcelを操作して問題がないわけではありません。")
        Me.OPT_NEW_INSTANCE.UseVisualStyleBackColor = True
        '
        'PNL_GUIDE
        '
        Me.PNL_GUIDE.BackColor = System.Drawing.Color.Tomato
        Me.PNL_GUIDE.Controls.Add(Me.LBL_GUIDE)
        Me.PNL_GUIDE.Location = New System.Drawing.Point(8, 156)
        Me.PNL_GUIDE.Name = "PNL_GUIDE"
        Me.PNL_GUIDE.Padding = New System.Windows.Forms.Padding(1)
        Me.PNL_GUIDE.Size = New System.Drawing.Size(651, 94)
        Me.PNL_GUIDE.TabIndex = 15
        '
        'LBL_GUIDE
        '
        Me.LBL_GUIDE.BackColor = System.Drawing.Color.Bisque
        Me.LBL_GUIDE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBL_GUIDE.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBL_GUIDE.ForeColor = System.Drawing.Color.Blue
        Me.LBL_GUIDE.Location = New System.Drawing.Point(1, 1)
        Me.LBL_GUIDE.Margin = New System.Windows.Forms.Padding(1)
        Me.LBL_GUIDE.Name = "LBL_GUIDE"
        Me.LBL_GUIDE.Padding = New System.Windows.Forms.Padding(3)
        Me.LBL_GUIDE.Size = New System.Drawing.Size(649, 92)
        Me.LBL_GUIDE.TabIndex = 15
        Me.LBL_GUIDE.Text = resources.GetString("LBL_GUIDE.Text")
        '
        'CCN_PATHNAME
        '
        Me.CCN_PATHNAME.AllowDrop = True
        Me.CCN_PATHNAME.BackColor = System.Drawing.Color.White
        Me.CCN_PATHNAME.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CCN_PATHNAME.Location = New System.Drawing.Point(106, 35)
        Me.CCN_PATHNAME.MaxLength = 1024
        Me.CCN_PATHNAME.Name = "CCN_PATHNAME"
        Me.CCN_PATHNAME.PathName = ""
        Me.CCN_PATHNAME.ReadOnly = True
        Me.CCN_PATHNAME.Size = New System.Drawing.Size(535, 20)
        Me.CCN_PATHNAME.TabIndex = 1
        '
        'GRB_MODE
        '
        Me.GRB_MODE.AddWidth = 4
        Me.GRB_MODE.AdjustHeight = 10
        Me.GRB_MODE.BorderColor = System.Drawing.Color.DarkGray
        Me.GRB_MODE.Controls.Add(Me.CHK_EXT_XLSB)
        Me.GRB_MODE.Controls.Add(Me.CHK_EXT_XLAM)
        Me.GRB_MODE.Controls.Add(Me.CHK_EXT_XLSM)
        Me.GRB_MODE.Controls.Add(Me.CHK_EXT_XLA)
        Me.GRB_MODE.Controls.Add(Me.CHK_EXT_XLS)
        Me.GRB_MODE.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GRB_MODE.ForeColor = System.Drawing.Color.Purple
        Me.GRB_MODE.Location = New System.Drawing.Point(10, 61)
        Me.GRB_MODE.Name = "GRB_MODE"
        Me.GRB_MODE.Size = New System.Drawing.Size(650, 39)
        Me.GRB_MODE.TabIndex = 2
        Me.GRB_MODE.TabStop = False
        Me.GRB_MODE.Text = "検索ファイル種別"
        '
        'CHK_EXT_XLSB
        '
        Me.CHK_EXT_XLSB.AutoSize = True
        Me.CHK_EXT_XLSB.Checked = True
        Me.CHK_EXT_XLSB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_EXT_XLSB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CHK_EXT_XLSB.ForeColor = System.Drawing.Color.Blue
        Me.CHK_EXT_XLSB.Location = New System.Drawing.Point(532, 17)
        Me.CHK_EXT_XLSB.Name = "CHK_EXT_XLSB"
        Me.CHK_EXT_XLSB.Size = New System.Drawing.Size(68, 17)
        Me.CHK_EXT_XLSB.TabIndex = 4
        Me.CHK_EXT_XLSB.Text = "*.xlsb"
        Me.ToolTip1.SetToolTip(Me.CHK_EXT_XLSB, "[*.xlsb]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "「バイナリ形式ブック」が検索対象になります。")
        Me.CHK_EXT_XLSB.UseVisualStyleBackColor = True
        '
        'CHK_EXT_XLAM
        '
        Me.CHK_EXT_XLAM.AutoSize = True
        Me.CHK_EXT_XLAM.Checked = True
        Me.CHK_EXT_XLAM.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_EXT_XLAM.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CHK_EXT_XLAM.ForeColor = System.Drawing.Color.Blue
        Me.CHK_EXT_XLAM.Location = New System.Drawing.Point(406, 17)
        Me.CHK_EXT_XLAM.Name = "CHK_EXT_XLAM"
        Me.CHK_EXT_XLAM.Size = New System.Drawing.Size(68, 17)
        Me.CHK_EXT_XLAM.TabIndex = 3
        Me.CHK_EXT_XLAM.Text = "*.xlam"
        Me.ToolTip1.SetToolTip(Me.CHK_EXT_XLAM, "[*.xlam]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "「マクロ有効アドイン」が検索対象になります。")
        Me.CHK_EXT_XLAM.UseVisualStyleBackColor = True
        '
        'CHK_EXT_XLSM
        '
        Me.CHK_EXT_XLSM.AutoSize = True
        Me.CHK_EXT_XLSM.Checked = True
        Me.CHK_EXT_XLSM.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_EXT_XLSM.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CHK_EXT_XLSM.ForeColor = System.Drawing.Color.Blue
        Me.CHK_EXT_XLSM.Location = New System.Drawing.Point(280, 17)
        Me.CHK_EXT_XLSM.Name = "CHK_EXT_XLSM"
        Me.CHK_EXT_XLSM.Size = New System.Drawing.Size(68, 17)
        Me.CHK_EXT_XLSM.TabIndex = 2
        Me.CHK_EXT_XLSM.Text = "*.xlsm"
        Me.ToolTip1.SetToolTip(Me.CHK_EXT_XLSM, "[*.xlsm]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "「マクロ有効ワークブック」が検索対象になります。")
        Me.CHK_EXT_XLSM.UseVisualStyleBackColor = True
        '
        'CHK_EXT_XLA
        '
        Me.CHK_EXT_XLA.AutoSize = True
        Me.CHK_EXT_XLA.Checked = True
        Me.CHK_EXT_XLA.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_EXT_XLA.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CHK_EXT_XLA.ForeColor = System.Drawing.Color.Blue
        Me.CHK_EXT_XLA.Location = New System.Drawing.Point(154, 17)
        Me.CHK_EXT_XLA.Name = "CHK_EXT_XLA"
        Me.CHK_EXT_XLA.Size = New System.Drawing.Size(61, 17)
        Me.CHK_EXT_XLA.TabIndex = 1
        Me.CHK_EXT_XLA.Text = "*.xla"
        Me.ToolTip1.SetToolTip(Me.CHK_EXT_XLA, "[*.xla]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "「97-2003形式アドイン」が検索対象になります。")
        Me.CHK_EXT_XLA.UseVisualStyleBackColor = True
        '
        'CHK_EXT_XLS
        '
        Me.CHK_EXT_XLS.AutoSize = True
        Me.CHK_EXT_XLS.Checked = True
        Me.CHK_EXT_XLS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_EXT_XLS.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CHK_EXT_XLS.ForeColor = System.Drawing.Color.Blue
        Me.CHK_EXT_XLS.Location = New System.Drawing.Point(28, 17)
        Me.CHK_EXT_XLS.Name = "CHK_EXT_XLS"
        Me.CHK_EXT_XLS.Size = New System.Drawing.Size(61, 17)
        Me.CHK_EXT_XLS.TabIndex = 0
        Me.CHK_EXT_XLS.Text = "*.xls"
        Me.ToolTip1.SetToolTip(Me.CHK_EXT_XLS, "[*.xls]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "「97-2003形式ワークブック」が検索対象になります。")
        Me.CHK_EXT_XLS.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.MenuStrip1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNU_DELETE_TITLE, Me.MNU_GUIDE})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.ShowItemToolTips = True
        Me.MenuStrip1.Size = New System.Drawing.Size(671, 24)
        Me.MenuStrip1.TabIndex = 19
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MNU_DELETE_TITLE
        '
        Me.MNU_DELETE_TITLE.Name = "MNU_DELETE_TITLE"
        Me.MNU_DELETE_TITLE.Size = New System.Drawing.Size(140, 20)
        Me.MNU_DELETE_TITLE.Text = "システムタイトル削除(&X)"
        Me.MNU_DELETE_TITLE.ToolTipText = "[システムタイトル削除]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "現在選択されているシステ" & _
            "ムタイトルを削除します。"
        '
        'MNU_GUIDE
        '
        Me.MNU_GUIDE.Name = "MNU_GUIDE"
        Me.MNU_GUIDE.Size = New System.Drawing.Size(81, 20)
        Me.MNU_GUIDE.Text = "概要説明(&H)"
        Me.MNU_GUIDE.ToolTipText = "[概要説明]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "概要説明テキストを表示します。"
        '
        'CHK_ALL_TOTAL
        '
        Me.CHK_ALL_TOTAL.AutoSize = True
        Me.CHK_ALL_TOTAL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CHK_ALL_TOTAL.ForeColor = System.Drawing.Color.Blue
        Me.CHK_ALL_TOTAL.Location = New System.Drawing.Point(462, 104)
        Me.CHK_ALL_TOTAL.Name = "CHK_ALL_TOTAL"
        Me.CHK_ALL_TOTAL.Size = New System.Drawing.Size(138, 17)
        Me.CHK_ALL_TOTAL.TabIndex = 4
        Me.CHK_ALL_TOTAL.Text = "総合計を追加する"
        Me.ToolTip1.SetToolTip(Me.CHK_ALL_TOTAL, "[*.xla]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "「97-2003形式アドイン」が検索対象になります。")
        Me.CHK_ALL_TOTAL.UseVisualStyleBackColor = True
        '
        'frmExcelVBAMakeModuleList
        '
        Me.AcceptButton = Me.BTN_OK
        Me.AllowDrop = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.CancelButton = Me.BTN_CANCEL
        Me.ClientSize = New System.Drawing.Size(671, 304)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.BTN_CANCEL)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "frmExcelVBAMakeModuleList"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ExcelVBAモジュール状況一覧"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GRB_INSTANCE.ResumeLayout(False)
        Me.GRB_INSTANCE.PerformLayout()
        Me.PNL_GUIDE.ResumeLayout(False)
        Me.GRB_MODE.ResumeLayout(False)
        Me.GRB_MODE.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BTN_CANCEL As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents STS_STATUS As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBO_SYSTEM_TITLE As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_PATHNAME As System.Windows.Forms.Button
    Friend WithEvents GRB_MODE As ColoredGroupBox1
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents MNU_DELETE_TITLE As ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents MNU_GUIDE As ToolStripMenuItem
    Friend WithEvents CHK_EXT_XLAM As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_EXT_XLSM As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_EXT_XLA As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_EXT_XLS As System.Windows.Forms.CheckBox
    Friend WithEvents CCN_PATHNAME As ExcelVBAMakeModuleList.TXT_PATHNAME
    Friend WithEvents PNL_GUIDE As Panel
    Friend WithEvents LBL_GUIDE As Label
    Friend WithEvents GRB_INSTANCE As ColoredGroupBox1
    Friend WithEvents OPT_OLD_INSTANCE As RadioButton
    Friend WithEvents OPT_NEW_INSTANCE As RadioButton
    Friend WithEvents CHK_EXT_XLSB As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_ALL_TOTAL As System.Windows.Forms.CheckBox
End Class
