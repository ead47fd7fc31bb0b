Namespace RainStrength
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fileout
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command7 = New System.Windows.Forms.Button()
        Me.Command6 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Check3 = New System.Windows.Forms.CheckBox()
        Me.Check2 = New System.Windows.Forms.CheckBox()
        Me.Check1 = New System.Windows.Forms.CheckBox()
        Me.Frame3 = New System.Windows.Forms.Panel()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command5 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Command21 = New System.Windows.Forms.Button()
        Me.Command20 = New System.Windows.Forms.Button()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.TextBox()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(122, 16)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "入力データの保存"
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.Command7)
        Me.Frame2.Location = New System.Drawing.Point(304, 120)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(168, 48)
        Me.Frame2.TabIndex = 2
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "保存"
        '
        'Command7
        '
        Me.Command7.Location = New System.Drawing.Point(88, 16)
        Me.Command7.Name = "Command7"
        Me.Command7.Size = New System.Drawing.Size(75, 23)
        Me.Command7.TabIndex = 4
        Me.Command7.Text = "保存なし"
        Me.Command7.UseVisualStyleBackColor = True
        '
        'Command6
        '
        Me.Command6.Location = New System.Drawing.Point(8, 32)
        Me.Command6.Name = "Command6"
        Me.Command6.Size = New System.Drawing.Size(75, 23)
        Me.Command6.TabIndex = 3
        Me.Command6.Text = "ファイル保存"
        Me.Command6.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "OPEN中"
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Check3)
        Me.Frame1.Controls.Add(Me.Check2)
        Me.Frame1.Controls.Add(Me.Check1)
        Me.Frame1.Location = New System.Drawing.Point(8, 128)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(248, 48)
        Me.Frame1.TabIndex = 5
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "同一ファイルが存在"
        '
        'Check3
        '
        Me.Check3.AutoSize = True
        Me.Check3.Location = New System.Drawing.Point(176, 24)
        Me.Check3.Name = "Check3"
        Me.Check3.Size = New System.Drawing.Size(67, 16)
        Me.Check3.TabIndex = 2
        Me.Check3.Text = "登録なし"
        Me.Check3.UseVisualStyleBackColor = True
        '
        'Check2
        '
        Me.Check2.AutoSize = True
        Me.Check2.Location = New System.Drawing.Point(80, 24)
        Me.Check2.Name = "Check2"
        Me.Check2.Size = New System.Drawing.Size(94, 16)
        Me.Check2.TabIndex = 1
        Me.Check2.Text = "ファイル名変更"
        Me.Check2.UseVisualStyleBackColor = True
        '
        'Check1
        '
        Me.Check1.AutoSize = True
        Me.Check1.Location = New System.Drawing.Point(8, 24)
        Me.Check1.Name = "Check1"
        Me.Check1.Size = New System.Drawing.Size(68, 16)
        Me.Check1.TabIndex = 0
        Me.Check1.Text = "重ね書き"
        Me.Check1.UseVisualStyleBackColor = True
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.Command2)
        Me.Frame3.Controls.Add(Me.Command5)
        Me.Frame3.Controls.Add(Me.Command1)
        Me.Frame3.Location = New System.Drawing.Point(8, 184)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(472, 40)
        Me.Frame3.TabIndex = 6
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(256, 8)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(96, 23)
        Me.Command2.TabIndex = 2
        Me.Command2.Text = "メインメニューへ"
        Me.Command2.UseVisualStyleBackColor = True
        '
        'Command5
        '
        Me.Command5.Location = New System.Drawing.Point(8, 8)
        Me.Command5.Name = "Command5"
        Me.Command5.Size = New System.Drawing.Size(120, 23)
        Me.Command5.TabIndex = 0
        Me.Command5.Text = "洪水調節計算実行"
        Me.Command5.UseVisualStyleBackColor = True
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(136, 8)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(112, 23)
        Me.Command1.TabIndex = 1
        Me.Command1.Text = "データの入力･変更"
        Me.Command1.UseVisualStyleBackColor = True
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.Label6)
        Me.Frame5.ForeColor = System.Drawing.Color.Red
        Me.Frame5.Location = New System.Drawing.Point(8, 232)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(472, 72)
        Me.Frame5.TabIndex = 7
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "池が複数ある場合で個ファイルを変更してﾌｧｲﾙ名を変更した場合の処理"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(8, 16)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3)
        Me.Label6.MaximumSize = New System.Drawing.Size(472, 100)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(38, 12)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Label6"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(8, 16)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3)
        Me.Label2.MaximumSize = New System.Drawing.Size(472, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Label2"
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(560, 416)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(75, 23)
        Me.Command3.TabIndex = 44
        Me.Command3.Text = "TOP"
        Me.Command3.UseVisualStyleBackColor = True
        '
        'Command21
        '
        Me.Command21.Location = New System.Drawing.Point(720, 416)
        Me.Command21.Name = "Command21"
        Me.Command21.Size = New System.Drawing.Size(75, 23)
        Me.Command21.TabIndex = 43
        Me.Command21.Text = "Command21"
        Me.Command21.UseVisualStyleBackColor = True
        '
        'Command20
        '
        Me.Command20.Location = New System.Drawing.Point(640, 416)
        Me.Command20.Name = "Command20"
        Me.Command20.Size = New System.Drawing.Size(75, 23)
        Me.Command20.TabIndex = 42
        Me.Command20.Text = "前画面"
        Me.Command20.UseVisualStyleBackColor = True
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.Label2)
        Me.Frame4.ForeColor = System.Drawing.Color.Red
        Me.Frame4.Location = New System.Drawing.Point(8, 312)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(472, 112)
        Me.Frame4.TabIndex = 8
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "ファイル保存の必要性と方法"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(64, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 19)
        Me.Label5.TabIndex = 46
        '
        'fileout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Command6)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.Command21)
        Me.Controls.Add(Me.Command20)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Label3)
        Me.Name = "fileout"
        Me.Text = "fileout"
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Frame2 As GroupBox
    Friend WithEvents Command7 As Button
    Friend WithEvents Command6 As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents Frame1 As GroupBox
    Friend WithEvents Check3 As CheckBox
    Friend WithEvents Check2 As CheckBox
    Friend WithEvents Check1 As CheckBox
    Friend WithEvents Frame3 As Panel
    Friend WithEvents Command2 As Button
    Friend WithEvents Command5 As Button
    Friend WithEvents Command1 As Button
    Friend WithEvents Frame5 As GroupBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Command3 As Button
    Friend WithEvents Command21 As Button
    Friend WithEvents Command20 As Button
    Friend WithEvents Frame4 As GroupBox
    Friend WithEvents Label5 As TextBox
End Class
End Namespace
