Namespace RainStrength
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RitInput
    Inherits RainStrength.Base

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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.Label201 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Option4 = New System.Windows.Forms.RadioButton()
        Me.Option3 = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Command4 = New System.Windows.Forms.Button()
        Me.Command5 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label200 = New System.Windows.Forms.Label()
        Me.Label202 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Option11 = New System.Windows.Forms.RadioButton()
        Me.Option12 = New System.Windows.Forms.RadioButton()
        Me.Option7 = New System.Windows.Forms.RadioButton()
        Me.Option8 = New System.Windows.Forms.RadioButton()
        Me.Option9 = New System.Windows.Forms.RadioButton()
        Me.Option10 = New System.Windows.Forms.RadioButton()
        Me.Option5 = New System.Windows.Forms.RadioButton()
        Me.Option6 = New System.Windows.Forms.RadioButton()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.Command20 = New System.Windows.Forms.Button()
        Me.Command21 = New System.Windows.Forms.Button()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DurationGrid = New System.Windows.Forms.DataGridView()
        Me.ContextMenuStripFa = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CutDuration = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyFa = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteFa = New System.Windows.Forms.ToolStripMenuItem()
        Me.RainfallGrid = New System.Windows.Forms.DataGridView()
        Me.ContextMenuStripFb = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CutRainfall = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyFb = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteFb = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditMenu1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditMenu2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditMenu3 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PBKuno = New System.Windows.Forms.PictureBox()
        Me.PBKimijima = New System.Windows.Forms.PictureBox()
        Me.PBSherman = New System.Windows.Forms.PictureBox()
        Me.PBTalbot = New System.Windows.Forms.PictureBox()
        Me.GBTypeSelect = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.RichTextBox()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DurationGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripFa.SuspendLayout()
        CType(Me.RainfallGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripFb.SuspendLayout()
        CType(Me.PBKuno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBKimijima, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBSherman, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBTalbot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBTypeSelect.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(202, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "年最大時間降雨データの入力"
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Text1)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.Option2)
        Me.Frame1.Controls.Add(Me.Option1)
        Me.Frame1.Controls.Add(Me.Label201)
        Me.Frame1.Location = New System.Drawing.Point(8, 40)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(144, 72)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "記録継続時間入力"
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(88, 45)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(48, 19)
        Me.Text1.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 12)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "継続時間数＝"
        '
        'Option2
        '
        Me.Option2.AutoSize = True
        Me.Option2.Location = New System.Drawing.Point(88, 22)
        Me.Option2.Name = "Option2"
        Me.Option2.Size = New System.Drawing.Size(47, 16)
        Me.Option2.TabIndex = 2
        Me.Option2.TabStop = True
        Me.Option2.Text = "時間"
        Me.Option2.UseVisualStyleBackColor = True
        '
        'Option1
        '
        Me.Option1.AutoSize = True
        Me.Option1.Location = New System.Drawing.Point(48, 22)
        Me.Option1.Name = "Option1"
        Me.Option1.Size = New System.Drawing.Size(35, 16)
        Me.Option1.TabIndex = 3
        Me.Option1.TabStop = True
        Me.Option1.Text = "分"
        Me.Option1.UseVisualStyleBackColor = True
        '
        'Label201
        '
        Me.Label201.AutoSize = True
        Me.Label201.Location = New System.Drawing.Point(8, 24)
        Me.Label201.Name = "Label201"
        Me.Label201.Size = New System.Drawing.Size(29, 12)
        Me.Label201.TabIndex = 2
        Me.Label201.Text = "単位"
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.Label6)
        Me.Frame2.Controls.Add(Me.Label5)
        Me.Frame2.Controls.Add(Me.Text2)
        Me.Frame2.Controls.Add(Me.Label9)
        Me.Frame2.Controls.Add(Me.Option4)
        Me.Frame2.Controls.Add(Me.Option3)
        Me.Frame2.Controls.Add(Me.Label3)
        Me.Frame2.Location = New System.Drawing.Point(160, 40)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(288, 72)
        Me.Frame2.TabIndex = 4
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "年最大時間降雨データ入力"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(160, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 24)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "例 1910.5.5" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "○年月日間は（．）"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(160, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(95, 48)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "例 S1.5.5" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "H:平" &
    "成 S:昭和" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "T:大正 M:明治" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "○年月日間は（．）"
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(80, 45)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(48, 19)
        Me.Text2.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(65, 12)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "継続年数＝"
        '
        'Option4
        '
        Me.Option4.AutoSize = True
        Me.Option4.Location = New System.Drawing.Point(96, 22)
        Me.Option4.Name = "Option4"
        Me.Option4.Size = New System.Drawing.Size(47, 16)
        Me.Option4.TabIndex = 2
        Me.Option4.TabStop = True
        Me.Option4.Text = "西暦"
        Me.Option4.UseVisualStyleBackColor = True
        '
        'Option3
        '
        Me.Option3.AutoSize = True
        Me.Option3.Location = New System.Drawing.Point(48, 22)
        Me.Option3.Name = "Option3"
        Me.Option3.Size = New System.Drawing.Size(47, 16)
        Me.Option3.TabIndex = 3
        Me.Option3.TabStop = True
        Me.Option3.Text = "和暦"
        Me.Option3.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "年号"
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(8, 16)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(75, 23)
        Me.Command1.TabIndex = 5
        Me.Command1.Text = "<"
        Me.Command1.UseVisualStyleBackColor = True
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(208, 16)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(72, 23)
        Me.Command2.TabIndex = 6
        Me.Command2.Text = ">"
        Me.Command2.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(96, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "継続時間"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(152, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(38, 12)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Label8"
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(456, 136)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(88, 23)
        Me.Command4.TabIndex = 11
        Me.Command4.Text = "年月日全削除"
        Me.Command4.UseVisualStyleBackColor = True
        '
        'Command5
        '
        Me.Command5.Location = New System.Drawing.Point(552, 136)
        Me.Command5.Name = "Command5"
        Me.Command5.Size = New System.Drawing.Size(88, 23)
        Me.Command5.TabIndex = 12
        Me.Command5.Text = "年月日整理"
        Me.Command5.UseVisualStyleBackColor = True
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(456, 360)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(72, 40)
        Me.Command3.TabIndex = 14
        Me.Command3.Text = "年月日" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "自動作成"
        Me.Command3.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(536, 360)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(155, 40)
        Me.Label12.TabIndex = 15
        Me.Label12.Text = "最初の年月日を元に年だけを+1し月日は最初と同じものが無条件で入力されますので要注意"
        '
        'Label200
        '
        Me.Label200.AutoSize = True
        Me.Label200.Location = New System.Drawing.Point(8, 422)
        Me.Label200.Name = "Label200"
        Me.Label200.Size = New System.Drawing.Size(123, 12)
        Me.Label200.TabIndex = 16
        Me.Label200.Text = "確率雨量計算式の選択"
        '
        'Label202
        '
        Me.Label202.AutoSize = True
        Me.Label202.Location = New System.Drawing.Point(8, 474)
        Me.Label202.Name = "Label202"
        Me.Label202.Size = New System.Drawing.Size(111, 12)
        Me.Label202.TabIndex = 17
        Me.Label202.Text = "毎年最大値法の措置"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(8, 536)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(99, 12)
        Me.Label37.TabIndex = 18
        Me.Label37.Text = "降雨強度式の選択"
        '
        'Combo1
        '
        Me.Combo1.FormattingEnabled = True
        Me.Combo1.Location = New System.Drawing.Point(136, 418)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(224, 20)
        Me.Combo1.TabIndex = 19
        '
        'Option11
        '
        Me.Option11.AutoSize = True
        Me.Option11.Location = New System.Drawing.Point(8, 24)
        Me.Option11.Name = "Option11"
        Me.Option11.Size = New System.Drawing.Size(41, 16)
        Me.Option11.TabIndex = 21
        Me.Option11.TabStop = True
        Me.Option11.Text = "あり"
        Me.Option11.UseVisualStyleBackColor = True
        '
        'Option12
        '
        Me.Option12.AutoSize = True
        Me.Option12.Location = New System.Drawing.Point(56, 24)
        Me.Option12.Name = "Option12"
        Me.Option12.Size = New System.Drawing.Size(42, 16)
        Me.Option12.TabIndex = 22
        Me.Option12.TabStop = True
        Me.Option12.Text = "なし"
        Me.Option12.UseVisualStyleBackColor = True
        '
        'Option7
        '
        Me.Option7.AutoSize = True
        Me.Option7.Location = New System.Drawing.Point(23, 16)
        Me.Option7.Name = "Option7"
        Me.Option7.Size = New System.Drawing.Size(59, 16)
        Me.Option7.TabIndex = 24
        Me.Option7.TabStop = True
        Me.Option7.Text = "君島式"
        Me.Option7.UseVisualStyleBackColor = True
        '
        'Option8
        '
        Me.Option8.AutoSize = True
        Me.Option8.Location = New System.Drawing.Point(104, 16)
        Me.Option8.Name = "Option8"
        Me.Option8.Size = New System.Drawing.Size(89, 16)
        Me.Option8.TabIndex = 25
        Me.Option8.TabStop = True
        Me.Option8.Text = "久野・石黒式"
        Me.Option8.UseVisualStyleBackColor = True
        '
        'Option9
        '
        Me.Option9.AutoSize = True
        Me.Option9.Location = New System.Drawing.Point(205, 16)
        Me.Option9.Name = "Option9"
        Me.Option9.Size = New System.Drawing.Size(79, 16)
        Me.Option9.TabIndex = 26
        Me.Option9.TabStop = True
        Me.Option9.Text = "Sherman式"
        Me.Option9.UseVisualStyleBackColor = True
        '
        'Option10
        '
        Me.Option10.AutoSize = True
        Me.Option10.Location = New System.Drawing.Point(307, 16)
        Me.Option10.Name = "Option10"
        Me.Option10.Size = New System.Drawing.Size(67, 16)
        Me.Option10.TabIndex = 27
        Me.Option10.TabStop = True
        Me.Option10.Text = "Talbot式"
        Me.Option10.UseVisualStyleBackColor = True
        '
        'Option5
        '
        Me.Option5.AutoSize = True
        Me.Option5.Location = New System.Drawing.Point(72, 24)
        Me.Option5.Name = "Option5"
        Me.Option5.Size = New System.Drawing.Size(71, 16)
        Me.Option5.TabIndex = 29
        Me.Option5.TabStop = True
        Me.Option5.Text = "上位数点"
        Me.Option5.UseVisualStyleBackColor = True
        '
        'Option6
        '
        Me.Option6.AutoSize = True
        Me.Option6.Location = New System.Drawing.Point(16, 24)
        Me.Option6.Name = "Option6"
        Me.Option6.Size = New System.Drawing.Size(47, 16)
        Me.Option6.TabIndex = 30
        Me.Option6.TabStop = True
        Me.Option6.Text = "全点"
        Me.Option6.UseVisualStyleBackColor = True
        '
        'Text3
        '
        Me.Text3.Location = New System.Drawing.Point(144, 23)
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(48, 19)
        Me.Text3.TabIndex = 31
        '
        'Command20
        '
        Me.Command20.Location = New System.Drawing.Point(544, 592)
        Me.Command20.Name = "Command20"
        Me.Command20.Size = New System.Drawing.Size(75, 23)
        Me.Command20.TabIndex = 32
        Me.Command20.Text = "前画面"
        Me.Command20.UseVisualStyleBackColor = True
        '
        'Command21
        '
        Me.Command21.Location = New System.Drawing.Point(624, 592)
        Me.Command21.Name = "Command21"
        Me.Command21.Size = New System.Drawing.Size(75, 23)
        Me.Command21.TabIndex = 33
        Me.Command21.Text = "次画面"
        Me.Command21.UseVisualStyleBackColor = True
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.Command1)
        Me.Frame3.Controls.Add(Me.Label7)
        Me.Frame3.Controls.Add(Me.Label8)
        Me.Frame3.Controls.Add(Me.Command2)
        Me.Frame3.Location = New System.Drawing.Point(160, 120)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(288, 48)
        Me.Frame3.TabIndex = 34
        Me.Frame3.TabStop = False
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.Text3)
        Me.Frame4.Controls.Add(Me.Option6)
        Me.Frame4.Controls.Add(Me.Option5)
        Me.Frame4.Location = New System.Drawing.Point(376, 416)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(200, 56)
        Me.Frame4.TabIndex = 35
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "ﾄｰﾏｽ法の計算点数"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Option11)
        Me.GroupBox1.Controls.Add(Me.Option12)
        Me.GroupBox1.Location = New System.Drawing.Point(136, 456)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(112, 56)
        Me.GroupBox1.TabIndex = 36
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "確率年の１年増"
        '
        'DurationGrid
        '
        Me.DurationGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DurationGrid.ContextMenuStrip = Me.ContextMenuStripFa
        Me.DurationGrid.Location = New System.Drawing.Point(8, 120)
        Me.DurationGrid.Name = "fa"
        Me.DurationGrid.RowTemplate.Height = 21
        Me.DurationGrid.Size = New System.Drawing.Size(144, 280)
        Me.DurationGrid.TabIndex = 37
        '
        'ContextMenuStripFa
        '
        Me.ContextMenuStripFa.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutDuration, Me.CopyFa, Me.PasteFa})
        Me.ContextMenuStripFa.Name = "ContextMenuStripFa"
        Me.ContextMenuStripFa.Size = New System.Drawing.Size(131, 70)
        '
        'CutDuration
        '
        Me.CutDuration.Name = "CutFa"
        Me.CutDuration.Size = New System.Drawing.Size(130, 22)
        Me.CutDuration.Text = "切り取り(&T)"
        '
        'CopyFa
        '
        Me.CopyFa.Name = "CopyFa"
        Me.CopyFa.Size = New System.Drawing.Size(130, 22)
        Me.CopyFa.Text = "コピー(&C)"
        '
        'PasteFa
        '
        Me.PasteFa.Name = "PasteFa"
        Me.PasteFa.Size = New System.Drawing.Size(130, 22)
        Me.PasteFa.Text = "貼り付け(&P)"
        '
        'RainfallGrid
        '
        Me.RainfallGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.RainfallGrid.ContextMenuStrip = Me.ContextMenuStripFb
        Me.RainfallGrid.Location = New System.Drawing.Point(160, 176)
        Me.RainfallGrid.Name = "fb"
        Me.RainfallGrid.RowTemplate.Height = 21
        Me.RainfallGrid.Size = New System.Drawing.Size(288, 224)
        Me.RainfallGrid.TabIndex = 38
        '
        'ContextMenuStripFb
        '
        Me.ContextMenuStripFb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutRainfall, Me.CopyFb, Me.PasteFb})
        Me.ContextMenuStripFb.Name = "ContextMenuStripFa"
        Me.ContextMenuStripFb.Size = New System.Drawing.Size(131, 70)
        '
        'CutRainfall
        '
        Me.CutRainfall.Name = "CutFb"
        Me.CutRainfall.Size = New System.Drawing.Size(130, 22)
        Me.CutRainfall.Text = "切り取り(&T)"
        '
        'CopyFb
        '
        Me.CopyFb.Name = "CopyFb"
        Me.CopyFb.Size = New System.Drawing.Size(130, 22)
        Me.CopyFb.Text = "コピー(&C)"
        '
        'PasteFb
        '
        Me.PasteFb.Name = "PasteFb"
        Me.PasteFb.Size = New System.Drawing.Size(130, 22)
        Me.PasteFb.Text = "貼り付け(&P)"
        '
        'mnuEdit
        '
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(61, 4)
        '
        'EditMenu1
        '
        Me.EditMenu1.Name = "ContextMenuStrip1"
        Me.EditMenu1.Size = New System.Drawing.Size(61, 4)
        '
        'EditMenu2
        '
        Me.EditMenu2.Name = "ContextMenuStrip1"
        Me.EditMenu2.Size = New System.Drawing.Size(61, 4)
        '
        'EditMenu3
        '
        Me.EditMenu3.Name = "ContextMenuStrip1"
        Me.EditMenu3.Size = New System.Drawing.Size(61, 4)
        '
        'PBKuno
        '
        Me.PBKuno.Location = New System.Drawing.Point(104, 32)
        Me.PBKuno.Name = "PBKuno"
        Me.PBKuno.Size = New System.Drawing.Size(88, 56)
        Me.PBKuno.TabIndex = 39
        Me.PBKuno.TabStop = False
        '
        'PBKimijima
        '
        Me.PBKimijima.Location = New System.Drawing.Point(8, 32)
        Me.PBKimijima.Name = "PBKimijima"
        Me.PBKimijima.Size = New System.Drawing.Size(88, 56)
        Me.PBKimijima.TabIndex = 40
        Me.PBKimijima.TabStop = False
        '
        'PBSherman
        '
        Me.PBSherman.Location = New System.Drawing.Point(200, 32)
        Me.PBSherman.Name = "PBSherman"
        Me.PBSherman.Size = New System.Drawing.Size(88, 56)
        Me.PBSherman.TabIndex = 41
        Me.PBSherman.TabStop = False
        '
        'PBTalbot
        '
        Me.PBTalbot.Location = New System.Drawing.Point(296, 32)
        Me.PBTalbot.Name = "PBTalbot"
        Me.PBTalbot.Size = New System.Drawing.Size(88, 56)
        Me.PBTalbot.TabIndex = 42
        Me.PBTalbot.TabStop = False
        '
        'GBTypeSelect
        '
        Me.GBTypeSelect.Controls.Add(Me.PBTalbot)
        Me.GBTypeSelect.Controls.Add(Me.Option7)
        Me.GBTypeSelect.Controls.Add(Me.PBSherman)
        Me.GBTypeSelect.Controls.Add(Me.Option8)
        Me.GBTypeSelect.Controls.Add(Me.PBKuno)
        Me.GBTypeSelect.Controls.Add(Me.PBKimijima)
        Me.GBTypeSelect.Controls.Add(Me.Option9)
        Me.GBTypeSelect.Controls.Add(Me.Option10)
        Me.GBTypeSelect.Location = New System.Drawing.Point(136, 520)
        Me.GBTypeSelect.Name = "GBTypeSelect"
        Me.GBTypeSelect.Size = New System.Drawing.Size(392, 96)
        Me.GBTypeSelect.TabIndex = 43
        Me.GBTypeSelect.TabStop = False
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(456, 176)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 176)
        Me.Label11.TabIndex = 44
        Me.Label11.Text = ""
        '
        'RitInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(708, 624)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Command21)
        Me.Controls.Add(Me.Command20)
        Me.Controls.Add(Me.Combo1)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.Label202)
        Me.Controls.Add(Me.Label200)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.Command5)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DurationGrid)
        Me.Controls.Add(Me.RainfallGrid)
        Me.Controls.Add(Me.GBTypeSelect)
        Me.Name = "RitInput"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Controls.SetChildIndex(Me.GBTypeSelect, 0)
        Me.Controls.SetChildIndex(Me.RainfallGrid, 0)
        Me.Controls.SetChildIndex(Me.DurationGrid, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Frame1, 0)
        Me.Controls.SetChildIndex(Me.Frame2, 0)
        Me.Controls.SetChildIndex(Me.Command4, 0)
        Me.Controls.SetChildIndex(Me.Command5, 0)
        Me.Controls.SetChildIndex(Me.Command3, 0)
        Me.Controls.SetChildIndex(Me.Label12, 0)
        Me.Controls.SetChildIndex(Me.Label200, 0)
        Me.Controls.SetChildIndex(Me.Label202, 0)
        Me.Controls.SetChildIndex(Me.Label37, 0)
        Me.Controls.SetChildIndex(Me.Combo1, 0)
        Me.Controls.SetChildIndex(Me.Command20, 0)
        Me.Controls.SetChildIndex(Me.Command21, 0)
        Me.Controls.SetChildIndex(Me.Frame3, 0)
        Me.Controls.SetChildIndex(Me.Frame4, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.Label11, 0)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DurationGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripFa.ResumeLayout(False)
        CType(Me.RainfallGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripFb.ResumeLayout(False)
        CType(Me.PBKuno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBKimijima, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBSherman, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBTalbot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBTypeSelect.ResumeLayout(False)
        Me.GBTypeSelect.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Option2 As System.Windows.Forms.RadioButton
    Friend WithEvents Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label201 As System.Windows.Forms.Label
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents Text2 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Option4 As System.Windows.Forms.RadioButton
    Friend WithEvents Option3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Command4 As System.Windows.Forms.Button
    Friend WithEvents Command5 As System.Windows.Forms.Button
    Friend WithEvents Command3 As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label200 As System.Windows.Forms.Label
    Friend WithEvents Label202 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Combo1 As System.Windows.Forms.ComboBox
    Friend WithEvents Option11 As System.Windows.Forms.RadioButton
    Friend WithEvents Option12 As System.Windows.Forms.RadioButton
    Friend WithEvents Option7 As System.Windows.Forms.RadioButton
    Friend WithEvents Option8 As System.Windows.Forms.RadioButton
    Friend WithEvents Option9 As System.Windows.Forms.RadioButton
    Friend WithEvents Option10 As System.Windows.Forms.RadioButton
    Friend WithEvents Option5 As System.Windows.Forms.RadioButton
    Friend WithEvents Option6 As System.Windows.Forms.RadioButton
    Friend WithEvents Text3 As System.Windows.Forms.TextBox
    Friend WithEvents Command20 As System.Windows.Forms.Button
    Friend WithEvents Command21 As System.Windows.Forms.Button
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DurationGrid As System.Windows.Forms.DataGridView
    Friend WithEvents RainfallGrid As System.Windows.Forms.DataGridView
    Friend WithEvents mnuEdit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditMenu1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditMenu2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditMenu3 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PBKuno As System.Windows.Forms.PictureBox
    Friend WithEvents PBKimijima As System.Windows.Forms.PictureBox
    Friend WithEvents PBSherman As System.Windows.Forms.PictureBox
    Friend WithEvents PBTalbot As System.Windows.Forms.PictureBox
    Friend WithEvents GBTypeSelect As System.Windows.Forms.GroupBox
    Friend WithEvents ContextMenuStripFa As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CutDuration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyFa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteFa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripFb As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CutRainfall As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyFb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteFb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label11 As System.Windows.Forms.RichTextBox
End Class
End Namespace
