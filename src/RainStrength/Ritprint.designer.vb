Namespace RainStrength
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Ritprint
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
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Command5 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Frame9 = New System.Windows.Forms.GroupBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Option14_8 = New System.Windows.Forms.RadioButton()
        Me.Option13_8 = New System.Windows.Forms.RadioButton()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Option14_6 = New System.Windows.Forms.RadioButton()
        Me.Option13_6 = New System.Windows.Forms.RadioButton()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Option14_5 = New System.Windows.Forms.RadioButton()
        Me.Option13_5 = New System.Windows.Forms.RadioButton()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Option14_4 = New System.Windows.Forms.RadioButton()
        Me.Option13_4 = New System.Windows.Forms.RadioButton()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Option14_3 = New System.Windows.Forms.RadioButton()
        Me.Option13_3 = New System.Windows.Forms.RadioButton()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Option14_2 = New System.Windows.Forms.RadioButton()
        Me.Option13_2 = New System.Windows.Forms.RadioButton()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Option14_7 = New System.Windows.Forms.RadioButton()
        Me.Option13_7 = New System.Windows.Forms.RadioButton()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Option14_0 = New System.Windows.Forms.RadioButton()
        Me.Option13_0 = New System.Windows.Forms.RadioButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Option14_1 = New System.Windows.Forms.RadioButton()
        Me.Option13_1 = New System.Windows.Forms.RadioButton()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command4 = New System.Windows.Forms.Button()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label2_1 = New System.Windows.Forms.Label()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.Frame8 = New System.Windows.Forms.GroupBox()
        Me.Option10 = New System.Windows.Forms.RadioButton()
        Me.Option9 = New System.Windows.Forms.RadioButton()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.Option8 = New System.Windows.Forms.RadioButton()
        Me.Option7 = New System.Windows.Forms.RadioButton()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.Frame14 = New System.Windows.Forms.GroupBox()
        Me.Text4 = New System.Windows.Forms.TextBox()
        Me.Option6 = New System.Windows.Forms.RadioButton()
        Me.Frame15 = New System.Windows.Forms.GroupBox()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.Option5 = New System.Windows.Forms.RadioButton()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Frame13 = New System.Windows.Forms.GroupBox()
        Me.Option12 = New System.Windows.Forms.RadioButton()
        Me.Option11 = New System.Windows.Forms.RadioButton()
        Me.Command21 = New System.Windows.Forms.Button()
        Me.Command20 = New System.Windows.Forms.Button()
        Me.mnuEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.BtnTransTop = New System.Windows.Forms.Button()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame8.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame14.SuspendLayout()
        Me.Frame15.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame13.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "結果の出力"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(16, 104)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(77, 12)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "出力項目設定"
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.Label8)
        Me.Frame2.Controls.Add(Me.Label11)
        Me.Frame2.Controls.Add(Me.Label10)
        Me.Frame2.Controls.Add(Me.Command5)
        Me.Frame2.Controls.Add(Me.Label6)
        Me.Frame2.Controls.Add(Me.Command2)
        Me.Frame2.Controls.Add(Me.Frame9)
        Me.Frame2.Location = New System.Drawing.Point(8, 128)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(344, 224)
        Me.Frame2.TabIndex = 4
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "出力する確率年"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(128, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 12)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "採用式"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(264, 32)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(29, 12)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "出力"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(56, 144)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(115, 12)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "必要な確率欄をチェック"
        '
        'Command5
        '
        Me.Command5.Location = New System.Drawing.Point(224, 168)
        Me.Command5.Name = "Command5"
        Me.Command5.Size = New System.Drawing.Size(75, 23)
        Me.Command5.TabIndex = 7
        Me.Command5.Text = "全ｸﾘｱ"
        Me.Command5.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 12)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "出力"
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(112, 168)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(75, 23)
        Me.Command2.TabIndex = 6
        Me.Command2.Text = "全選択"
        Me.Command2.UseVisualStyleBackColor = True
        '
        'Frame9
        '
        Me.Frame9.Location = New System.Drawing.Point(104, 32)
        Me.Frame9.Name = "Frame9"
        Me.Frame9.Size = New System.Drawing.Size(112, 88)
        Me.Frame9.TabIndex = 5
        Me.Frame9.TabStop = False
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Option2)
        Me.Frame1.Controls.Add(Me.Option1)
        Me.Frame1.Location = New System.Drawing.Point(8, 40)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(248, 48)
        Me.Frame1.TabIndex = 8
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "１．確率雨量・降雨強度式計算結果の出力"
        '
        'Option2
        '
        Me.Option2.AutoSize = True
        Me.Option2.Location = New System.Drawing.Point(56, 24)
        Me.Option2.Name = "Option2"
        Me.Option2.Size = New System.Drawing.Size(35, 16)
        Me.Option2.TabIndex = 1
        Me.Option2.TabStop = True
        Me.Option2.Text = "無"
        Me.Option2.UseVisualStyleBackColor = True
        '
        'Option1
        '
        Me.Option1.AutoSize = True
        Me.Option1.Location = New System.Drawing.Point(16, 24)
        Me.Option1.Name = "Option1"
        Me.Option1.Size = New System.Drawing.Size(35, 16)
        Me.Option1.TabIndex = 0
        Me.Option1.TabStop = True
        Me.Option1.Text = "有"
        Me.Option1.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel9, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel7, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel6, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel5, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel4, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel3, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label51, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label41, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label42, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel8, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label43, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Command1, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Command4, 2, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label44, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label45, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label46, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label47, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label48, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2_1, 0, 8)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(368, 40)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 10
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(480, 283)
        Me.TableLayoutPanel1.TabIndex = 9
        '
        'Panel9
        '
        Me.Panel9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel9.Controls.Add(Me.Option14_8)
        Me.Panel9.Controls.Add(Me.Option13_8)
        Me.Panel9.Location = New System.Drawing.Point(244, 255)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(87, 21)
        Me.Panel9.TabIndex = 19
        '
        'Option14_8
        '
        Me.Option14_8.AutoSize = True
        Me.Option14_8.Location = New System.Drawing.Point(48, 3)
        Me.Option14_8.Name = "Option14_8"
        Me.Option14_8.Size = New System.Drawing.Size(35, 16)
        Me.Option14_8.TabIndex = 1
        Me.Option14_8.TabStop = True
        Me.Option14_8.Text = "無"
        Me.Option14_8.UseVisualStyleBackColor = True
        '
        'Option13_8
        '
        Me.Option13_8.AutoSize = True
        Me.Option13_8.Location = New System.Drawing.Point(8, 3)
        Me.Option13_8.Name = "Option13_8"
        Me.Option13_8.Size = New System.Drawing.Size(35, 16)
        Me.Option13_8.TabIndex = 0
        Me.Option13_8.TabStop = True
        Me.Option13_8.Text = "有"
        Me.Option13_8.UseVisualStyleBackColor = True
        '
        'Panel7
        '
        Me.Panel7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel7.Controls.Add(Me.Option14_6)
        Me.Panel7.Controls.Add(Me.Option13_6)
        Me.Panel7.Location = New System.Drawing.Point(244, 195)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(87, 20)
        Me.Panel7.TabIndex = 17
        '
        'Option14_6
        '
        Me.Option14_6.AutoSize = True
        Me.Option14_6.Location = New System.Drawing.Point(48, 3)
        Me.Option14_6.Name = "Option14_6"
        Me.Option14_6.Size = New System.Drawing.Size(35, 16)
        Me.Option14_6.TabIndex = 1
        Me.Option14_6.TabStop = True
        Me.Option14_6.Text = "無"
        Me.Option14_6.UseVisualStyleBackColor = True
        '
        'Option13_6
        '
        Me.Option13_6.AutoSize = True
        Me.Option13_6.Location = New System.Drawing.Point(8, 3)
        Me.Option13_6.Name = "Option13_6"
        Me.Option13_6.Size = New System.Drawing.Size(35, 16)
        Me.Option13_6.TabIndex = 0
        Me.Option13_6.TabStop = True
        Me.Option13_6.Text = "有"
        Me.Option13_6.UseVisualStyleBackColor = True
        '
        'Panel6
        '
        Me.Panel6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel6.Controls.Add(Me.Option14_5)
        Me.Panel6.Controls.Add(Me.Option13_5)
        Me.Panel6.Location = New System.Drawing.Point(244, 166)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(87, 20)
        Me.Panel6.TabIndex = 16
        '
        'Option14_5
        '
        Me.Option14_5.AutoSize = True
        Me.Option14_5.Location = New System.Drawing.Point(48, 3)
        Me.Option14_5.Name = "Option14_5"
        Me.Option14_5.Size = New System.Drawing.Size(35, 16)
        Me.Option14_5.TabIndex = 1
        Me.Option14_5.TabStop = True
        Me.Option14_5.Text = "無"
        Me.Option14_5.UseVisualStyleBackColor = True
        '
        'Option13_5
        '
        Me.Option13_5.AutoSize = True
        Me.Option13_5.Location = New System.Drawing.Point(8, 3)
        Me.Option13_5.Name = "Option13_5"
        Me.Option13_5.Size = New System.Drawing.Size(35, 16)
        Me.Option13_5.TabIndex = 0
        Me.Option13_5.TabStop = True
        Me.Option13_5.Text = "有"
        Me.Option13_5.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel5.Controls.Add(Me.Option14_4)
        Me.Panel5.Controls.Add(Me.Option13_4)
        Me.Panel5.Location = New System.Drawing.Point(244, 137)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(87, 20)
        Me.Panel5.TabIndex = 15
        '
        'Option14_4
        '
        Me.Option14_4.AutoSize = True
        Me.Option14_4.Location = New System.Drawing.Point(48, 3)
        Me.Option14_4.Name = "Option14_4"
        Me.Option14_4.Size = New System.Drawing.Size(35, 16)
        Me.Option14_4.TabIndex = 1
        Me.Option14_4.TabStop = True
        Me.Option14_4.Text = "無"
        Me.Option14_4.UseVisualStyleBackColor = True
        '
        'Option13_4
        '
        Me.Option13_4.AutoSize = True
        Me.Option13_4.Location = New System.Drawing.Point(8, 3)
        Me.Option13_4.Name = "Option13_4"
        Me.Option13_4.Size = New System.Drawing.Size(35, 16)
        Me.Option13_4.TabIndex = 0
        Me.Option13_4.TabStop = True
        Me.Option13_4.Text = "有"
        Me.Option13_4.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel4.Controls.Add(Me.Option14_3)
        Me.Panel4.Controls.Add(Me.Option13_3)
        Me.Panel4.Location = New System.Drawing.Point(244, 108)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(87, 20)
        Me.Panel4.TabIndex = 14
        '
        'Option14_3
        '
        Me.Option14_3.AutoSize = True
        Me.Option14_3.Location = New System.Drawing.Point(48, 3)
        Me.Option14_3.Name = "Option14_3"
        Me.Option14_3.Size = New System.Drawing.Size(35, 16)
        Me.Option14_3.TabIndex = 1
        Me.Option14_3.TabStop = True
        Me.Option14_3.Text = "無"
        Me.Option14_3.UseVisualStyleBackColor = True
        '
        'Option13_3
        '
        Me.Option13_3.AutoSize = True
        Me.Option13_3.Location = New System.Drawing.Point(8, 3)
        Me.Option13_3.Name = "Option13_3"
        Me.Option13_3.Size = New System.Drawing.Size(35, 16)
        Me.Option13_3.TabIndex = 0
        Me.Option13_3.TabStop = True
        Me.Option13_3.Text = "有"
        Me.Option13_3.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel3.Controls.Add(Me.Option14_2)
        Me.Panel3.Controls.Add(Me.Option13_2)
        Me.Panel3.Location = New System.Drawing.Point(244, 79)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(87, 20)
        Me.Panel3.TabIndex = 13
        '
        'Option14_2
        '
        Me.Option14_2.AutoSize = True
        Me.Option14_2.Location = New System.Drawing.Point(48, 3)
        Me.Option14_2.Name = "Option14_2"
        Me.Option14_2.Size = New System.Drawing.Size(35, 16)
        Me.Option14_2.TabIndex = 1
        Me.Option14_2.TabStop = True
        Me.Option14_2.Text = "無"
        Me.Option14_2.UseVisualStyleBackColor = True
        '
        'Option13_2
        '
        Me.Option13_2.AutoSize = True
        Me.Option13_2.Location = New System.Drawing.Point(8, 3)
        Me.Option13_2.Name = "Option13_2"
        Me.Option13_2.Size = New System.Drawing.Size(35, 16)
        Me.Option13_2.TabIndex = 0
        Me.Option13_2.TabStop = True
        Me.Option13_2.Text = "有"
        Me.Option13_2.UseVisualStyleBackColor = True
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label51, 2)
        Me.Label51.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label51.Location = New System.Drawing.Point(243, 1)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(233, 15)
        Me.Label51.TabIndex = 0
        Me.Label51.Text = "出力の有無"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label41.Location = New System.Drawing.Point(4, 1)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(232, 15)
        Me.Label41.TabIndex = 1
        Me.Label41.Text = "項目名"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label42
        '
        Me.Label42.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(4, 25)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(45, 12)
        Me.Label42.TabIndex = 2
        Me.Label42.Text = "１．表紙"
        '
        'Panel8
        '
        Me.Panel8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel8.Controls.Add(Me.Option14_7)
        Me.Panel8.Controls.Add(Me.Option13_7)
        Me.Panel8.Location = New System.Drawing.Point(244, 224)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(87, 20)
        Me.Panel8.TabIndex = 18
        '
        'Option14_7
        '
        Me.Option14_7.AutoSize = True
        Me.Option14_7.Location = New System.Drawing.Point(48, 3)
        Me.Option14_7.Name = "Option14_7"
        Me.Option14_7.Size = New System.Drawing.Size(35, 16)
        Me.Option14_7.TabIndex = 1
        Me.Option14_7.TabStop = True
        Me.Option14_7.Text = "無"
        Me.Option14_7.UseVisualStyleBackColor = True
        '
        'Option13_7
        '
        Me.Option13_7.AutoSize = True
        Me.Option13_7.Location = New System.Drawing.Point(8, 3)
        Me.Option13_7.Name = "Option13_7"
        Me.Option13_7.Size = New System.Drawing.Size(35, 16)
        Me.Option13_7.TabIndex = 0
        Me.Option13_7.TabStop = True
        Me.Option13_7.Text = "有"
        Me.Option13_7.UseVisualStyleBackColor = True
        '
        'Label43
        '
        Me.Label43.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(4, 54)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(155, 12)
        Me.Label43.TabIndex = 3
        Me.Label43.Text = "２．年最大雨量の生データ一覧"
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(4, 259)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(157, 12)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "９．確率ごとの降雨強度式グラフ"
        '
        'Panel1
        '
        Me.Panel1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel1.Controls.Add(Me.Option14_0)
        Me.Panel1.Controls.Add(Me.Option13_0)
        Me.Panel1.Location = New System.Drawing.Point(244, 21)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(87, 20)
        Me.Panel1.TabIndex = 11
        '
        'Option14_0
        '
        Me.Option14_0.AutoSize = True
        Me.Option14_0.Location = New System.Drawing.Point(48, 3)
        Me.Option14_0.Name = "Option14_0"
        Me.Option14_0.Size = New System.Drawing.Size(35, 16)
        Me.Option14_0.TabIndex = 1
        Me.Option14_0.TabStop = True
        Me.Option14_0.Text = "無"
        Me.Option14_0.UseVisualStyleBackColor = True
        '
        'Option13_0
        '
        Me.Option13_0.AutoSize = True
        Me.Option13_0.Location = New System.Drawing.Point(8, 3)
        Me.Option13_0.Name = "Option13_0"
        Me.Option13_0.Size = New System.Drawing.Size(35, 16)
        Me.Option13_0.TabIndex = 0
        Me.Option13_0.TabStop = True
        Me.Option13_0.Text = "有"
        Me.Option13_0.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel2.Controls.Add(Me.Option14_1)
        Me.Panel2.Controls.Add(Me.Option13_1)
        Me.Panel2.Location = New System.Drawing.Point(244, 50)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(87, 20)
        Me.Panel2.TabIndex = 12
        '
        'Option14_1
        '
        Me.Option14_1.AutoSize = True
        Me.Option14_1.Location = New System.Drawing.Point(48, 3)
        Me.Option14_1.Name = "Option14_1"
        Me.Option14_1.Size = New System.Drawing.Size(35, 16)
        Me.Option14_1.TabIndex = 1
        Me.Option14_1.TabStop = True
        Me.Option14_1.Text = "無"
        Me.Option14_1.UseVisualStyleBackColor = True
        '
        'Option13_1
        '
        Me.Option13_1.AutoSize = True
        Me.Option13_1.Location = New System.Drawing.Point(8, 3)
        Me.Option13_1.Name = "Option13_1"
        Me.Option13_1.Size = New System.Drawing.Size(35, 16)
        Me.Option13_1.TabIndex = 0
        Me.Option13_1.TabStop = True
        Me.Option13_1.Text = "有"
        Me.Option13_1.UseVisualStyleBackColor = True
        '
        'Command1
        '
        Me.Command1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Command1.Location = New System.Drawing.Point(339, 20)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(137, 22)
        Me.Command1.TabIndex = 20
        Me.Command1.Text = "表紙の日付あり"
        Me.Command1.UseVisualStyleBackColor = True
        '
        'Command4
        '
        Me.Command4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Command4.Location = New System.Drawing.Point(339, 223)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(137, 22)
        Me.Command4.TabIndex = 21
        Me.Command4.Text = "雨量公式表示有"
        Me.Command4.UseVisualStyleBackColor = True
        '
        'Label44
        '
        Me.Label44.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(4, 83)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(160, 12)
        Me.Label44.TabIndex = 4
        Me.Label44.Text = "３．年最大雨量のｿｰﾄﾃﾞｰﾀ一覧"
        '
        'Label45
        '
        Me.Label45.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(4, 112)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(157, 12)
        Me.Label45.TabIndex = 5
        Me.Label45.Text = "４．ﾄｰﾏｽ､ﾍｲｽﾞﾝの超過確率表"
        '
        'Label46
        '
        Me.Label46.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(4, 141)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(117, 12)
        Me.Label46.TabIndex = 6
        Me.Label46.Text = "５．確率雨量計算結果"
        '
        'Label47
        '
        Me.Label47.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(4, 170)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(81, 12)
        Me.Label47.TabIndex = 7
        Me.Label47.Text = "６．超過確率図"
        '
        'Label48
        '
        Me.Label48.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(4, 199)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(127, 12)
        Me.Label48.TabIndex = 8
        Me.Label48.Text = "７．降雨強度式の定数等"
        '
        'Label2_1
        '
        Me.Label2_1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2_1.AutoSize = True
        Me.Label2_1.Location = New System.Drawing.Point(4, 228)
        Me.Label2_1.Name = "Label2_1"
        Me.Label2_1.Size = New System.Drawing.Size(156, 12)
        Me.Label2_1.TabIndex = 9
        Me.Label2_1.Text = "８．確率ごとの降雨強度式一覧"
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.Frame8)
        Me.Frame3.Controls.Add(Me.Frame5)
        Me.Frame3.Controls.Add(Me.Frame4)
        Me.Frame3.Controls.Add(Me.Frame6)
        Me.Frame3.Location = New System.Drawing.Point(368, 336)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(400, 176)
        Me.Frame3.TabIndex = 10
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "出力設定"
        '
        'Frame8
        '
        Me.Frame8.Controls.Add(Me.Option10)
        Me.Frame8.Controls.Add(Me.Option9)
        Me.Frame8.ForeColor = System.Drawing.Color.Blue
        Me.Frame8.Location = New System.Drawing.Point(200, 120)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Size = New System.Drawing.Size(184, 40)
        Me.Frame8.TabIndex = 3
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "Ａ４用紙の方向"
        '
        'Option10
        '
        Me.Option10.AutoSize = True
        Me.Option10.ForeColor = System.Drawing.Color.Blue
        Me.Option10.Location = New System.Drawing.Point(112, 16)
        Me.Option10.Name = "Option10"
        Me.Option10.Size = New System.Drawing.Size(35, 16)
        Me.Option10.TabIndex = 1
        Me.Option10.TabStop = True
        Me.Option10.Text = "横"
        Me.Option10.UseVisualStyleBackColor = True
        '
        'Option9
        '
        Me.Option9.AutoSize = True
        Me.Option9.ForeColor = System.Drawing.Color.Blue
        Me.Option9.Location = New System.Drawing.Point(32, 16)
        Me.Option9.Name = "Option9"
        Me.Option9.Size = New System.Drawing.Size(35, 16)
        Me.Option9.TabIndex = 0
        Me.Option9.TabStop = True
        Me.Option9.Text = "縦"
        Me.Option9.UseVisualStyleBackColor = True
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.Option8)
        Me.Frame5.Controls.Add(Me.Option7)
        Me.Frame5.ForeColor = System.Drawing.Color.Blue
        Me.Frame5.Location = New System.Drawing.Point(16, 120)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(176, 40)
        Me.Frame5.TabIndex = 2
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "カラー"
        '
        'Option8
        '
        Me.Option8.AutoSize = True
        Me.Option8.ForeColor = System.Drawing.Color.Blue
        Me.Option8.Location = New System.Drawing.Point(72, 16)
        Me.Option8.Name = "Option8"
        Me.Option8.Size = New System.Drawing.Size(35, 16)
        Me.Option8.TabIndex = 1
        Me.Option8.TabStop = True
        Me.Option8.Text = "無"
        Me.Option8.UseVisualStyleBackColor = True
        '
        'Option7
        '
        Me.Option7.AutoSize = True
        Me.Option7.ForeColor = System.Drawing.Color.Blue
        Me.Option7.Location = New System.Drawing.Point(24, 16)
        Me.Option7.Name = "Option7"
        Me.Option7.Size = New System.Drawing.Size(35, 16)
        Me.Option7.TabIndex = 0
        Me.Option7.TabStop = True
        Me.Option7.Text = "有"
        Me.Option7.UseVisualStyleBackColor = True
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.Frame14)
        Me.Frame4.Controls.Add(Me.Option6)
        Me.Frame4.Controls.Add(Me.Frame15)
        Me.Frame4.Controls.Add(Me.Option5)
        Me.Frame4.ForeColor = System.Drawing.Color.Blue
        Me.Frame4.Location = New System.Drawing.Point(200, 24)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(184, 88)
        Me.Frame4.TabIndex = 1
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "ページ番号"
        '
        'Frame14
        '
        Me.Frame14.Controls.Add(Me.Text4)
        Me.Frame14.ForeColor = System.Drawing.Color.Blue
        Me.Frame14.Location = New System.Drawing.Point(96, 40)
        Me.Frame14.Name = "Frame14"
        Me.Frame14.Size = New System.Drawing.Size(80, 40)
        Me.Frame14.TabIndex = 3
        Me.Frame14.TabStop = False
        Me.Frame14.Text = "開始ﾍﾟｰｼﾞ"
        '
        'Text4
        '
        Me.Text4.Location = New System.Drawing.Point(8, 16)
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(64, 19)
        Me.Text4.TabIndex = 0
        '
        'Option6
        '
        Me.Option6.AutoSize = True
        Me.Option6.ForeColor = System.Drawing.Color.Blue
        Me.Option6.Location = New System.Drawing.Point(72, 16)
        Me.Option6.Name = "Option6"
        Me.Option6.Size = New System.Drawing.Size(35, 16)
        Me.Option6.TabIndex = 1
        Me.Option6.TabStop = True
        Me.Option6.Text = "無"
        Me.Option6.UseVisualStyleBackColor = True
        '
        'Frame15
        '
        Me.Frame15.Controls.Add(Me.Text3)
        Me.Frame15.ForeColor = System.Drawing.Color.Blue
        Me.Frame15.Location = New System.Drawing.Point(8, 40)
        Me.Frame15.Name = "Frame15"
        Me.Frame15.Size = New System.Drawing.Size(80, 40)
        Me.Frame15.TabIndex = 2
        Me.Frame15.TabStop = False
        Me.Frame15.Text = "開始番号"
        '
        'Text3
        '
        Me.Text3.Location = New System.Drawing.Point(8, 16)
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(64, 19)
        Me.Text3.TabIndex = 0
        '
        'Option5
        '
        Me.Option5.AutoSize = True
        Me.Option5.ForeColor = System.Drawing.Color.Blue
        Me.Option5.Location = New System.Drawing.Point(24, 16)
        Me.Option5.Name = "Option5"
        Me.Option5.Size = New System.Drawing.Size(35, 16)
        Me.Option5.TabIndex = 0
        Me.Option5.TabStop = True
        Me.Option5.Text = "有"
        Me.Option5.UseVisualStyleBackColor = True
        '
        'Frame6
        '
        Me.Frame6.Controls.Add(Me.Combo2)
        Me.Frame6.Controls.Add(Me.Combo1)
        Me.Frame6.ForeColor = System.Drawing.Color.Blue
        Me.Frame6.Location = New System.Drawing.Point(16, 24)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(176, 88)
        Me.Frame6.TabIndex = 0
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "ﾌﾟﾘﾝﾀｰ機種・文字フォント"
        '
        'Combo2
        '
        Me.Combo2.FormattingEnabled = True
        Me.Combo2.Location = New System.Drawing.Point(8, 56)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Size = New System.Drawing.Size(160, 20)
        Me.Combo2.TabIndex = 1
        '
        'Combo1
        '
        Me.Combo1.FormattingEnabled = True
        Me.Combo1.Location = New System.Drawing.Point(8, 24)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(160, 20)
        Me.Combo1.TabIndex = 0
        '
        'Frame13
        '
        Me.Frame13.Controls.Add(Me.Option12)
        Me.Frame13.Controls.Add(Me.Option11)
        Me.Frame13.Location = New System.Drawing.Point(32, 544)
        Me.Frame13.Name = "Frame13"
        Me.Frame13.Size = New System.Drawing.Size(88, 40)
        Me.Frame13.TabIndex = 11
        Me.Frame13.TabStop = False
        Me.Frame13.Text = "プレビュー"
        '
        'Option12
        '
        Me.Option12.AutoSize = True
        Me.Option12.Location = New System.Drawing.Point(48, 16)
        Me.Option12.Name = "Option12"
        Me.Option12.Size = New System.Drawing.Size(35, 16)
        Me.Option12.TabIndex = 3
        Me.Option12.TabStop = True
        Me.Option12.Text = "無"
        Me.Option12.UseVisualStyleBackColor = True
        '
        'Option11
        '
        Me.Option11.AutoSize = True
        Me.Option11.Location = New System.Drawing.Point(8, 16)
        Me.Option11.Name = "Option11"
        Me.Option11.Size = New System.Drawing.Size(35, 16)
        Me.Option11.TabIndex = 2
        Me.Option11.TabStop = True
        Me.Option11.Text = "有"
        Me.Option11.UseVisualStyleBackColor = True
        '
        'Command21
        '
        Me.Command21.AutoSize = True
        Me.Command21.Location = New System.Drawing.Point(728, 568)
        Me.Command21.Name = "Command21"
        Me.Command21.Size = New System.Drawing.Size(95, 23)
        Me.Command21.TabIndex = 42
        Me.Command21.Text = "PDF出力と印刷"
        Me.Command21.UseVisualStyleBackColor = True
        '
        'Command20
        '
        Me.Command20.Location = New System.Drawing.Point(648, 568)
        Me.Command20.Name = "Command20"
        Me.Command20.Size = New System.Drawing.Size(75, 23)
        Me.Command20.TabIndex = 41
        Me.Command20.Text = "前画面"
        Me.Command20.UseVisualStyleBackColor = True
        '
        'mnuEdit
        '
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(61, 4)
        '
        'BtnTransTop
        '
        Me.BtnTransTop.Location = New System.Drawing.Point(568, 568)
        Me.BtnTransTop.Name = "BtnTransTop"
        Me.BtnTransTop.Size = New System.Drawing.Size(75, 23)
        Me.BtnTransTop.TabIndex = 44
        Me.BtnTransTop.Text = "Top"
        Me.BtnTransTop.UseVisualStyleBackColor = True
        '
        'Ritprint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(929, 599)
        Me.Controls.Add(Me.BtnTransTop)
        Me.Controls.Add(Me.Command21)
        Me.Controls.Add(Me.Command20)
        Me.Controls.Add(Me.Frame13)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label3)
        Me.Name = "Ritprint"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "結果の出力と採用式"
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label13, 0)
        Me.Controls.SetChildIndex(Me.Frame2, 0)
        Me.Controls.SetChildIndex(Me.Frame1, 0)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.Controls.SetChildIndex(Me.Frame3, 0)
        Me.Controls.SetChildIndex(Me.Frame13, 0)
        Me.Controls.SetChildIndex(Me.Command20, 0)
        Me.Controls.SetChildIndex(Me.Command21, 0)
        Me.Controls.SetChildIndex(Me.BtnTransTop, 0)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame8.ResumeLayout(False)
        Me.Frame8.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.Frame14.ResumeLayout(False)
        Me.Frame14.PerformLayout()
        Me.Frame15.ResumeLayout(False)
        Me.Frame15.PerformLayout()
        Me.Frame6.ResumeLayout(False)
        Me.Frame13.ResumeLayout(False)
        Me.Frame13.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame9 As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents Command5 As System.Windows.Forms.Button
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Option2 As System.Windows.Forms.RadioButton
    Friend WithEvents Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label2_1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Option14_7 As System.Windows.Forms.RadioButton
    Friend WithEvents Option13_7 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Option14_6 As System.Windows.Forms.RadioButton
    Friend WithEvents Option13_6 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Option14_5 As System.Windows.Forms.RadioButton
    Friend WithEvents Option13_5 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Option14_4 As System.Windows.Forms.RadioButton
    Friend WithEvents Option13_4 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Option14_3 As System.Windows.Forms.RadioButton
    Friend WithEvents Option13_3 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Option14_2 As System.Windows.Forms.RadioButton
    Friend WithEvents Option13_2 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Option14_0 As System.Windows.Forms.RadioButton
    Friend WithEvents Option13_0 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Option14_1 As System.Windows.Forms.RadioButton
    Friend WithEvents Option13_1 As System.Windows.Forms.RadioButton
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents Command4 As System.Windows.Forms.Button
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Option14_8 As System.Windows.Forms.RadioButton
    Friend WithEvents Option13_8 As System.Windows.Forms.RadioButton
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame6 As System.Windows.Forms.GroupBox
    Friend WithEvents Combo2 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo1 As System.Windows.Forms.ComboBox
    Friend WithEvents Frame8 As System.Windows.Forms.GroupBox
    Friend WithEvents Option10 As System.Windows.Forms.RadioButton
    Friend WithEvents Option9 As System.Windows.Forms.RadioButton
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents Option8 As System.Windows.Forms.RadioButton
    Friend WithEvents Option7 As System.Windows.Forms.RadioButton
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents Option6 As System.Windows.Forms.RadioButton
    Friend WithEvents Option5 As System.Windows.Forms.RadioButton
    Friend WithEvents Frame14 As System.Windows.Forms.GroupBox
    Friend WithEvents Text4 As System.Windows.Forms.TextBox
    Friend WithEvents Frame15 As System.Windows.Forms.GroupBox
    Friend WithEvents Text3 As System.Windows.Forms.TextBox
    Friend WithEvents Frame13 As System.Windows.Forms.GroupBox
    Friend WithEvents Option12 As System.Windows.Forms.RadioButton
    Friend WithEvents Option11 As System.Windows.Forms.RadioButton
    Friend WithEvents Command21 As System.Windows.Forms.Button
    Friend WithEvents Command20 As System.Windows.Forms.Button
    Friend WithEvents mnuEdit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents BtnTransTop As System.Windows.Forms.Button
End Class
End Namespace
