' Shows a drainage calculation's rainfall results on one Windows form, reading nearly all its data
' from the shared DrainageState fields. Load lays out the controls and fills RainfallTable with
' estimated values per duration and method. When there are at least two durations, it also fills
' ProbabilityTable with formula coefficients per return period and draws a summary into Picture1.
' Command2 and Command3 swap the tables for one of two ReportPrinter graphs drawn in Picture3.
' IGRAHUK records which graph is active, so Command5 and Command6 can page through its cases, and
' BtnNumericDisplay returns to the tables. The exit buttons set INEXT and end with SaveAndClose,
' while Command21 hides the form behind a Ritprint dialog.
Imports Drainage
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support

Namespace RainStrength
Public Class Ritkotae
    Inherits Base
    Dim Ritkotae_I1 As Integer = 0
    Dim Ritkotae_I2 As Integer = 0
    Dim Ritkotae_I3 As Integer = 0
    Dim Ritkotae_I4 As Integer = 0
    ''' <summary>
    ''' Subtracted from the 1-based row numbers the loops use to get the 0-based DataGridView row.
    ''' With the value 1, duration 1 lands in row 0. RowCount subtracts it too, so changing it moves
    ''' the row count and every cell write together.
    ''' </summary>
    Dim GridRowStartPosision As Integer = 1
    Dim Ritkotae_Y As Integer = 0
    ''' <summary>
    ''' The same offset for ProbabilityTable. Its RowCount is 26 minus this value, which gives 25
    ''' rows, and ShowProbabilityFormulas writes return period iRow to row iRow minus this value.
    ''' </summary>
    Dim GridRowStartPosisionfc As Integer = 1
    Dim Ritkotae_IGraphNo As Integer = 0
    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        ' The IZikeInKei2 flag is raised only when ICALM is 13. The same check is repeated before
        ' each exit path (Command1, Command20, Command21).
        If DrainageState.ICALM = 13 Then DrainageState.IZikeInKei2 = 1
        DrainageState.INEXT = -1
        ' Abort is the result the caller receives. Command21 also passes it upward when the
        ' Ritprint dialog returns Abort.
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
        SaveAndClose()
    End Sub
    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        ' ICOMD and ICOMC take opposite values in Command2 and Command3. IGRAHUK 1 tells Command5
        ' and Command6 to page IJKN through the rainfall graph.
        DrainageState.ICOMD = 1
        DrainageState.ICOMC = 2
        DrainageState.IGRAHUK = 1
        '確率雨量のグラフ
        Label2.Visible = False
        ' Hides the numeric view (tables, Picture1 and its label) and shows the graph frame,
        ' caption and Picture3.
        RainfallTable.Visible = False
        ProbabilityTable.Visible = False
        Picture1.Visible = False
        LblRainfallIntensityResult.Visible = False
        Frame3.Visible = True
        Label1_0.Visible = True
        Picture3.Visible = True
        DrainageState.RitCOLORNO1()
        ' Keeps IJKN within 1 to IKEIN before drawing, so a stale or zero index from earlier state
        ' becomes 1.
        If (DrainageState.IJKN <= 0 Or DrainageState.IJKN > DrainageState.IKEIN) Then DrainageState.IJKN = 1
        ' Refresh repaints the visibility changes before the drawing call writes into Picture3.
        Refresh()
        ReportPrinter.RitKakuritugraphD(Picture3, Label1_0, Label8, Label7)
        ' Re-run after each draw because the separator and Label8 are placed from Label7's current
        ' width.
        SplitChar_end()
        ' The button for the graph now shown is disabled, the other graph's button and the
        ' numeric-view button are enabled.
        Command2.Enabled = False
        Command3.Enabled = True
        BtnNumericDisplay.Enabled = True
    End Sub
    '*****************************************************************************************
    '*            次画面
    '*****************************************************************************************
    Private Sub Command21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command21.Click
        If DrainageState.ICALM = 13 Then DrainageState.IZikeInKei2 = 1
        ' INEXT 0 here, against -1 on the other exit buttons.
        DrainageState.INEXT = 0
        Dim dlg As New Ritprint
        Try
            ' Saves before the form hides. If saving or the dialog throws, the Catch rethrows and
            ' Finally still disposes the dialog.
            SaveCurrentFile()
            Me.Visible = False
            ' Only Abort closes this form too. Cancel and any other result bring the form back.
            Select Case dlg.ShowDialog(Me)
                Case System.Windows.Forms.DialogResult.Cancel
                    Me.Visible = True
                Case System.Windows.Forms.DialogResult.Abort
                    Me.DialogResult = System.Windows.Forms.DialogResult.Abort
                    SaveAndClose()
                Case Else
                    Me.Visible = True
            End Select
        Catch ex As Exception
            Throw (ex)
        Finally
            dlg.Dispose()
        End Try
    End Sub
    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        ' Mirror of Command2 for the intensity-formula graph: IGRAHUK 2 makes Command5 and
        ' Command6 page IJKM instead of IJKN.
        DrainageState.ICOMC = 1
        DrainageState.ICOMD = 2
        DrainageState.IGRAHUK = 2
        '降雨強度式グラフ
        Label2.Visible = False
        RainfallTable.Visible = False
        ProbabilityTable.Visible = False
        Picture1.Visible = False
        LblRainfallIntensityResult.Visible = False
        Frame3.Visible = True
        Label1_0.Visible = True
        Picture3.Visible = True
        DrainageState.RitCOLORNO1()
        ' IJKM is clamped to 1..25 here, while Command5 and Command6 cycle it through 1..26.
        If (DrainageState.IJKM <= 0 Or DrainageState.IJKM > 25) Then DrainageState.IJKM = 1
        Refresh()
        ReportPrinter.RitKyodosikigraphD(Picture3, Label1_0, Label8, Label7)
        SplitChar_end()
        Command2.Enabled = True
        Command3.Enabled = False
        BtnNumericDisplay.Enabled = True
    End Sub
    Private Sub Command5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command5.Click

        ' Steps backward through the active graph's cases with wraparound. If IGRAHUK is neither 1
        ' nor 2, nothing is redrawn.
        Select Case DrainageState.IGRAHUK
            Case 1
                Select Case DrainageState.IJKN
                    ' The range is evaluated at run time. With IKEIN 4, IJKN goes 4 to 3 to 2 to
                    ' 1, then wraps to 4. With IKEIN 1, the range 2 To 1 is empty and Case 1 keeps
                    ' IJKN at 1. A value outside 1..IKEIN matches no case and stays unchanged.
                    Case 2 To DrainageState.IKEIN
                        DrainageState.IJKN -= 1
                    Case 1
                        DrainageState.IJKN = DrainageState.IKEIN
                End Select
                ReportPrinter.RitKakuritugraphD(Picture3, Label1_0, Label8, Label7)
                SplitChar_end()
            Case 2
                Select Case DrainageState.IJKM
                    ' The intensity graph cycles through 26 positions: from 1 the previous step
                    ' goes to 26.
                    Case 2 To 26
                        DrainageState.IJKM -= 1
                    Case 1
                        DrainageState.IJKM = 26
                End Select
                ReportPrinter.RitKyodosikigraphD(Picture3, Label1_0, Label8, Label7)
                SplitChar_end()
        End Select
    End Sub
    Private Sub Command6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command6.Click

        ' Forward counterpart of Command5. With IKEIN 4, IJKN goes 1 to 2 to 3 to 4, then back to
        ' 1. With IKEIN 1, the range 1 To 0 is empty and Case 1 sets IJKN to 1 again.
        Select Case DrainageState.IGRAHUK
            Case 1
                Select Case DrainageState.IJKN
                    Case 1 To DrainageState.IKEIN - 1
                        DrainageState.IJKN += 1
                    Case DrainageState.IKEIN
                        DrainageState.IJKN = 1
                End Select
                ReportPrinter.RitKakuritugraphD(Picture3, Label1_0, Label8, Label7)
                SplitChar_end()
            Case 2
                Select Case DrainageState.IJKM
                    ' IJKM 26 wraps to 1, so forward paging also covers 26 positions.
                    Case 1 To 25
                        DrainageState.IJKM += 1
                    Case 26
                        DrainageState.IJKM = 1
                End Select
                ReportPrinter.RitKyodosikigraphD(Picture3, Label1_0, Label8, Label7)
                SplitChar_end()
        End Select

    End Sub
    ''' <summary>
    ''' Load builds everything in order: layout first, then grid shapes, then cell values. The value
    ''' writes index cells directly, so RowCount and ColumnCount must be set before
    ''' ShowRainfallValues and ShowProbabilityFormulas run.
    ''' </summary>
    Private Sub Ritkotae_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Y As Int32
        Dim pt As Point        '座標
        Dim sz As Size         'サイズ
        Dim CTRL As Control
        ' The label text is captured before UpdateTitle is called.
        _baseTitle = Label1_1.Text
        Me.FormBorderStyle = FormBorderStyle.FixedSingle

        ' Header visual styles are turned off so the header back color applies, and the read-only
        ' label columns copy that color as their cell background.
        RainfallTable.EnableHeadersVisualStyles = False
        ProbabilityTable.EnableHeadersVisualStyles = False
        RainfallTable.AutoGenerateColumns = False
        ProbabilityTable.AutoGenerateColumns = False
        ' 列幅手動変更を不許可
        RainfallTable.AllowUserToResizeColumns = False
        ProbabilityTable.AllowUserToResizeColumns = False
        RainfallTable.AllowUserToResizeRows = False
        ProbabilityTable.AllowUserToResizeRows = False
        ' 行の追加機能を不許可
        RainfallTable.AllowUserToAddRows = False
        ProbabilityTable.AllowUserToAddRows = False
        RainfallTable.RowHeadersVisible = False
        ProbabilityTable.RowHeadersVisible = False
        RainfallTable.ScrollBars = System.Windows.Forms.ScrollBars.Both
        ProbabilityTable.ScrollBars = System.Windows.Forms.ScrollBars.Both
        ' コンテキストメニューの設定
        mnuEdit.Visible = False
        UpdateTitle()

        'グラフ表示領域
        Picture3.Width = VB6.TwipsToPixelsX(8300)
        Picture3.Height = VB6.TwipsToPixelsY(5860)
        Picture3.BackColor = Color.White
        ' Twips per plot unit of both graphs: the intensity axis, 300 twips + 640 units, spans the
        ' 8300 twips, and 350 units end the axes above the captions drawn at 5500 twips.
        DrainageState.XGIKU = 12.5
        DrainageState.YGIKU = 15

        '　雨量強度関連
        LblRainfallIntensityResult.Text = "降雨強度結果(T:" & DrainageState.ITANIS & ")"
        Picture1.Font = New System.Drawing.Font("ＭＳ ゴシック", 10)

        Command2.Enabled = True
        Command3.Enabled = True
        BtnNumericDisplay.Enabled = False
        ' 確率雨量一覧の幅を設定
        Y = 8
        RainfallTable.Width = 700
        ' パネルの位置をレイアウトする
        pt = New Point(RainfallTable.Location.X + RainfallTable.Width + Y, Label2.Location.Y)
        LblRainfallIntensityResult.Location = pt
        pt = New Point(LblRainfallIntensityResult.Location.X + LblRainfallIntensityResult.Width + Y, RainfallTable.Location.Y - Picture1.Height)
        Picture1.Location = pt

        ProbabilityTable.Width = 300
        ' Sized to show exactly 25 rows plus the header, with 1 extra pixel. With a 22-pixel row
        ' and 23-pixel header, that is 22*25+23+1 = 574.
        ProbabilityTable.Height = (ProbabilityTable.RowTemplate.Height * 25) + ProbabilityTable.ColumnHeadersHeight + 1
        pt = New Point(RainfallTable.Location.X + RainfallTable.Width + Y, RainfallTable.Location.Y)
        ProbabilityTable.Location = pt
        'パネルの高さを合わせる
        RainfallTable.Height = ProbabilityTable.Height
        'フォームサイズを変更
        sz = New Size(ProbabilityTable.Location.X + ProbabilityTable.Width + Y, ProbabilityTable.Location.Y + ProbabilityTable.Height + Command21.Height + 16)
        Me.ClientSize = sz

        ' Buttons are placed right to left from Command21 at the bottom-right corner, each 8
        ' pixels apart. The gap between Command1 and Command3 is tripled to 24 pixels.
        pt = New Point(sz.Width - Y - Command21.Width, sz.Height - 8 - Command21.Height)
        Command21.Location = pt
        pt = New Point(Command21.Location.X - Y - Command20.Width, Command21.Location.Y)
        Command20.Location = pt
        pt = New Point(Command20.Location.X - Y - Command1.Width, Command21.Location.Y)
        Command1.Location = pt
        pt = New Point(Command1.Location.X - Y * 3 - Command3.Width, Command21.Location.Y)
        Command3.Location = pt
        pt = New Point(Command3.Location.X - Y - Command2.Width, Command21.Location.Y)
        Command2.Location = pt
        pt = New Point(Command2.Location.X - Y - BtnNumericDisplay.Width, Command21.Location.Y)
        BtnNumericDisplay.Location = pt

        ' The divisions produce Double, which VB narrows to Integer for Point. This centres
        ' Picture3 and Frame3 horizontally in the client area.
        pt = New Point(Me.ClientSize.Width / 2 - Picture3.Width / 2, RainfallTable.Location.Y)
        Picture3.Location = pt
        pt = New Point(Me.ClientSize.Width / 2 - Frame3.Width / 2, Picture3.Location.Y + Picture3.Height + 16)
        Frame3.Location = pt
        LblSplitChar.Text = "|"
        pt = New Point(Label7.Location.X + Label7.Width + 5, Label7.Location.Y)
        LblSplitChar.Location = pt
        pt = New Point(LblSplitChar.Location.X + LblSplitChar.Width + 5, LblSplitChar.Location.Y)
        Label8.Location = pt
        ' Centres the form on the display using the GeneralUtilities width and height.
        pt = New Point(GeneralUtilities.GetDisplayWidth() / 2 - Me.ClientSize.Width / 2, GeneralUtilities.GetDisplayHeight() / 2 - Me.ClientSize.Height / 2)
        Me.Location = pt
        '最大化ボタン非表示
        Me.MaximizeBox = False

        ' The form opens in the numeric view, with the graph frame, caption and Picture3 hidden.
        Frame3.Visible = False

        Label1_0.Visible = False
        Picture3.Visible = False
        ' With fewer than two durations, Load hides the probability table, Picture1, its label and
        ' the Command3 graph button, and skips ShowProbabilityFormulas later.
        If DrainageState.IKEIN >= 2 Then
            Picture1.Visible = True
            LblRainfallIntensityResult.Visible = True
            ProbabilityTable.Visible = True
            Command3.Visible = True
        Else
            Picture1.Visible = False
            LblRainfallIntensityResult.Visible = False
            ProbabilityTable.Visible = False
            Command3.Visible = False
        End If

        ' A zero ICOMC or ICOMD is treated as 1.
        If DrainageState.ICOMC = 0 Then DrainageState.ICOMC = 1
        If DrainageState.ICOMD = 0 Then DrainageState.ICOMD = 1
        RainfallTable.Font = New System.Drawing.Font("ＭＳ ゴシック", RainfallTable.Font.Size)
        ' fbClear runs before ColumnCount and RowCount are set here, so it blanks only the cells
        ' the grid already has.
        Call fbClear()

        ' CalcPhase 1 lists all five methods, one row each per duration. Any other phase lists the
        ' single method CalcPhase-1 with one row per duration.
        Select Case DrainageState.CalcPhase
            Case 1
                RainfallTable.ColumnCount = 28
                ' Five rows per duration. With IKEIN 3, 3*5+1-1 = 15 rows. The 28 columns are No,
                ' duration, method, and 25 return periods.
                RainfallTable.RowCount = DrainageState.IKEIN * 5 + 1 - GridRowStartPosision

                ' ここでグリッドのタイトル設定を行う
                RainfallTable.Columns(0).HeaderText = "No"
                RainfallTable.Columns(0).ReadOnly = True
                RainfallTable.Columns(0).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                RainfallTable.Columns(0).DefaultCellStyle.BackColor = RainfallTable.ColumnHeadersDefaultCellStyle.BackColor
                RainfallTable.Columns(1).HeaderText = "継続時間(" & DrainageState.ITANIS & ")"
                RainfallTable.Columns(1).ReadOnly = True
                RainfallTable.Columns(1).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                RainfallTable.Columns(1).DefaultCellStyle.BackColor = RainfallTable.ColumnHeadersDefaultCellStyle.BackColor
                RainfallTable.Columns(2).HeaderText = "解法"
                RainfallTable.Columns(2).ReadOnly = True
                RainfallTable.Columns(2).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                RainfallTable.Columns(2).DefaultCellStyle.BackColor = RainfallTable.ColumnHeadersDefaultCellStyle.BackColor
                ' Columns 3 to 27 are headed with RITT(1) to RITT(25) followed by 年, matching the
                ' RowIndex+2 column used by ShowRainfallValues.
                For iYear As Integer = 0 + 1 To 25
                    RainfallTable.Columns(2 + iYear).HeaderText = DrainageState.RITT(iYear) & "年"
                    RainfallTable.Columns(2 + iYear).ReadOnly = True
                    RainfallTable.Columns(2 + iYear).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Next

                For iRow As Integer = 0 To RainfallTable.Rows.Count - 1
                    RainfallTable(0, iRow).Value = iRow + 1
                Next
                DrainageState.ColumnIndex = 0
                ' 継続時間
                For iRow As Integer = 0 + 1 To DrainageState.IKEIN * 5 Step 5
                    DrainageState.ColumnIndex = DrainageState.ColumnIndex + 1
                    RainfallTable(1, iRow - GridRowStartPosision).Value = DrainageState.Durations(DrainageState.ColumnIndex).ToString
                Next

                ' 解法
                For DrainageState.RowIndex = 0 + 1 To DrainageState.IKEIN * 5 Step 5
                    For DrainageState.ColumnIndex = 0 + 1 To 5
                        Select Case DrainageState.ColumnIndex
                            Case 1
                                If DrainageState.ITOMASHAZEN = 1 Then '修正トーマス
                                    RainfallTable(2, DrainageState.RowIndex + DrainageState.ColumnIndex - 1 - GridRowStartPosision).Value = "トーマス"
                                Else
                                    RainfallTable(2, DrainageState.RowIndex + DrainageState.ColumnIndex - 1 - GridRowStartPosision).Value = "ヘイズン"
                                End If
                            Case 2
                                RainfallTable(2, DrainageState.RowIndex + DrainageState.ColumnIndex - 1 - GridRowStartPosision).Value = "ガンベル"
                            Case 3
                                RainfallTable(2, DrainageState.RowIndex + DrainageState.ColumnIndex - 1 - GridRowStartPosision).Value = "対数正規"
                            Case 4
                                RainfallTable(2, DrainageState.RowIndex + DrainageState.ColumnIndex - 1 - GridRowStartPosision).Value = "岩井法片"
                            Case 5
                                RainfallTable(2, DrainageState.RowIndex + DrainageState.ColumnIndex - 1 - GridRowStartPosision).Value = "岩井法両"
                        End Select
                    Next
                Next

            Case Else
                RainfallTable.ColumnCount = 28
                ' One row per duration. With IKEIN 3, there are 3 rows.
                RainfallTable.RowCount = DrainageState.IKEIN + 1 - GridRowStartPosision

                ' ここでグリッドのタイトル設定を行う
                RainfallTable.Columns(0).HeaderText = "No"
                RainfallTable.Columns(0).ReadOnly = True
                RainfallTable.Columns(0).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                RainfallTable.Columns(0).DefaultCellStyle.BackColor = RainfallTable.ColumnHeadersDefaultCellStyle.BackColor
                RainfallTable.Columns(1).HeaderText = "継続時間(" & DrainageState.ITANIS & ")"
                RainfallTable.Columns(1).ReadOnly = True
                RainfallTable.Columns(1).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                RainfallTable.Columns(1).DefaultCellStyle.BackColor = RainfallTable.ColumnHeadersDefaultCellStyle.BackColor
                RainfallTable.Columns(2).HeaderText = "解法"
                RainfallTable.Columns(2).ReadOnly = True
                RainfallTable.Columns(2).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                RainfallTable.Columns(2).DefaultCellStyle.BackColor = RainfallTable.ColumnHeadersDefaultCellStyle.BackColor
                For iYear As Integer = 0 + 1 To 25
                    RainfallTable.Columns(2 + iYear).HeaderText = DrainageState.RITT(iYear) & "年"
                    RainfallTable.Columns(2 + iYear).ReadOnly = True
                Next

                For iRow As Integer = 0 To RainfallTable.Rows.Count - 1
                    RainfallTable(0, iRow).Value = iRow + 1
                Next
                DrainageState.ColumnIndex = 0
                ' 継続時間
                For iRow As Integer = 0 + 1 To DrainageState.IKEIN
                    DrainageState.ColumnIndex = DrainageState.ColumnIndex + 1
                    RainfallTable(1, iRow - GridRowStartPosision).Value = DrainageState.Durations(DrainageState.ColumnIndex).ToString
                Next

                ' 解法
                For iRow As Integer = 0 + 1 To DrainageState.IKEIN
                    ' One method label is used for every row. CalcPhase 3 gives 2, which is ガンベル.
                    ' A CalcPhase-1 outside 1..5 leaves the method column empty.
                    Select Case DrainageState.CalcPhase - 1
                        Case 1
                            If DrainageState.ITOMASHAZEN = 1 Then '修正トーマス
                                RainfallTable(2, iRow - GridRowStartPosision).Value = "トーマス"
                            Else
                                RainfallTable(2, iRow - GridRowStartPosision).Value = "ヘイズン"
                            End If
                        Case 2
                            RainfallTable(2, iRow - GridRowStartPosision).Value = "ガンベル"
                        Case 3
                            RainfallTable(2, iRow - GridRowStartPosision).Value = "対数正規"
                        Case 4
                            RainfallTable(2, iRow - GridRowStartPosision).Value = "岩井法片"
                        Case 5
                            RainfallTable(2, iRow - GridRowStartPosision).Value = "岩井法両"
                    End Select
                Next
        End Select
        ' The fixed widths total 30+90+70+25*70 = 1940 pixels, against a 700-pixel table. The grid
        ' therefore scrolls horizontally.
        RainfallTable.Columns(0).Width = 30
        RainfallTable.Columns(1).Width = 90
        RainfallTable.Columns(2).Width = 70
        For iCol As Integer = 3 To RainfallTable.Columns.Count - 1
            RainfallTable.Columns(iCol).Width = 70
        Next
        KeyPreview = True
        Call ShowRainfallValues()
        ' GX1 and GY1 are set just before the ISIKIR-selected routine draws into Picture1. An
        ' ISIKIR outside 1..4 draws nothing.
        DrainageState.GX1 = 2000
        DrainageState.GY1 = 160
        Select Case DrainageState.ISIKIR
            Case 1
                ReportPrinter.KIMIP1(Picture1)
            Case 2
                ReportPrinter.ISIGP1(Picture1)
            Case 3
                ReportPrinter.SHERP1(Picture1)
            Case 4
                ReportPrinter.TALBP1(Picture1)
        End Select

        ' Like fbClear, this runs before the three columns below are added, so it blanks only the
        ' cells that already exist.
        Call fcClear()
        ProbabilityTable.Font = New System.Drawing.Font("ＭＳ ゴシック", ProbabilityTable.Font.Size)
        ' 25 rows, one per return period, matching the height computed in the layout above.
        ProbabilityTable.RowCount = 26 - GridRowStartPosisionfc
        Dim column0 As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
        ProbabilityTable.Columns.Add(column0)
        ProbabilityTable.Columns(0).HeaderText = "確率"
        ProbabilityTable.Columns(0).ReadOnly = True
        ProbabilityTable.Columns(0).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        ProbabilityTable.Columns(0).DefaultCellStyle.BackColor = ProbabilityTable.ColumnHeadersDefaultCellStyle.BackColor
        ProbabilityTable.Columns(0).Width = 50
        Dim column1 As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
        ProbabilityTable.Columns.Add(column1)
        ProbabilityTable.Columns(1).HeaderText = "雨量公式"
        ProbabilityTable.Columns(1).ReadOnly = True
        ProbabilityTable.Columns(1).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        ProbabilityTable.Columns(1).Width = 80
        Dim column2 As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
        ProbabilityTable.Columns.Add(column2)
        ProbabilityTable.Columns(2).HeaderText = "a"
        ProbabilityTable.Columns(2).ReadOnly = True
        ProbabilityTable.Columns(2).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        ProbabilityTable.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' Setting ColumnCount adds columns after the first three. ISIKIR 1 adds b and n, ISIKIR 2
        ' or 4 adds b, and ISIKIR 3 adds n. Any other ISIKIR leaves only three columns, and
        ' ShowProbabilityFormulas then writes nothing past column 2.
        Select Case DrainageState.ISIKIR
            Case 1

                ProbabilityTable.ColumnCount = 5
                ProbabilityTable.Columns(3).HeaderText = "b"
                ProbabilityTable.Columns(3).ReadOnly = True
                ProbabilityTable.Columns(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                ProbabilityTable.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                ProbabilityTable.Columns(4).HeaderText = "n"
                ProbabilityTable.Columns(4).ReadOnly = True
                ProbabilityTable.Columns(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                ProbabilityTable.Columns(4).Width = 40

            Case 2, 4
                ProbabilityTable.ColumnCount = 4
                ProbabilityTable.Columns(3).HeaderText = "b"
                ProbabilityTable.Columns(3).ReadOnly = True
                ProbabilityTable.Columns(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                ProbabilityTable.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            Case 3
                ProbabilityTable.ColumnCount = 4
                ProbabilityTable.Columns(3).HeaderText = "n"
                ProbabilityTable.Columns(3).ReadOnly = True
                ProbabilityTable.Columns(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                ProbabilityTable.Columns(3).Width = 40
        End Select

        ' Rows are labelled in reverse: row 0 shows 1/RITU(25) and row 24 shows 1/RITU(1).
        DrainageState.ColumnIndex = 26
        For iRow As Integer = 0 To ProbabilityTable.Rows.Count - 1
            DrainageState.ColumnIndex = DrainageState.ColumnIndex - 1
            ProbabilityTable(0, iRow).Value = "1/" & DrainageState.RITU(DrainageState.ColumnIndex)
        Next
        ' 単一解表示
        If DrainageState.IKEIN >= 2 Then
            Call ShowProbabilityFormulas()
        End If
        ' コレクションに含まれるすべての項目について処理を行う
        For Each col As DataGridViewColumn In RainfallTable.Columns
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        ' コレクションに含まれるすべての項目について処理を行う
        For Each col As DataGridViewColumn In ProbabilityTable.Columns
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        Icon = My.Resources.SuperRIT_32
        ' Me.Controls holds only the form's direct children. Controls nested inside a container
        ' such as Frame3 are not passed to ControlHeightSet here.
        For Each CTRL In Me.Controls
            GeneralUtilities.ControlHeightSet(CTRL, _menuBarSize)
        Next
        ' The height is recomputed after the per-control adjustment so the client area ends 8
        ' pixels below Command21, wherever it now sits.
        Me.ClientSize = New Size(Me.ClientSize.Width, Command21.Location.Y + Command21.Size.Height + 8)

        'TabIndexの再設定
        RainfallTable.TabStop = True
        ' The tables come first in tab order, and StandardTab lets Tab leave a grid instead of
        ' moving between its cells.
        RainfallTable.TabIndex = 0      'プロパティからは設定できない
        RainfallTable.StandardTab = True
        ProbabilityTable.TabStop = True
        ProbabilityTable.TabIndex = 1
        ProbabilityTable.StandardTab = True


        'TabIndexの再設定
        Frame3.TabStop = True
        Frame3.TabIndex = 2
        Command5.TabStop = True
        Command5.TabIndex = 0
        Command6.TabStop = True
        Command6.TabIndex = 1

        BtnNumericDisplay.TabStop = True
        BtnNumericDisplay.TabIndex = 3
        Command2.TabStop = True
        Command2.TabIndex = 4
        Command3.TabStop = True
        Command3.TabIndex = 5

        Command1.TabStop = True
        Command1.TabIndex = 6
        Command20.TabStop = True
        Command20.TabIndex = 7
        Command21.TabStop = True
        Command21.TabIndex = 8

    End Sub

    ''' <summary>
    ''' Writes each estimate into RainfallTable. The duration is CaseIndex and the return period is
    ''' RowIndex, which selects column RowIndex+2. The method decides which of the five
    ''' EstimateTable arrays is read. The shared DrainageState counters are left holding their end
    ''' values afterward.
    ''' </summary>
    Sub ShowRainfallValues()
        Dim UX As Single

        Select Case DrainageState.CalcPhase
            Case 1
                For DrainageState.CaseIndex = 1 To DrainageState.IKEIN
                    For DrainageState.RowIndex = 1 To 25
                        For DrainageState.ColumnIndex = 1 To 5
                            Select Case DrainageState.ColumnIndex
                                Case 1
                                    UX = DrainageState.EstimateTable1(DrainageState.CaseIndex, DrainageState.RowIndex)
                                Case 2
                                    UX = DrainageState.EstimateTable2(DrainageState.CaseIndex, DrainageState.RowIndex)
                                Case 3
                                    UX = DrainageState.EstimateTable3(DrainageState.CaseIndex, DrainageState.RowIndex)
                                Case 4
                                    UX = DrainageState.EstimateTable4(DrainageState.CaseIndex, DrainageState.RowIndex)
                                Case 5
                                    UX = DrainageState.EstimateTable5(DrainageState.CaseIndex, DrainageState.RowIndex)
                            End Select
                            ' In phase 1, duration 2 and method 3 go to row (2-1)*5+3-1 = 7. The
                            ' "##0.000" format always prints three decimals, so 12.3456 shows as
                            ' 12.346.
                            RainfallTable(DrainageState.RowIndex + 2, (DrainageState.CaseIndex - 1) * 5 + DrainageState.ColumnIndex - GridRowStartPosision).Value = String.Format("{0:##0.000}", UX)
                        Next
                    Next
                Next
            Case Else
                For DrainageState.CaseIndex = 1 To DrainageState.IKEIN
                    For DrainageState.RowIndex = 1 To 25
                        Select Case DrainageState.CalcPhase - 1
                            Case 1
                                UX = DrainageState.EstimateTable1(DrainageState.CaseIndex, DrainageState.RowIndex)
                            Case 2
                                UX = DrainageState.EstimateTable2(DrainageState.CaseIndex, DrainageState.RowIndex)
                            Case 3
                                UX = DrainageState.EstimateTable3(DrainageState.CaseIndex, DrainageState.RowIndex)
                            Case 4
                                UX = DrainageState.EstimateTable4(DrainageState.CaseIndex, DrainageState.RowIndex)
                            Case 5
                                UX = DrainageState.EstimateTable5(DrainageState.CaseIndex, DrainageState.RowIndex)
                        End Select
                        ' One row per duration, so duration 2 goes to row 1. The single table read
                        ' is chosen by CalcPhase-1.
                        RainfallTable(DrainageState.RowIndex + 2, DrainageState.CaseIndex - GridRowStartPosision).Value = String.Format("{0:##0.000}", UX)
                    Next
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Called only when IKEIN is at least 2. For each return period iRow, BestRowIndex(iRow) and
    ''' BestColumnIndex(iRow) select which entry of ResponseScale, ResponseOffset and FormulaTable
    ''' is shown in row iRow-1.
    ''' </summary>
    Sub ShowProbabilityFormulas()
        For iRow As Integer = 1 To 25
            If DrainageState.CalcPhase = 1 Then
                ' In phase 1 the formula name follows each row's BestRowIndex. Otherwise every row
                ' shows the fixed method CalcPhase-1.
                ProbabilityTable(1, iRow - GridRowStartPosisionfc).Value = DrainageState.ACOM2(CInt(DrainageState.BestRowIndex(iRow)))
            Else
                ProbabilityTable(1, iRow - GridRowStartPosisionfc).Value = DrainageState.ACOM2(DrainageState.CalcPhase - 1)
            End If
            ' The a column uses a fixed three-decimal format.
            ProbabilityTable(2, iRow - GridRowStartPosisionfc).Value = String.Format("{0:#####0.000}", DrainageState.ResponseScale(CInt(DrainageState.BestRowIndex(iRow)), iRow, CInt(DrainageState.BestColumnIndex(iRow))))
            Select Case DrainageState.ISIKIR
                Case 1
                    ' KOUUBS is spliced into the composite format, so it must be a valid .NET
                    ' format string or String.Format throws.
                    ProbabilityTable(3, iRow - GridRowStartPosisionfc).Value = String.Format("{0:" & DrainageState.KOUUBS & "}", DrainageState.ResponseOffset(CInt(DrainageState.BestRowIndex(iRow)), iRow, CInt(DrainageState.BestColumnIndex(iRow))))
                    ' The n value is written unformatted.
                    ProbabilityTable(4, iRow - GridRowStartPosisionfc).Value = DrainageState.FormulaTable(CInt(DrainageState.BestRowIndex(iRow)), iRow)
                Case 2, 4
                    ProbabilityTable(3, iRow - GridRowStartPosisionfc).Value = String.Format("{0:" & DrainageState.KOUUBS & "}", DrainageState.ResponseOffset(CInt(DrainageState.BestRowIndex(iRow)), iRow, CInt(DrainageState.BestColumnIndex(iRow))))
                Case 3
                    ProbabilityTable(3, iRow - GridRowStartPosisionfc).Value = DrainageState.FormulaTable(CInt(DrainageState.BestRowIndex(iRow)), iRow)
            End Select
        Next


    End Sub

    ''' <summary>
    ''' Blanks every RainfallTable cell by setting it to DBNull. It does nothing when the grid has
    ''' no columns or no rows.
    ''' </summary>
    Public Sub fbClear()
        Dim hsize As Integer
        Dim iSize As Integer

        ' 表示されている要素数を取得
        hsize = RainfallTable.Columns.Count
        iSize = RainfallTable.Rows.Count

        ' 要素があれば，文字列をクリア
        If hsize > 0 And iSize > 0 Then
            For iCol As Integer = 0 To hsize - 1
                For iRow As Integer = 0 To iSize - 1
                    RainfallTable(iCol, iRow).Value = System.DBNull.Value
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' ProbabilityTable counterpart of fbClear, with the same empty-grid guard.
    ''' </summary>
    Public Sub fcClear()
        Dim hsize As Integer
        Dim iSize As Integer

        ' 表示されている要素数を取得
        hsize = ProbabilityTable.Columns.Count
        iSize = ProbabilityTable.Rows.Count

        ' 要素があれば，文字列をクリア
        If hsize > 0 And iSize > 0 Then
            For iCol As Integer = 0 To hsize - 1
                For iRow As Integer = 0 To iSize - 1
                    ProbabilityTable(iCol, iRow).Value = System.DBNull.Value
                Next
            Next
        End If
    End Sub
    Private Sub Command20_Click(sender As System.Object, e As System.EventArgs) Handles Command20.Click
        If DrainageState.ICALM = 13 Then DrainageState.IZikeInKei2 = 1
        ' Same exit steps as Command1, but DialogResult is left unchanged before SaveAndClose.
        DrainageState.INEXT = -1

        SaveAndClose()
    End Sub

    ''' <summary>
    ''' Puts a "|" separator 5 pixels right of Label7 and places Label8 5 pixels right of the
    ''' separator, all on Label7's row.
    ''' </summary>
    Private Sub SplitChar_end()
        LblSplitChar.Text = "|"
        Dim pt As Point        '座標
        pt = New Point(Label7.Location.X + Label7.Width + 5, Label7.Location.Y)
        LblSplitChar.Location = pt
        pt = New Point(LblSplitChar.Location.X + LblSplitChar.Width + 5, LblSplitChar.Location.Y)
        Label8.Location = pt
    End Sub
    Private Sub BtnNumericDisplay_Click(sender As System.Object, e As System.EventArgs) Handles BtnNumericDisplay.Click
        ' Only ICOMD is reset. IGRAHUK keeps the last graph mode.
        DrainageState.ICOMD = 1
        Frame3.Visible = False
        Label1_0.Visible = False
        Picture3.Visible = False
        Label2.Visible = True
        RainfallTable.Visible = True
        ' The probability table, Picture1 and its label reappear only with two or more durations,
        ' the same rule Load applies.
        ProbabilityTable.Visible = (DrainageState.IKEIN >= 2)
        Picture1.Visible = (DrainageState.IKEIN >= 2)
        LblRainfallIntensityResult.Visible = (DrainageState.IKEIN >= 2)
        Refresh()
        Command2.Enabled = True
        Command3.Enabled = True
        BtnNumericDisplay.Enabled = False
    End Sub
End Class
End Namespace
