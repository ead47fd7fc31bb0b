' Shows a print-settings dialog with 25 selectable rows, nine on/off stage pairs and printer,
' font, colour, paging and paper choices, all kept in shared DrainageState variables. The Load
' handler first builds the row controls in code and lays out the whole form. It then fills any
' zero settings with 1, reads the saved printer settings file, and checks controls to match that
' state. Many of those Checked assignments fire the CheckedChanged handlers, so ISTALR and the
' enabled frames are set during Load as well. Command21 counts the selected rows, saves the
' settings, works out rounded coefficients for row RITSNO, and opens the KPrinter dialog only when
' ISTALR is 1; ArowChange keeps Command21 enabled to match that rule.
Imports Drainage
Imports Drainage.DrainageState

Namespace RainStrength
''' <summary>
''' Inherits Base, whose _baseTitle, UpdateTitle, SaveAndClose, SaveCurrentFile and _menuBarSize are
''' used below.
''' </summary>
Public Class Ritprint
    Inherits Base

    ''' <summary>
    ''' Bounds of 24 give 25 elements. Element ctr matches ItemPositions(ctr + 1).
    ''' </summary>
    Dim RITCHECK(24) As CheckBox
    ''' <summary>
    ''' Element ctr matches RITSNO = ctr + 1, and only one is checked at a time.
    ''' </summary>
    Dim RITOPTION(24) As RadioButton
    Dim RITLABEL(24) As Label
    ''' <summary>
    ''' Nine-element pair arrays, replaced in Load by the designer controls Option13_0..8 and
    ''' Option14_0..8. Element i matches ISTR(i + 1).
    ''' </summary>
    Dim Option13(8) As RadioButton
    Dim Option14(8) As RadioButton
    ''' <summary>
    ''' Replaced in Load by Panel1..Panel9. Panel(6) to Panel(8) are enabled only when IKEIN &gt;=
    ''' 2.
    ''' </summary>
    Dim Panel(8) As Panel
    Private MyPreviewLevel As String
    Private Dirp As String
    Private DirName As String
    Private DirP6 As String
    ''' <summary>
    ''' Data directory that Command21 and Command1 create if missing before saving the settings
    ''' file.
    ''' </summary>
    Private DirP2 As String
    Private DirP3 As String
    Private DirU As String
    Private DirV As String
    Private DirW As String
    Private DirX As String

    Private Sub Ritprint_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The title is captured before UpdateTitle runs, so the base class can rebuild the caption
        ' from it.
        _baseTitle = Label3.Text
        ' Must be set before either save button is clicked, because both test this directory.
        DirP2 = GeneralUtilities.GetSystemDataPath()
        UpdateTitle()
        FormBorderStyle = FormBorderStyle.FixedSingle
        'チェックOK1
        Option13 = New RadioButton() {Option13_0, Option13_1, Option13_2, Option13_3, Option13_4,
            Option13_5, Option13_6, Option13_7, Option13_8}
        ' The arrays must be filled before the handler loops below and before Panel(6) is indexed.
        Option14 = New RadioButton() {Option14_0, Option14_1, Option14_2, Option14_3, Option14_4,
            Option14_5, Option14_6, Option14_7, Option14_8}
        Panel = New Panel() {Panel1, Panel2, Panel3, Panel4, Panel5, Panel6, Panel7, Panel8, Panel9}

        Dim LeftEdge As Integer = 8
        Dim MoveLeftEdge As Integer = LeftEdge
        Dim MoveTopEdge As Integer = 0
        Dim EditWidth = 50
        Const CtrVerInterval As Integer = 2
        Dim WidthAdjust As Integer = 20

        '高さを計算する為のチェックボックスを生成
        Dim temp = New CheckBox()
        temp.Text = String.Empty
        ' A check box with no text gives the width of the bare box, so Frame9 starts just right of
        ' the label and check-box column. Its X is 8 + 50 + 2 + box width + 2.
        Frame9.Location = New Point(LeftEdge + EditWidth + CtrVerInterval + temp.PreferredSize.Width + CtrVerInterval, WidthAdjust + Label10.Height + LeftEdge + Command2.Height + LeftEdge + Label8.Height)
        'チェック変更箇所は確率年１１行だけなのでここに移動
        For ctr As Integer = 0 To RITOPTION.Length - 1
            ' The index is stored in Name so the shared Click handlers can recover it with
            ' Integer.Parse. Radios are stacked down Frame9 from (8, 0).
            RITOPTION(ctr) = New RadioButton()
            RITOPTION(ctr).Name = ctr.ToString
            AddHandler RITOPTION(ctr).Click, AddressOf SelectRadio_Click
            RITOPTION(ctr).Text = String.Empty
            RITOPTION(ctr).Size = RITOPTION(ctr).PreferredSize
            Dim SettingPoint As New Point(MoveLeftEdge, MoveTopEdge)
            RITOPTION(ctr).Location = SettingPoint
            Frame9.Controls.Add(RITOPTION(ctr))

            RITCHECK(ctr) = New CheckBox()
            RITCHECK(ctr).Name = ctr.ToString
            RITCHECK(ctr).Text = String.Empty
            RITCHECK(ctr).Size = RITCHECK(ctr).PreferredSize
            AddHandler RITCHECK(ctr).Click, AddressOf CheckBox_Click
            ' Each check box is moved down by the header height (20 + Label10 height + 8) plus its
            ' radio's Y, so row ctr in Frame2 lines up with radio ctr in Frame9.
            RITCHECK(ctr).Location = New Point(LeftEdge + Command2.Width + EditWidth, WidthAdjust + Label10.Height + LeftEdge + RITOPTION(ctr).Location.Y)
            Frame2.Controls.Add(RITCHECK(ctr))

            '出力する確率年のラベル
            RITLABEL(ctr) = New Label()
            RITLABEL(ctr).Text = String.Empty
            RITLABEL(ctr).Size = New Size(EditWidth, RITCHECK(ctr).Height)
            ' The label sits 2 px left of its check box and is 50 px wide.
            RITLABEL(ctr).Location = New Point(RITCHECK(ctr).Location.X - CtrVerInterval - EditWidth, RITCHECK(ctr).Location.Y)
            ' Rows are labelled in reverse order of RITU. If UBound(RITU) is 25, row 0 shows
            ' RITU(25) and row 24 shows RITU(1). ItemPositions(1) therefore belongs to the last
            ' RITU entry.
            RITLABEL(ctr).Text = "1/" & RITU(UBound(RITU) - ctr)
            RITLABEL(ctr).TextAlign = ContentAlignment.MiddleCenter
            Frame2.Controls.Add(RITLABEL(ctr))
            ' Each row is placed one pixel below the height of the previous radio.
            MoveTopEdge += RITOPTION(ctr).Height + 1
        Next

        ''チェック変更箇所は確率年１１行だけなのでここに移動
        For ctr As Integer = 0 To Option13.Length - 1
            ' Handlers are attached here, before the Checked assignments later in Load, so those
            ' assignments also run the handlers.
            Option13(ctr).Name = ctr.ToString
            AddHandler Option13(ctr).CheckedChanged, AddressOf Option13_CheckedChanged
        Next

        ''チェック変更箇所は確率年１１行だけなのでここに移動
        For ctr As Integer = 0 To Option14.Length - 1
            Option14(ctr).Name = ctr.ToString
            AddHandler Option14(ctr).CheckedChanged, AddressOf Option14_CheckedChanged
        Next

        ' Label8 is centred over Frame9. Label6 and Label11 are centred over the
        ' label-plus-check-box column at the same height.
        Label8.Location = New Point((Frame9.Location.X + (Frame9.Width / 2)) - (Label8.Width / 2), Frame9.Location.Y - Label8.Height)
        Label6.Location = New Point((RITLABEL(0).Location.X + (RITLABEL(0).Width + CtrVerInterval + RITCHECK(0).Width) / 2) - (Label6.Width / 2), Label8.Location.Y)
        Label11.Location = New Point((RITLABEL(13).Location.X + (RITLABEL(13).Width + CtrVerInterval + RITCHECK(13).Width) / 2) - (Label11.Width / 2), Label8.Location.Y)

        Label10.Location = New Point(LeftEdge, WidthAdjust)
        Command2.Location = New Point(LeftEdge, Label10.Location.Y + Label10.Height + LeftEdge)
        Command5.Location = New Point(Command2.Location.X, Command2.Location.Y + Command2.Height + 8)
        Frame1.Visible = False
        ' Frame1 was hidden on the line above, so the first branch runs: Label13 is hidden and
        ' Frame2 moves up into Frame1's place.
        If Frame1.Visible = False Then
            Me.Label13.Visible = False
            Label13.Location = New Point(Label13.Location.X, Frame1.Location.Y)
            Frame2.Location = New Point(Frame1.Location.X, Label13.Location.Y)
        Else
            Frame2.Location = New Point(Frame1.Location.X, Frame2.Location.Y)
        End If
        ' Frame2 reaches from the left edge to the check boxes plus an 8 px margin, and down to
        ' the bottom of Frame3.
        Frame2.Size = New Size(RITCHECK(0).Location.X + RITCHECK(0).Width + LeftEdge, Frame3.Location.Y + Frame3.Size.Height - Frame2.Location.Y)

        Frame1.Size = New Size(Frame2.Width, Frame1.Height)
        Option1.Location = New Point((Frame1.Width / 2) - (Option1.Width) - 10, Option1.Location.Y)
        Option2.Location = New Point((Frame1.Width / 2) + 10, Option2.Location.Y)

        Label10.Location = New Point((Frame2.Size.Width / 2) - (Label10.Width / 2), Label10.Location.Y)
        TableLayoutPanel1.Location = New Point(Frame1.Location.X + Frame1.Width + LeftEdge, Frame1.Location.Y)
        ' The client width ends 8 px right of TableLayoutPanel1. Frame3 is then right-aligned, and
        ' Command21, Command20 and BtnTransTop are chained leftward from the bottom-right corner.
        ClientSize = New Size(TableLayoutPanel1.Location.X + TableLayoutPanel1.Width + LeftEdge, Frame3.Location.Y + Frame3.Height + LeftEdge + Command20.Height + LeftEdge)
        Frame3.Location = New Point(ClientSize.Width - LeftEdge - Frame3.Width, Frame3.Location.Y)
        Command21.Size = New Size(120, Command21.Height)
        Command21.Location = New Point(ClientSize.Width - LeftEdge - Command21.Width, ClientSize.Height - LeftEdge - Command21.Height)
        Command20.Location = New Point(Command21.Location.X - LeftEdge - Command20.Width, Command21.Location.Y)

        BtnTransTop.Location = New Point(Command20.Location.X - LeftEdge - BtnTransTop.Width, Command20.Location.Y)
        ' Centres the form on the display using half the display size minus half the client size.
        Me.Location = New Point((GeneralUtilities.GetDisplayWidth() / 2) - (Me.ClientSize.Width / 2), (GeneralUtilities.GetDisplayHeight() / 2) - (ClientSize.Height / 2))
        MaximizeBox = False
        Combo1.Visible = False
        Frame6.Text = "文字フォント"
        'フレーム内部を整理
        Dim ControlLocation As New Point(8, 16)
        ' Stacks the visible combos 8 px apart from (8, 16). Combo1 is hidden, so Frame6 ends up
        ' 16 + Combo2 height + 8 + 3 tall.
        If Combo1.Visible Then
            Combo1.Location = ControlLocation
            ControlLocation = New Point(ControlLocation.X, ControlLocation.Y + Combo1.Height + 8)
        End If
        If Combo2.Visible Then
            Combo2.Location = ControlLocation
            ControlLocation = New Point(ControlLocation.X, ControlLocation.Y + Combo2.Height + 8)
        End If
        Frame6.Size = New Size(Frame6.Size.Width, ControlLocation.Y + 3)

        ' Each option pair is split around the frame's midline with a 10 px gap on each side.
        Option7.Location = New Point((Frame5.Size.Width / 2) - (Option7.Size.Width) - 10, Option7.Location.Y)
        Option8.Location = New Point((Frame5.Size.Width / 2) + 10, Option8.Location.Y)

        Option9.Location = New Point((Frame8.Size.Width / 2) - (Option9.Size.Width) - 10, Option9.Location.Y)
        Option10.Location = New Point((Frame8.Size.Width / 2) + 10, Option10.Location.Y)

        Option5.Location = New Point((Frame4.Size.Width / 2) - (Option5.Size.Width) - 10, Option5.Location.Y)
        Option6.Location = New Point((Frame4.Size.Width / 2) + 10, Option6.Location.Y)
        Label8.Visible = False
        Frame9.Visible = False
        Label11.Visible = False
        Label6.Visible = False
        mnuEdit.Visible = False
        UpdateTitle()
        ' Nine matches the nine Option13/Option14 pairs that the stage loops below walk through as
        ' 1..9.
        FoundStage = 9
        ' RITSNO must be 1..25 here, because it indexes RITOPTION directly; 0 is treated as row
        ' 10.
        If RITSNO = 0 Then RITSNO = 10
        RITOPTION(RITSNO - 1).Checked = True

        ' The stage-7..9 panels, Command4 and the radio column are usable only when IKEIN is at
        ' least 2. Command21 uses the same test before computing coefficients.
        If IKEIN >= 2 Then
            Label8.Enabled = True
            Frame9.Enabled = True
            Label48.Enabled = True
            Label2_1.Enabled = True
            Label7.Enabled = True
            Panel(6).Enabled = True
            Panel(7).Enabled = True
            Panel(8).Enabled = True
            Command4.Enabled = True
        Else
            Label8.Enabled = False
            Frame9.Enabled = False
            Label48.Enabled = False
            Label2_1.Enabled = False
            Label7.Enabled = False
            Panel(6).Enabled = False
            Panel(7).Enabled = False
            Panel(8).Enabled = False
            Command4.Enabled = False
        End If

        '２，１０の箇所に"、３がNoかの判断
        Dim OKIP As Integer = 3
        For REPEAT As Integer = 1 To 25
            OKIP += 1
        Next

        For COUNT As Integer = 1 To FoundStage
            OKIP += 1
            OKIP += 1
        Next

        ' Receives the settings file's entries in file order.
        Dim DATData As New List(Of FileData)
        Dim CntU As Integer = 0

        Frame13.Visible = False
        FoundStage = 9

        If ISTALR = 0 Then ISTALR = 1
        If IUHYOJI = 0 Then IUHYOJI = 1

        ' Checking Option1 or Option2 fires its CheckedChanged handler, which also sets Frame2 and
        ' TableLayoutPanel1.
        If ISTALR = 1 Then
            Option1.Checked = True
            Frame3.Enabled = True
        Else
            Option2.Checked = True
            Frame3.Enabled = False
        End If
        ArowChange()

        '計測ファイルによっては，採用式のひとつあるは二つが選択不能の場合もある
        For loopi As Integer = 1 To 25
            ' A stored 2 counts as selected and is normalised to 1. Any other value leaves the box
            ' unchecked and ItemPositions unchanged. Setting Checked from code does not raise
            ' Click, so nothing is written back.
            If ItemPositions(loopi) = 2 Then
                ItemPositions(loopi) = 1
            End If
            If ItemPositions(loopi) = 1 Then
                RITCHECK(loopi - 1).Checked = True
            Else
                RITCHECK(loopi - 1).Checked = False
            End If
        Next

        For CuntL As Integer = 1 To FoundStage
            If ISTR(CuntL) = 0 Then ISTR(CuntL) = 1
        Next

        ' These assignments run Option13_CheckedChanged or Option14_CheckedChanged. Any stage with
        ' ISTR = 1 forces ISTALR to 1 and checks Option1, overriding the choice made above.
        For Cllt As Integer = 1 To FoundStage
            If ISTR(Cllt) = 1 Then
                Option13(Cllt - 1).Checked = True
            Else
                Option14(Cllt - 1).Checked = True
            End If
        Next

        If IPAGER = 0 Then IPAGER = 1
        If IPAGENO = 0 Then IPAGENO = 1
        If IKAISHIPAGE = 0 Then IKAISHIPAGE = 1
        If ICOLORR = 0 Then ICOLORR = 1
        If PreViewFlag = 0 Then PreViewFlag = 1
        If IyoshiTY = 0 Then IyoshiTY = 1

        ' Limits page-number entry to five characters.
        Text3.MaxLength = 5     '開始ページ番号
        Text4.MaxLength = 5     '開始番号

        Dim Dirp As String = GeneralUtilities.GetWgenprnPath()

        ' The file is optional. Entries are read by position in the same order SaveData writes
        ' them in Command21 and Command1. A shorter file leaves the remaining globals at their
        ' current values.
        If System.IO.File.Exists(Dirp) = True Then
            DATData.Clear()
            CntU = 0
            GeneralUtilities.ReadData(Dirp, DATData)
            If DATData.Count > CntU Then ' デバイス
                PDeviceName = DATData(CntU).Val
                CntU += 1
            End If
            If DATData.Count > CntU Then ' フォント
                PFontName = DATData(CntU).Val
                CntU += 1
            End If
            If DATData.Count > CntU Then ' 印刷ページ向き
                POrientation = DATData(CntU).Val
                CntU += 1
            End If
            If DATData.Count > CntU Then ' 用紙サイズ
                PPaperSize = DATData(CntU).Val
                CntU += 1
            End If
            If DATData.Count > CntU Then
                IyoshiTY = DATData(CntU).Val
                CntU += 1
            End If
            If DATData.Count > CntU Then
                PreViewFlag = DATData(CntU).Val
                CntU += 1
            End If
            If DATData.Count > CntU Then
                IPreOkisa = DATData(CntU).Val
                CntU += 1
            End If
            If DATData.Count > CntU Then
                POINTSET = DATData(CntU).Val
                CntU += 1
            End If
            If DATData.Count > CntU Then
                IDATE = DATData(CntU).Val
                CntU += 1
            End If
            If DATData.Count > CntU Then
                IRYOMEN = DATData(CntU).Val
                CntU += 1
            End If
        End If

        ' A missing or zero date flag becomes 1, and the button caption follows the flag.
        If IDATE = 0 Then IDATE = 1
        If IDATE = 1 Then
            Command1.Text = "表紙の日付あり"
        Else
            Command1.Text = "表紙の日付なし"
        End If

        Dim PriName As String = PDeviceName
        Combo1.Items.Clear()
        Hit = 0
        ' Selecting the saved printer fires Combo1_SelectedIndexChanged, which writes the same
        ' name back to PDeviceName. If no printer matches, nothing is selected and PDeviceName is
        ' kept.
        For Each sPrinterName As String In Drawing.Printing.PrinterSettings.InstalledPrinters
            Combo1.Items.Add(sPrinterName)
            ' 環境変数で設定されているプリンター名の配置
            If sPrinterName = PriName Then
                Combo1.SelectedIndex = Combo1.Items.Count - 1
            End If
        Next

        Combo2.Items.Clear()
        ' FontNameS is used 1-based, so element 0 is left alone.
        FontNameS(1) = "ＭＳ ゴシック"
        FontNameS(2) = "ＭＳ 明朝"

        Hit = 0
        ' Hit ends as the 1-based position of the saved font, or 0 when none matches.
        For ColumnIndex = 1 To 2
            Combo2.Items.Add(FontNameS(ColumnIndex))
            If FontNameS(ColumnIndex) = PFontName Then Hit = ColumnIndex
        Next
        ' The font falls back to the first entry when unmatched. Setting SelectedIndex runs
        ' Combo2_SelectedIndexChanged, which resets PFontName to FontNameS(SelectedIndex + 1),
        ' matching this choice.
        If Hit = 0 Then
            PFontName = FontNameS(1)
            Combo2.Text = PFontName
            Combo2.SelectedIndex = 0
        Else
            PFontName = FontNameS(Hit)
            Combo2.Text = PFontName
            Combo2.SelectedIndex = Hit - 1
        End If

        ' Checking Option5 copies IPAGENO and IKAISHIPAGE into Text3 and Text4. Option6 disables
        ' both page frames.
        If IPAGER = 1 Then
            Option5.Checked = True
        Else
            Option6.Checked = True
        End If

        If IyoshiTY = 1 Then
            Option9.Checked = True
        Else
            Option10.Checked = True
        End If

        If ICOLORR = 1 Then
            Option7.Checked = True
        Else
            Option8.Checked = True
        End If

        Me.Icon = My.Resources.SuperRIT_32

        ' Controlsオブジェクトに対してコントロールの高さを調整する。
        ' ※Newで登録直後にすると大きさが変わらない場合があり、おそらくLoad後の方が効果があると思われる
        For Each childControl As Control In Me.Controls
            ' Heights are adjusted after the controls exist and are loaded. The client height is
            ' then recomputed from Command21's bottom edge plus 8.
            GeneralUtilities.ControlHeightSet(childControl, _menuBarSize)
        Next
        ClientSize = New Size(ClientSize.Width, Command21.Location.Y + Command21.Size.Height + 8)

        ' タブフォーカス
        Frame1.TabStop = True : Frame1.TabIndex = 0 : Option1.TabStop = True : Option1.TabIndex = 0
        Option2.TabStop = True : Option2.TabIndex = 1 : Frame2.TabStop = True : Frame2.TabIndex = 1
        Command2.TabStop = True : Command2.TabIndex = 0 : Command5.TabStop = True : Command5.TabIndex = 1
        ' The generated rows are left out of tab order, so Tab skips from container to container.
        For loopnum As Integer = 0 To RITCHECK.Length - 1
            RITCHECK(loopnum).TabStop = False
        Next
        For loopnum As Integer = 0 To RITOPTION.Length - 1
            RITOPTION(loopnum).TabStop = False
        Next
        TableLayoutPanel1.TabStop = True : TableLayoutPanel1.TabIndex = 2 : Panel1.TabStop = True
        Panel1.TabIndex = 0 : Option13_0.TabStop = True : Option13_0.TabIndex = 0 : Option14_0.TabStop = True : Option14_0.TabIndex = 1
        Command1.TabStop = True : Command1.TabIndex = 1
        Panel2.TabStop = True : Panel2.TabIndex = 2 : Option13_1.TabStop = True : Option13_1.TabIndex = 0 : Option14_1.TabStop = True : Option14_1.TabIndex = 1
        Panel3.TabStop = True : Panel3.TabIndex = 3 : Option13_2.TabStop = True : Option13_2.TabIndex = 0 : Option14_2.TabStop = True : Option14_2.TabIndex = 1
        Panel4.TabStop = True : Panel4.TabIndex = 4 : Option13_3.TabStop = True : Option13_3.TabIndex = 0 : Option14_3.TabStop = True : Option14_3.TabIndex = 1
        Panel5.TabStop = True : Panel5.TabIndex = 5 : Option13_4.TabStop = True : Option13_4.TabIndex = 0 : Option14_4.TabStop = True : Option14_4.TabIndex = 1
        Panel6.TabStop = True : Panel6.TabIndex = 6 : Option13_5.TabStop = True : Option13_5.TabIndex = 0 : Option14_5.TabStop = True : Option14_5.TabIndex = 1
        Panel7.TabStop = True : Panel7.TabIndex = 7 : Option13_6.TabStop = True : Option13_6.TabIndex = 0 : Option14_6.TabStop = True : Option14_6.TabIndex = 1
        Panel8.TabStop = True : Panel8.TabIndex = 8 : Option13_7.TabStop = True : Option13_7.TabIndex = 0 : Option14_7.TabStop = True : Option14_7.TabIndex = 1
        Command4.TabStop = True : Command4.TabIndex = 9 : Panel9.TabStop = True : Panel9.TabIndex = 10 : Option13_8.TabStop = True : Option13_8.TabIndex = 0
        Option14_8.TabStop = True : Option14_8.TabIndex = 1 : Frame3.TabStop = True : Frame3.TabIndex = 3
        Frame6.TabStop = True : Frame6.TabIndex = 0 : Combo1.TabStop = True : Combo1.TabIndex = 0 : Combo2.TabStop = True : Combo2.TabIndex = 1
        Frame5.TabStop = True : Frame5.TabIndex = 1 : Option7.TabStop = True : Option7.TabIndex = 0 : Option8.TabStop = True : Option8.TabIndex = 1
        Frame4.TabStop = True : Frame4.TabIndex = 2 : Option5.TabStop = True : Option5.TabIndex = 0 : Option6.TabStop = True : Option6.TabIndex = 1
        Frame15.TabStop = True : Frame15.TabIndex = 2 : Text3.TabStop = True : Text3.TabIndex = 0 : Frame14.TabStop = True : Frame14.TabIndex = 3
        Text4.TabStop = True : Text4.TabIndex = 0 : Frame8.TabStop = True : Frame8.TabIndex = 3 : Option9.TabStop = True : Option9.TabIndex = 0
        Option10.TabStop = True : Option10.TabIndex = 1 : BtnTransTop.TabStop = True : BtnTransTop.TabIndex = 4 : Command20.TabStop = True : Command20.TabIndex = 5
        Command21.TabStop = True : Command21.TabIndex = 6

    End Sub
    ''' <summary>
    ''' Sets both the model and the box, because setting Checked from code does not raise
    ''' CheckBox_Click.
    ''' </summary>
    Private Sub Command2_Click(sender As Object, e As EventArgs) Handles Command2.Click
        'チェック OK8
        For i As Integer = 1 To 25
            ItemPositions(i) = 1
            RITCHECK(i - 1).Checked = True
        Next i
    End Sub

    Private Sub Command20_Click(sender As Object, e As EventArgs) Handles Command20.Click

        ''チェック変更箇所は確率年１１行だけなのでここに移動
        '前処理ちぇっくOK1
        If ICALM = 13 Then IZikeInKei2 = 1
        ' INEXT = -1 and INSTP = 1 are left for the caller to read after SaveAndClose.
        INSTP = 1 : INEXT = -1 : SaveAndClose()
    End Sub
    Private Sub Command21_Click(sender As Object, e As EventArgs) Handles Command21.Click
        Dim j As Integer
        Dim Ck3 As Boolean
        ''出力する確率年の指定
        'チェック移動OK5
        IKAPSU = 0
        ' Only entries equal to 1 are counted. With none selected, ISTALR becomes 2, Command21 is
        ' disabled, and the print branch below is skipped.
        For j = 1 To 25
            If ItemPositions(j) = 1 Then
                IKAPSU = IKAPSU + 1
            End If
        Next
        If IKAPSU = 0 Then ISTALR = 2
        'チェック変更箇所は確率年１１行だけなのでここに移動
        ArowChange()
        ' The Case Else arm always runs. ICOLORR = 1 chooses RitCOLORNO1, and any other value
        ' chooses RitCOLORNO2.
        Select Case ISTALR
            Case Else
                If ICOLORR = 1 Then
                    RitCOLORNO1()
                Else
                    RitCOLORNO2()
                End If
        End Select
        'チェック移動OK5
        If ICALM = 13 Then IZikeInKei2 = 1
        IPG = 0
        INEXT = 0
        Ck3 = True

        ' If the directory cannot be created, the settings are not saved but the rest of the
        ' method still runs.
        If System.IO.Directory.Exists(DirP2) = False Then
            Try
                System.IO.Directory.CreateDirectory(DirP2)
            Catch ex As Exception
                Ck3 = False
            End Try
        End If

        If Ck3 = True Then
            ' Field order must match the positional reads in Load.
            GeneralUtilities.SaveData(GeneralUtilities.GetWgenprnPath(), New String() {PDeviceName, PFontName, POrientation, PPaperSize,
                                                               IyoshiTY, PreViewFlag, IPreOkisa, POINTSET, IDATE, IRYOMEN})
        End If

        If IKEIN >= 2 Then
            ' A non-positive RITSNO skips the coefficient step entirely.
            If RITSNO <= 0 Then GoTo RedY8
            'メニュー
            RITRTT = RITT(RITSNO)
            ' Rounds to three decimals. 1.2345 gives Int(1235.0001)/1000 = 1.235, and 1.23449
            ' gives Int(1234.9901)/1000 = 1.234. Int floors, so -1.2345 gives -1.234.
            RITRAA = Int(ResponseScale(BestRowIndex(RITSNO), RITSNO, BestColumnIndex(RITSNO)) * 1000 + 0.5001) / 1000
            ' ISIKIR selects which results are filled. Case 1 fills both; cases 2 and 4 fill the
            ' offset and clear the formula; case 3 fills the formula and zeroes the offset. Any
            ' other value leaves RITRBB and RITRNN as they were.
            Select Case ISIKIR
                Case 1
                    ' Same rounding as above, with RoundingFactor setting the precision instead of
                    ' 1000.
                    RITRBB = Int(ResponseOffset(BestRowIndex(RITSNO), RITSNO, BestColumnIndex(RITSNO)) * RoundingFactor + 0.5001) / RoundingFactor
                    RITRNN = FormulaTable(BestRowIndex(RITSNO), RITSNO)
                Case 2
                    RITRBB = Int(ResponseOffset(BestRowIndex(RITSNO), RITSNO, BestColumnIndex(RITSNO)) * RoundingFactor + 0.5001) / RoundingFactor
                    RITRNN = ""
                Case 4
                    RITRBB = Int(ResponseOffset(BestRowIndex(RITSNO), RITSNO, BestColumnIndex(RITSNO)) * RoundingFactor + 0.5001) / RoundingFactor
                    RITRNN = ""
                Case 3
                    RITRBB = 0
                    RITRNN = FormulaTable(BestRowIndex(RITSNO), RITSNO)
            End Select

        End If
