Namespace RainStrength
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Ritkotae
    Inherits Base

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
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Label2 = New System.Windows.Forms.Label
        Me.RainfallTable = New System.Windows.Forms.DataGridView
        Me.ProbabilityTable = New System.Windows.Forms.DataGridView
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.LblSplitChar = New System.Windows.Forms.Label
        Me.Command5 = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Command6 = New System.Windows.Forms.Button
        Me.Command2 = New System.Windows.Forms.Button
        Me.Command3 = New System.Windows.Forms.Button
        Me.Picture3 = New System.Windows.Forms.PictureBox
        Me.Command21 = New System.Windows.Forms.Button
        Me.Command20 = New System.Windows.Forms.Button
        Me.Command1 = New System.Windows.Forms.Button
        Me.mnuEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Label1_0 = New System.Windows.Forms.Label
        Me.Label1_1 = New System.Windows.Forms.Label
        Me.Picture1 = New System.Windows.Forms.PictureBox
        Me.LblRainfallIntensityResult = New System.Windows.Forms.Label
        Me.BtnNumericDisplay = New System.Windows.Forms.Button
        CType(Me.RainfallTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProbabilityTable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        CType(Me.Picture3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "確率雨量R(mm)"
        '
        'RainfallTable
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.RainfallTable.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.RainfallTable.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.RainfallTable.DefaultCellStyle = DataGridViewCellStyle11
        Me.RainfallTable.Location = New System.Drawing.Point(8, 64)
        Me.RainfallTable.Name = "RainfallTable"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.RainfallTable.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.RainfallTable.RowTemplate.Height = 21
        Me.RainfallTable.Size = New System.Drawing.Size(240, 150)
        Me.RainfallTable.TabIndex = 1
        '
        'ProbabilityTable
        '
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle16.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ProbabilityTable.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle16
        Me.ProbabilityTable.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle17.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ProbabilityTable.DefaultCellStyle = DataGridViewCellStyle17
        Me.ProbabilityTable.Location = New System.Drawing.Point(256, 64)
        Me.ProbabilityTable.Name = "ProbabilityTable"
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle18.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ProbabilityTable.RowHeadersDefaultCellStyle = DataGridViewCellStyle18
        Me.ProbabilityTable.RowTemplate.Height = 21
        Me.ProbabilityTable.Size = New System.Drawing.Size(240, 150)
        Me.ProbabilityTable.TabIndex = 2
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.LblSplitChar)
        Me.Frame3.Controls.Add(Me.Command5)
        Me.Frame3.Controls.Add(Me.Label7)
        Me.Frame3.Controls.Add(Me.Label8)
        Me.Frame3.Controls.Add(Me.Command6)
        Me.Frame3.Location = New System.Drawing.Point(272, 616)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(344, 48)
        Me.Frame3.TabIndex = 35
        Me.Frame3.TabStop = False
        '
        'LblSplitChar
        '
        Me.LblSplitChar.AutoSize = True
        Me.LblSplitChar.Location = New System.Drawing.Point(152, 21)
        Me.LblSplitChar.Name = "LblSplitChar"
        Me.LblSplitChar.Size = New System.Drawing.Size(67, 12)
        Me.LblSplitChar.TabIndex = 9
        Me.LblSplitChar.Text = "LblSplitChar"
        '
        'Command5
        '
        Me.Command5.Location = New System.Drawing.Point(8, 16)
        Me.Command5.Name = "Command5"
        Me.Command5.Size = New System.Drawing.Size(75, 23)
        Me.Command5.TabIndex = 5
        Me.Command5.Text = "<"
        Me.Command5.UseVisualStyleBackColor = True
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
        Me.Label8.Location = New System.Drawing.Point(200, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(38, 12)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Label8"
        '
        'Command6
        '
        Me.Command6.Location = New System.Drawing.Point(264, 16)
        Me.Command6.Name = "Command6"
        Me.Command6.Size = New System.Drawing.Size(72, 23)
        Me.Command6.TabIndex = 6
        Me.Command6.Text = ">"
        Me.Command6.UseVisualStyleBackColor = True
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(472, 704)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(136, 24)
        Me.Command2.TabIndex = 36
        Me.Command2.Text = "確率雨量のグラフ"
        Me.Command2.UseVisualStyleBackColor = True
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(616, 704)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(136, 24)
        Me.Command3.TabIndex = 37
        Me.Command3.Text = "降雨強度式グラフ"
        Me.Command3.UseVisualStyleBackColor = True
        '
        'Picture3
        '
        Me.Picture3.Location = New System.Drawing.Point(8, 272)
        Me.Picture3.Name = "Picture3"
        Me.Picture3.Size = New System.Drawing.Size(488, 312)
        Me.Picture3.TabIndex = 38
        Me.Picture3.TabStop = False
        '
        'Command21
        '
        Me.Command21.Location = New System.Drawing.Point(952, 704)
        Me.Command21.Name = "Command21"
        Me.Command21.Size = New System.Drawing.Size(75, 23)
        Me.Command21.TabIndex = 40
        Me.Command21.Text = "次画面"
        Me.Command21.UseVisualStyleBackColor = True
        '
        'Command20
        '
        Me.Command20.Location = New System.Drawing.Point(872, 704)
        Me.Command20.Name = "Command20"
        Me.Command20.Size = New System.Drawing.Size(75, 23)
        Me.Command20.TabIndex = 39
        Me.Command20.Text = "前画面"
        Me.Command20.UseVisualStyleBackColor = True
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(792, 704)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(75, 23)
        Me.Command1.TabIndex = 41
        Me.Command1.Text = "TOP"
        Me.Command1.UseVisualStyleBackColor = True
        '
        'mnuEdit
        '
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(61, 4)
        '
        'Label1_0
        '
        Me.Label1_0.AutoSize = True
        Me.Label1_0.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1_0.Location = New System.Drawing.Point(88, 8)
        Me.Label1_0.Name = "Label1_0"
        Me.Label1_0.Size = New System.Drawing.Size(70, 16)
        Me.Label1_0.TabIndex = 43
        Me.Label1_0.Text = "Label1(0)"
        '
        'Label1_1
        '
        Me.Label1_1.AutoSize = True
        Me.Label1_1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1_1.Location = New System.Drawing.Point(8, 8)
        Me.Label1_1.Name = "Label1_1"
        Me.Label1_1.Size = New System.Drawing.Size(72, 16)
        Me.Label1_1.TabIndex = 44
        Me.Label1_1.Text = "計算結果"
        '
        'Picture1
        '
        Me.Picture1.Location = New System.Drawing.Point(736, 32)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(88, 56)
        Me.Picture1.TabIndex = 45
        Me.Picture1.TabStop = False
        '
        'LblRainfallIntensityResult
        '
        Me.LblRainfallIntensityResult.AutoSize = True
        Me.LblRainfallIntensityResult.Location = New System.Drawing.Point(512, 48)
        Me.LblRainfallIntensityResult.Name = "LblRainfallIntensityResult"
        Me.LblRainfallIntensityResult.Size = New System.Drawing.Size(136, 12)
        Me.LblRainfallIntensityResult.TabIndex = 46
        Me.LblRainfallIntensityResult.Text = "LblRainfallIntensityResult"
        '
        'BtnNumericDisplay
        '
        Me.BtnNumericDisplay.Location = New System.Drawing.Point(328, 704)
        Me.BtnNumericDisplay.Name = "BtnNumericDisplay"
        Me.BtnNumericDisplay.Size = New System.Drawing.Size(136, 24)
        Me.BtnNumericDisplay.TabIndex = 47
        Me.BtnNumericDisplay.Text = "数値表示"
        Me.BtnNumericDisplay.UseVisualStyleBackColor = True
        '
        'Ritkotae
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1036, 734)
        Me.Controls.Add(Me.BtnNumericDisplay)
        Me.Controls.Add(Me.LblRainfallIntensityResult)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.Label1_1)
        Me.Controls.Add(Me.Label1_0)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Command21)
        Me.Controls.Add(Me.Command20)
        Me.Controls.Add(Me.Picture3)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.ProbabilityTable)
        Me.Controls.Add(Me.RainfallTable)
        Me.Controls.Add(Me.Label2)
        Me.Name = "Ritkotae"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ritkotae"
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.RainfallTable, 0)
        Me.Controls.SetChildIndex(Me.ProbabilityTable, 0)
        Me.Controls.SetChildIndex(Me.Frame3, 0)
        Me.Controls.SetChildIndex(Me.Command2, 0)
        Me.Controls.SetChildIndex(Me.Command3, 0)
        Me.Controls.SetChildIndex(Me.Picture3, 0)
        Me.Controls.SetChildIndex(Me.Command20, 0)
        Me.Controls.SetChildIndex(Me.Command21, 0)
        Me.Controls.SetChildIndex(Me.Command1, 0)
        Me.Controls.SetChildIndex(Me.Label1_0, 0)
        Me.Controls.SetChildIndex(Me.Label1_1, 0)
        Me.Controls.SetChildIndex(Me.Picture1, 0)
        Me.Controls.SetChildIndex(Me.LblRainfallIntensityResult, 0)
        Me.Controls.SetChildIndex(Me.BtnNumericDisplay, 0)
        CType(Me.RainfallTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProbabilityTable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        CType(Me.Picture3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RainfallTable As System.Windows.Forms.DataGridView
    Friend WithEvents ProbabilityTable As System.Windows.Forms.DataGridView
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents Command5 As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Command6 As System.Windows.Forms.Button
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents Command3 As System.Windows.Forms.Button
    Friend WithEvents Picture3 As System.Windows.Forms.PictureBox
    Friend WithEvents Command21 As System.Windows.Forms.Button
    Friend WithEvents Command20 As System.Windows.Forms.Button
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents mnuEdit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Label1_0 As System.Windows.Forms.Label
    Friend WithEvents Label1_1 As System.Windows.Forms.Label
    Friend WithEvents Picture1 As System.Windows.Forms.PictureBox
    Friend WithEvents LblRainfallIntensityResult As System.Windows.Forms.Label
    Friend WithEvents LblSplitChar As System.Windows.Forms.Label
    Friend WithEvents BtnNumericDisplay As System.Windows.Forms.Button
End Class
End Namespace
