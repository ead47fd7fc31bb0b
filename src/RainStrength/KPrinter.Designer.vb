Namespace RainStrength
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KPrinter
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PreviewPanel = New System.Windows.Forms.Panel()
        Me.PreviewBox = New System.Windows.Forms.PictureBox()
        Me.PagePicture = New System.Windows.Forms.PictureBox()
        Me.PageLabel = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.CommandPrev = New System.Windows.Forms.Button()
        Me.CommandNext = New System.Windows.Forms.Button()
        Me.CommandPDF = New System.Windows.Forms.Button()
        Me.CommandXPS = New System.Windows.Forms.Button()
        Me.CommandPrint = New System.Windows.Forms.Button()
        Me.Command20 = New System.Windows.Forms.Button()
        Me.Command21 = New System.Windows.Forms.Button()
        Me.PreviewPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'PreviewPanel
        '
        Me.PreviewPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PreviewPanel.AutoScroll = True
        Me.PreviewPanel.BackColor = System.Drawing.Color.Gray
        Me.PreviewPanel.Controls.Add(Me.PreviewBox)
        Me.PreviewPanel.Location = New System.Drawing.Point(8, 40)
        Me.PreviewPanel.Name = "PreviewPanel"
        Me.PreviewPanel.Size = New System.Drawing.Size(864, 608)
        '
        'PreviewBox
        '
        Me.PreviewBox.Location = New System.Drawing.Point(0, 0)
        Me.PreviewBox.Name = "PreviewBox"
        Me.PreviewBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        '
        'PagePicture
        '
        Me.PagePicture.Name = "PagePicture"
        Me.PagePicture.Visible = False
        '
        'PageLabel
        '
        Me.PageLabel.AutoSize = True
        Me.PageLabel.Location = New System.Drawing.Point(176, 13)
        Me.PageLabel.Name = "PageLabel"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(256, 8)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(120, 23)
        '
        'CommandPrev
        '
        Me.CommandPrev.Location = New System.Drawing.Point(8, 8)
        Me.CommandPrev.Name = "CommandPrev"
        Me.CommandPrev.Size = New System.Drawing.Size(75, 23)
        Me.CommandPrev.Text = "前頁"
        '
        'CommandNext
        '
        Me.CommandNext.Location = New System.Drawing.Point(88, 8)
        Me.CommandNext.Name = "CommandNext"
        Me.CommandNext.Size = New System.Drawing.Size(75, 23)
        Me.CommandNext.Text = "次頁"
        '
        'CommandPDF
        '
        Me.CommandPDF.Location = New System.Drawing.Point(552, 8)
        Me.CommandPDF.Name = "CommandPDF"
        Me.CommandPDF.Size = New System.Drawing.Size(100, 23)
        Me.CommandPDF.Text = "PDF出力"
        '
        'CommandXPS
        '
        Me.CommandXPS.Location = New System.Drawing.Point(660, 8)
        Me.CommandXPS.Name = "CommandXPS"
        Me.CommandXPS.Size = New System.Drawing.Size(100, 23)
        Me.CommandXPS.Text = "XPS出力"
        '
        'CommandPrint
        '
        Me.CommandPrint.Location = New System.Drawing.Point(768, 8)
        Me.CommandPrint.Name = "CommandPrint"
        Me.CommandPrint.Size = New System.Drawing.Size(100, 23)
        Me.CommandPrint.Text = "全印刷"
        '
        'Command20
        '
        Me.Command20.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Command20.Location = New System.Drawing.Point(712, 656)
        Me.Command20.Name = "Command20"
        Me.Command20.Size = New System.Drawing.Size(75, 23)
        Me.Command20.Text = "前画面"
        '
        'Command21
        '
        Me.Command21.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Command21.Location = New System.Drawing.Point(792, 656)
        Me.Command21.Name = "Command21"
        Me.Command21.Size = New System.Drawing.Size(75, 23)
        Me.Command21.Text = "次画面"
        '
        'KPrinter
        '
        Me.ClientSize = New System.Drawing.Size(880, 688)
        Me.Controls.Add(Me.PreviewPanel)
        Me.Controls.Add(Me.PagePicture)
        Me.Controls.Add(Me.PageLabel)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.CommandPrev)
        Me.Controls.Add(Me.CommandNext)
        Me.Controls.Add(Me.CommandPDF)
        Me.Controls.Add(Me.CommandXPS)
        Me.Controls.Add(Me.CommandPrint)
        Me.Controls.Add(Me.Command20)
        Me.Controls.Add(Me.Command21)
        Me.Name = "KPrinter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "印刷プレビュー"
        Me.PreviewPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PreviewPanel As System.Windows.Forms.Panel
    Friend WithEvents PreviewBox As System.Windows.Forms.PictureBox
    Friend WithEvents PagePicture As System.Windows.Forms.PictureBox
    Friend WithEvents PageLabel As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents CommandPrev As System.Windows.Forms.Button
    Friend WithEvents CommandNext As System.Windows.Forms.Button
    Friend WithEvents CommandPDF As System.Windows.Forms.Button
    Friend WithEvents CommandXPS As System.Windows.Forms.Button
    Friend WithEvents CommandPrint As System.Windows.Forms.Button
    Friend WithEvents Command20 As System.Windows.Forms.Button
    Friend WithEvents Command21 As System.Windows.Forms.Button
End Class
End Namespace