RedY8:
        ' The form is hidden and the current file saved before KPrinter opens modally with this
        ' form as owner. Abort is passed on as this form's result and closes it; any other result
        ' shows the form again. The dialog is disposed whatever happens.
        If ISTALR = 1 Then
            Dim _KPrinter As New KPrinter()

            Try

                Me.Visible = False
                SaveCurrentFile()

                ' 戻り値を取得
                Select Case _KPrinter.ShowDialog(Me)
                    Case Windows.Forms.DialogResult.Cancel
                        ' Cancelボタンで終了した場合
                        Me.Visible = True
                    Case Windows.Forms.DialogResult.Abort
                        ' Nextボタンで終了した場合
                        Me.DialogResult = Windows.Forms.DialogResult.Abort
                        SaveAndClose()
                    Case Else
                        Me.Visible = True
                End Select


            Catch ex As Exception
                ' 他処理連結で例外出力
                Throw ex

            Finally
                _KPrinter.Dispose()
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Toggles IDATE between 1 and 2; any value other than 2 becomes 2. The settings file is
    ''' rewritten right away, unlike the other option toggles.
    ''' </summary>
    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        '2020/05/11ダイアログを廃止初期化時に設定でぐループで回避

        If IDATE = 2 Then
            IDATE = 1
            Command1.Text = "表紙の日付あり"
        Else
            IDATE = 2
            Command1.Text = "表紙の日付なし"
        End If

        Dim ck2 As Boolean = True

        If System.IO.Directory.Exists(DirP2) = False Then
            Try
                System.IO.Directory.CreateDirectory(DirP2)
            Catch ex As Exception
                ck2 = False
            End Try
        End If

        If ck2 = True Then
            GeneralUtilities.SaveData(GeneralUtilities.GetWgenprnPath(), New String() {PDeviceName, PFontName, POrientation, PPaperSize,
                                                           IyoshiTY, PreViewFlag, IPreOkisa, POINTSET, IDATE, IRYOMEN})
        End If
    End Sub
    ''' <summary>
    ''' Toggles IUHYOJI the same way as Command1 but does not save it.
    ''' </summary>
    Private Sub Command4_Click(sender As Object, e As EventArgs) Handles Command4.Click
        '2020/05/11ダイアログを廃止初期化時に設定でグルーフで回避
        If IUHYOJI = 2 Then
            IUHYOJI = 1
            Command4.Text = "雨量公式表示有"
        Else
            IUHYOJI = 2
            Command4.Text = "雨量公式表示無"
        End If

    End Sub

    ''' <summary>
    ''' Clears every row in both the model and the boxes, for the same reason as Command2.
    ''' </summary>
    Private Sub Command5_Click(sender As Object, e As EventArgs) Handles Command5.Click
        For i As Integer = 1 To 25
            ItemPositions(i) = 0
            RITCHECK(i - 1).Checked = False
        Next
    End Sub
    Private Sub form_closed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    End Sub

    'チェック移動OK5
    Private Sub Option1_CheckedChanged(sender As Object, e As EventArgs) Handles Option1.CheckedChanged
        ' Turns printing on without touching ISTR. The row and stage areas are re-enabled so the
        ' user can change them.
        If Option1.Checked = True Then
            ISTALR = 1
            Frame3.Enabled = True
            ArowChange()
            Frame2.Enabled = True
            TableLayoutPanel1.Enabled = True
        End If
    End Sub

    'チェック移動OK6
    '使われていない
    Private Sub Combo2_KeyDown(sender As Object, e As KeyEventArgs) Handles Combo2.KeyDown
        Dim c1 As Integer
        c1 = e.KeyCode
    End Sub
    Private Sub Combo2_Click(sender As Object, e As EventArgs) Handles Combo2.Click
    End Sub
    Private Sub Option2_CheckedChanged(sender As Object, e As EventArgs) Handles Option2.CheckedChanged
        ' Turns printing off and locks the row, stage and Frame3 areas. ArowChange disables
        ' Command21 to match.
        If Option2.Checked = True Then
            ISTALR = 2
            ArowChange()
            Frame2.Enabled = False
            TableLayoutPanel1.Enabled = False
            Frame3.Enabled = False
        End If

    End Sub
    'チェック移動OK5
    Private Sub Option5_CheckedChanged(sender As Object, e As EventArgs) Handles Option5.CheckedChanged

        ' Selecting numbered pages refreshes both text boxes from the stored values.
        If Option5.Checked = True Then
            IPAGER = 1
            Frame14.Enabled = True
            Frame15.Enabled = True
            Text3.Text = IPAGENO
            Text4.Text = IKAISHIPAGE
        End If
    End Sub
    Private Sub Option6_CheckedChanged(sender As Object, e As EventArgs) Handles Option6.CheckedChanged
        If Option6.Checked = True Then
            IPAGER = 2
            Frame14.Enabled = False
            Frame15.Enabled = False
        End If

    End Sub
    'チェック移動OK5
    Private Sub Option7_CheckedChanged(sender As Object, e As EventArgs) Handles Option7.CheckedChanged
        If Option7.Checked = True Then
            ICOLORR = 1
        End If
    End Sub

    Private Sub Option8_CheckedChanged(sender As Object, e As EventArgs) Handles Option8.CheckedChanged
        If Option8.Checked = True Then
            ICOLORR = 2
        End If
    End Sub
    Private Sub Option9_CheckedChanged(sender As Object, e As EventArgs) Handles Option9.CheckedChanged
        If Option9.Checked = True Then
            IyoshiTY = 1
        End If
    End Sub

    Private Sub Option10_CheckedChanged(sender As Object, e As EventArgs) Handles Option10.CheckedChanged
        If Option10.Checked = True Then
            IyoshiTY = 2
        End If
    End Sub
    Private Sub Text3_KeyDown(sender As Object, e As KeyEventArgs) Handles Text3.KeyDown
        Dim c As Integer
        c = e.KeyCode
        ' Val reads the leading number, so "12a" stores 12 and "abc" stores 0. The value is kept
        ' even when the message is shown.
        If c = Windows.Forms.Keys.Enter Then
            IPAGENO = Val(Text3.Text)
            If IPAGENO <= 0 Then
                MsgBox("ﾍﾟｰｼﾞ開始番号は" & vbNewLine & "0より大きい正の数値を入力のこと")
            End If
        End If

    End Sub

    Private Sub Text3_Leave(sender As Object, e As EventArgs) Handles Text3.Leave
        ' The text is replaced by its Val result, so "7x" becomes 7. Here the warning appears only
        ' for values below zero.
        IPAGENO = Val(Text3.Text)
        Text3.Text = IPAGENO
        If IPAGENO < 0 Then
            MsgBox("ﾍﾟｰｼﾞ開始番号は" & vbNewLine & "0より大きい正の数値を入力のこと")
        End If
    End Sub
    Private Sub Text4_KeyDown(sender As Object, e As KeyEventArgs) Handles Text4.KeyDown
        Dim c As Integer
        c = e.KeyCode

        If c = Windows.Forms.Keys.Enter Then
            ' Same Enter handling as Text3, applied to IKAISHIPAGE.
            IKAISHIPAGE = Val(Text4.Text)
            If IKAISHIPAGE <= 0 Then
                MsgBox("開始ﾍﾟｰｼﾞは" & vbNewLine & "0より大きい正の数値を入力のこと")
            End If
        End If
    End Sub
    Private Sub Text4_Leave(sender As Object, e As EventArgs) Handles Text4.Leave
        ' Same normalisation as Text3_Leave, applied to IKAISHIPAGE.
        IKAISHIPAGE = Val(Text4.Text)
        Text4.Text = IKAISHIPAGE
        If IKAISHIPAGE < 0 Then
            MsgBox("開始ﾍﾟｰｼﾞは" & vbNewLine & "0より大きい正の数値を入力のこと")
        End If
    End Sub
    Private Sub Combo2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Combo2.SelectedIndexChanged
        ' RowIndex is 1-based to match FontNameS, so index 0 maps to FontNameS(1).
        RowIndex = Combo2.SelectedIndex + 1
        PFontName = FontNameS(RowIndex)
    End Sub

    Private Sub BtnTransTop_Click(sender As Object, e As EventArgs) Handles BtnTransTop.Click
        'チェック移動OK2
        INEXT = -1
        ' IZikeInKei2 is set only for menus 2, 5, 7 and 9. Menu 1 changes nothing under either
        ' ICALM branch.
        Select Case IMENU1

            Case 1
                Select Case ICALM

                    Case 14
                    Case Else

                End Select

            Case 2
                IZikeInKei2 = 1

            Case 5
                IZikeInKei2 = 1
            Case 7
                IZikeInKei2 = 1
            Case 9
                IZikeInKei2 = 1
        End Select

        ' Abort tells the caller to leave this screen, with INEXT = -1.
        DialogResult = Windows.Forms.DialogResult.Abort
        SaveAndClose()
    End Sub
    Private Sub Command21_TextChanged(sender As Object, e As EventArgs) Handles Command21.TextChanged

    End Sub
    Private Sub Combo2_KeyDown_1(sender As Object, e As KeyEventArgs) Handles Combo1.KeyDown
        Dim c1 As Integer
        c1 = e.KeyCode
        If c1 = Windows.Forms.Keys.Enter Then
            If Combo2.Visible = True Then
                Exit Sub
            End If
        End If
    End Sub

    Private Sub Combo1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Combo1.SelectedIndexChanged
        ' Follows the user's pick, so the next save writes the newly chosen printer name.
        PDeviceName = Combo1.Text
    End Sub
    Private Sub CheckBox_Click(sender As Object, e As EventArgs)
        ' Click fires after the box has toggled, so Checked already holds the new state. Box n
        ' updates ItemPositions(n + 1).
        Dim CheckNo As Integer = Integer.Parse(CType(sender, CheckBox).Name)
        If RITCHECK(CheckNo).Checked = False Then
            ItemPositions(CheckNo + 1) = 0
        Else
            ItemPositions(CheckNo + 1) = 1
        End If
    End Sub
    Private Sub SelectRadio_Click(sender As Object, e As EventArgs)
        ' Radio n selects RITSNO = n + 1. The old radio is unchecked by its index, so RITSNO must
        ' already be 1..25.
        Dim SelectNo As Integer = Integer.Parse(CType(sender, RadioButton).Name)
        Dim OldRitsuNo As Single = RITSNO
        RITSNO = SelectNo + 1
        If OldRitsuNo <> RITSNO Then
            RITOPTION(OldRitsuNo - 1).Checked = False
            RITOPTION(RITSNO - 1).Checked = True
        End If
    End Sub
    Private Sub Option13_CheckedChanged(sender As Object, e As EventArgs)
        Dim SelectNo As Integer = Integer.Parse(CType(sender, RadioButton).Name)
        ' Turning a stage on also turns printing on and checks Option1.
        If Option13(SelectNo).Checked = True Then
            ISTR(SelectNo + 1) = 1
            ISTALR = 1
            Option1.Checked = True
            Frame3.Enabled = True
            ArowChange()
        End If
    End Sub
    Private Sub Option14_CheckedChanged(sender As Object, e As EventArgs)
        Dim SelectNo As Integer = Integer.Parse(CType(sender, RadioButton).Name)
        ' Turning a stage off disables printing only when no Option13 radio is still checked. For
        ' example, if stages 1..8 are already off, switching stage 9 off sets ISTALR to 2.
        If Option14(SelectNo).Checked = True Then
            ISTR(SelectNo + 1) = 2
            If Option13.Where(Function(i)
                                  Return i.Checked
                              End Function).Count() = 0 Then
                ISTALR = 2
                Frame3.Enabled = False
            End If
            ArowChange()
        End If
    End Sub
    ''' <summary>
    ''' Must be called after every change to ISTALR, so the print button's enabled state matches it.
    ''' </summary>
    Public Sub ArowChange()
        If ISTALR = 1 Then
            Command21.Enabled = True
        Else
            Command21.Enabled = False
        End If
    End Sub

End Class
End Namespace
