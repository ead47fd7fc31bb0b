Namespace RainStrength
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RitMenu
    Inherits RainStrength.Base

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TitleBox = New System.Windows.Forms.TextBox()
        Me.NameBox = New System.Windows.Forms.TextBox()
        Me.CommandNew = New System.Windows.Forms.Button()
        Me.CommandOpen = New System.Windows.Forms.Button()
        Me.CommandInput = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "確率雨量・降雨強度式"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "題名"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 107)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "件名"
        '
        'TitleBox
        '
        Me.TitleBox.Location = New System.Drawing.Point(56, 72)
        Me.TitleBox.Name = "TitleBox"
        Me.TitleBox.Size = New System.Drawing.Size(400, 19)
        Me.TitleBox.TabIndex = 0
        '
        'NameBox
        '
        Me.NameBox.Location = New System.Drawing.Point(56, 104)
        Me.NameBox.Name = "NameBox"
        Me.NameBox.Size = New System.Drawing.Size(400, 19)
        Me.NameBox.TabIndex = 1
        '
        'CommandNew
        '
        Me.CommandNew.Location = New System.Drawing.Point(56, 144)
        Me.CommandNew.Name = "CommandNew"
        Me.CommandNew.Size = New System.Drawing.Size(96, 23)
        Me.CommandNew.TabIndex = 2
        Me.CommandNew.Text = "新規作成"
        '
        'CommandOpen
        '
        Me.CommandOpen.Location = New System.Drawing.Point(160, 144)
        Me.CommandOpen.Name = "CommandOpen"
        Me.CommandOpen.Size = New System.Drawing.Size(96, 23)
        Me.CommandOpen.TabIndex = 3
        Me.CommandOpen.Text = "ファイルを開く"
        '
        'CommandInput
        '
        Me.CommandInput.Location = New System.Drawing.Point(360, 144)
        Me.CommandInput.Name = "CommandInput"
        Me.CommandInput.Size = New System.Drawing.Size(96, 23)
        Me.CommandInput.TabIndex = 4
        Me.CommandInput.Text = "次画面"
        '
        'RitMenu
        '
        Me.ClientSize = New System.Drawing.Size(472, 184)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TitleBox)
        Me.Controls.Add(Me.NameBox)
        Me.Controls.Add(Me.CommandNew)
        Me.Controls.Add(Me.CommandOpen)
        Me.Controls.Add(Me.CommandInput)
        Me.Name = "RitMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TitleBox As System.Windows.Forms.TextBox
    Friend WithEvents NameBox As System.Windows.Forms.TextBox
    Friend WithEvents CommandNew As System.Windows.Forms.Button
    Friend WithEvents CommandOpen As System.Windows.Forms.Button
    Friend WithEvents CommandInput As System.Windows.Forms.Button
End Class
End Namespace
