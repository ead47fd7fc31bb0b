' Lets the user save one of several data sets (the case is chosen by IMENU1) to a Shift_JIS text
' file and then leave this form with a chosen DialogResult. Form_Load picks the file name and
' title for the current case, hides the controls that don't apply and stacks the rest vertically.
' Command6 asks for a path, stores it in that case's shared path fields and calls the matching
' *Write method, which splits the path, records the directory and name in a key file and calls the
' writer. The iFileout flag links saving to leaving: Command21 won't close the form until a save
' or Command7 has set it.
Imports System.IO
Imports System.Text
Imports Drainage

Namespace RainStrength

Public Class fileout

    ''' <summary>
    ''' 0 until this form has saved a file (Command6 after OK) or Command7 has run; Command21
    ''' refuses to close while it is still 0. Form_Load resets it to 0.
    ''' </summary>
    Dim iFileout As Integer

    ''' <summary>
    ''' Selects write mode 2 (IANSI = 2, ICNT = 1) and hides the Frame1 choice controls, as Check1
    ''' and Check3 do for their own modes.
    ''' </summary>
    Private Sub KS()                               '   ANSI書き込みで手入力は使わない
        IANSI = 2
        ICNT = 1
        Frame1.Visible = False
        Check1.Visible = False
        Check2.Visible = False
        Check3.Visible = False
    End Sub

    ''' <summary>
    ''' Saves the data set for IMENU1 = 2. GNA must already hold the full target path. DirD2 splits
    ''' it, and BaseName and Extension are read back as the directory and name. The pair goes to the
    ''' key file at GetWkbnPath() in the order Command6 reads it back, then KanbenWriteS writes the
    ''' data through a Shift_JIS stream.
    ''' </summary>
    Public Sub KanbenWrite() '   換瓣書き込み
        GDIR = ""
        GNAME = GNA
        ' GDIR and GNAME are taken from BaseName and Extension after this call, so DirD2 must run
        ' first.
        DirD2(GNA)
        GDIR = BaseName
        GNAME = Extension
        ' The title keeps the name's case as DirD2 produced it. GNA is lowercased only afterwards,
        ' so the title and key file can differ in case from the path actually written.
        GZ9 = GZ8 & "  " & Extension
        Text = GZ9
        'SQL使用せずにデータ保存（シーケンシャル)
        SaveData(GetWkbnPath(), New String() {GDIR, GNAME})
        ' The version is set before KanbenWriteS runs, so the writer sees 2.7 for this format.
        GVER = 2.7
        GNA = LCase(GNA)
        ' False overwrites any existing file rather than appending.
        Using sw As New IO.StreamWriter(GNA, False, Encoding.GetEncoding("shift_jis"))       '換瓣入力
            KanbenWriteS(0, sw)
            sw.Close()
        End Using
        ' Hides the Frame1 choice controls after every write, so a second write can't be triggered
        ' from them.
        Frame1.Visible = False
        Check1.Visible = False
        Check2.Visible = False
        Check3.Visible = False
    End Sub

    ''' <summary>
    ''' Saves the IMENU1 = 5 data set in the same way as KanbenWrite, using the P* fields, the
    ''' GetWtsaPath() key file and TaisaWriteS. Its version is 2.7.
    ''' </summary>
    Public Sub TaisaWrite() '   ピークカット書き込み
        PDIR = ""

        PTNAME = PNA
        DirD2(PTNAME)
        PDIR = BaseName
        PTNAME = Extension
        PZ9 = PZ8 & "  " & Extension
        Text = PZ9                                         ' ファイル保存のタイトル名

        'SQL使用せずにデータ保存（シーケンシャル)
        SaveData(GetWtsaPath(), New String() {PDIR, PTNAME})

        ' PNA is lowercased before it is opened and stays lowercase for later use by Form_Load and
        ' Command6.
        PVER = 2.7
        PNA = LCase(PNA)
        Using sw As New StreamWriter(PNA, False, Encoding.GetEncoding("shift_jis"))      '   新埋砂
            TaisaWriteS(sw)
            sw.Close()
        End Using
        Frame1.Visible = False
        Check1.Visible = False
        Check2.Visible = False
        Check3.Visible = False
    End Sub

    Public Sub SintoWrite() '   浸透書き込み
        EDIR = ""
        ENAME = ENA
        DirD2(ENAME)
        EDIR = BaseName
        ENAME = Extension
        SZ9 = SZ8 & "  " & Extension
        Text = SZ9
        'SQL使用せずにデータ保存（シーケンシャル)
        SaveData(GetWsinPath(), New String() {EDIR, ENAME})


        SVER = 2.8
        ENA = LCase(ENA)
        Using sw As New StreamWriter(ENA, False, Encoding.GetEncoding("shift_jis"))      '   浸透入力
            SintoWriteS(0, sw)
            sw.Close()
        End Using
        Frame1.Visible = False
        Check1.Visible = False
        Check2.Visible = False
        Check3.Visible = False
    End Sub

    ''' <summary>
    ''' Saves the IMENU1 = 9 data set. Unlike the other writers it forces the rid extension, splits
    ''' the path with its own scan instead of DirD2, builds the title from TitlePrefix and does not
    ''' lowercase the path.
    ''' </summary>
    Public Sub RitWrite() ' 降雨強度式書き込み

        RDIR = ""
        ' Only the file's own extension becomes "rid", so "C:\a.b\c.dat" becomes "C:\a.b\c.rid".
        FilePath = Path.ChangeExtension(FilePath, "rid")
        RNAME = FilePath
        ColumnIndex = Len(FilePath)
        ' Scans from the end for the last ":" or "\" or the platform's separator and splits the path
        ' there. "C:\work\a.rid" gives RDIR "C:\work\" (separator kept) and RNAME "a.rid". With none
        ' of them, RDIR keeps its old value and RNAME stays the whole path.
        Do While ColumnIndex >= 1
            Dim C1 As String
            C1 = Mid(FilePath, ColumnIndex, 1)
            If C1 = ":" OrElse C1 = "\" OrElse C1 = Path.DirectorySeparatorChar Then
                RDIR = Strings.Left(FilePath, ColumnIndex)
                RNAME = Mid(FilePath, ColumnIndex + 1)
                Exit Do
            End If
            ColumnIndex = ColumnIndex - 1
        Loop
        TitleText = TitlePrefix & "  " & RNAME
        Text = TitleText
        'SQL使用せずにデータ保存（シーケンシャル)
        SaveData(GetRitPath(), New String() {RDIR, RNAME})


        ' The version is set before RitWriteS runs, and FilePath (already ending in .rid) is the
        ' file actually created.
        RVER = 1.6
        Using sw As New StreamWriter(FilePath, False, Encoding.GetEncoding("shift_jis"))
            RitWriteS(0, sw)
            sw.Close()
        End Using
        Frame1.Visible = False
        Check1.Visible = False
        Check2.Visible = False
        Check3.Visible = False
    End Sub

    ''' <summary>
    ''' Sets up the form for the current IMENU1 case, then lays out the visible controls in a
    ''' 480-pixel-wide client area and centres the window.
    ''' </summary>
    Private Sub Form_Load(eventSender As Object, eventArgs As EventArgs) Handles Me.Load
        Command21.Text = "ﾒﾆｭｰ"

        iFileout = 0

        ' With ICALLDD = 9 the menu button is hidden, and for case 2 the whole Frame3 button group
        ' is hidden too.
        If ICALLDD = 9 Then
            Command21.Visible = False
        End If

        Frame5.Visible = False
        Frame5.Left = 2640
        Frame5.Top = 6240

        Select Case IMENU1
            ' Case 1 shows OutputPath and TitleText. When ICALM is 14, Frame3 is hidden and
            ' Command6 is moved; otherwise Frame3 is shown and the Frame4 notes are hidden.
            Case 1
                Label5.Text = OutputPath                                   ' ファイル名
                Text = TitleText                                         ' ファイル保存のタイトル名
                Command5.Text = "洪水調節計算実行"   '   ボタンの名前をかえる
                '2015.04
                If ICALM = 14 Then
                    Command7.Visible = False
                    Command6.Left = 2400
                    Command6.Top = 360
                    Frame3.Visible = False

                    ' In side-weir mode 1 the Frame4 notes are hidden. In other modes both Frame4
                    ' and the Frame5 warning appear.
                    If SideWeirCalcMode = 1 Then
                        Frame4.Visible = False
                    Else
                        Frame4.Visible = True
                        Frame5.Visible = True
                    End If

                    Frame4.Left = 2640
                    Frame4.Top = 4200
                Else
                    Frame3.Visible = True
                    Frame4.Visible = False
                End If
                '流域 貯留池選択の順番を逆にするのでCommand3（TOPボタン)は非表示にする
                Command3.Visible = False
            ' Cases 2, 5, 7 and 9 each show their own path field and title and hide Command1 (case
            ' 2 only when ICALLDD is not 9). The Frame4 notes are hidden for all of them.
            Case 2
                Frame4.Visible = False
                Label5.Text = GNA                                   ' ファイル名
                Text = GZ9                                         ' ファイル保存のタイトル名
                If ICALLDD = 9 Then
                    Frame3.Visible = False
                Else
                    Command5.Text = "簡便法による計算"
                    Command1.Visible = False
                End If
            Case 5
                Frame4.Visible = False
                Label5.Text = PNA                                   ' ファイル名
                Text = PZ9                                         ' ファイル保存のタイトル名
                Command5.Text = "計画堆砂量の計算"   '   ボタンの名前をかえる
                Command1.Visible = False
            Case 7
                Frame4.Visible = False
                Label5.Text = ENA                                   ' ファイル名
                Text = SZ9                                         ' ファイル保存のタイトル名
                Command5.Text = "設計浸透量の計算"   '   ボタンの名前をかえる
                Command1.Visible = False
            Case 9
                Frame4.Visible = False
                Label5.Text = FilePath                                   ' ファイル名
                Text = RZ9                                         ' ファイル保存のタイトル名
                Command5.Text = "確率雨量・降雨強度式の計算"   '   ボタンの名前をかえる
                Command1.Visible = False
        End Select

        ' Hides Frame1 and its check boxes, so the write-mode choice is never shown when the form
        ' opens.
        Frame1.Visible = False
        Check1.Visible = False
        Check2.Visible = False
        Check3.Visible = False

        ' This tab order is replaced by the assignments at the end of this method.
        Command6.TabIndex = 0
        Command7.TabIndex = 1
        Command5.TabIndex = 2
        Command1.TabIndex = 3
        Command2.TabIndex = 4
        Command21.TabIndex = 5
        Command20.TabIndex = 6
        Command3.TabIndex = 7

        '===============================
        'Frame5
        '===============================
        Label6.AutoSize = False
        Label6.Text =
            "メニューに戻って、「全データ名前をつけて保存」か「全データ上書き保存」で" &
            "全データを保存してください。" &
            "保存しない場合、前のデータで計算したものが表示されています。" &
            "新しく変更されたデータで計算した結果は、全データを保存した後表示されます。"
        Label6.Margin = New Padding(0)
        Label6.Padding = New Padding(3)
        ' The label is as wide as Frame5 minus its left and right padding (3 + 3 = 6 pixels), so
        ' the wrapped text stays inside the frame. Its height is fixed at 70.
        Label6.Size = New Size(Frame5.Size.Width - Label6.Padding.Horizontal, 70)

        '===============================
        'Frame4
        '===============================
        Label2.AutoSize = False
        Label2.Text = "１．ファイル保存の必要性" + Environment.NewLine +
                "個々のデータを含めた全体データは１つのファイルとしてメニュー画面の" &
                "「ファイル－全データ名前を付けて保存」で登録出来ますが、" &
                "個々池のデータは取り出せません。ケースが変わった場合等に個々池の" &
                "データを使用するために必ず登録します。" &
                "各流域及び池の名前としても使用します。" + Environment.NewLine +
                "２．ここで保存したﾌｧｲﾙ名の変更" + Environment.NewLine +
                "メニュー画面で、まず池を選択して「ファイル－個別データ名前を" &
                "付けて保存」で可能です。"
        Label2.Margin = New Padding(0)
        Label2.Padding = New Padding(3)
        ' Same sizing as Label6, with a fixed height of 110 for the longer text.
        Label2.Size = New Size(Frame4.Size.Width - Label2.Padding.Horizontal, 110)

        ' Command2, Command5 and Command21 are hidden here whatever the case set above, so only
        ' Command1 can keep Frame3 visible.
        MaximizeBox = False
        Command2.Visible = False
        Command5.Visible = False
        Command21.Visible = False
        Frame2.Visible = False
        Label5.AutoSize = False
        Label5.ReadOnly = True
        Label5.BorderStyle = BorderStyle.FixedSingle
        ' Layout puts each visible control at x = 8, starting at y = 8 with an 8-pixel gap below
        ' each one. Hidden controls take no space.
        Dim p1 As New Point(8, 8)   '   開始位置
        '   コンポーネントの配置
        If Label3.Visible Then
            Label3.Location = p1
            p1 = New Point(p1.X, p1.Y + Label3.Size.Height + 8)
        End If
        If Command6.Visible Then
            Command6.Location = p1
            p1 = New Point(p1.X, p1.Y + Command6.Size.Height + 8)
        End If
        '「Label5.BorderStyle = BorderStyle.FixedSingle」となっているので
        'Label5.Size.height　と　Label4.Height　では　Label5のほうが１多い
        'そのため、（更に、縦中央にもってくるため）位置調整が必要となる
        If Label4.Visible Then
            Dim adjc As Integer = 0 '縦幅の差をとる
            If Label5.Height > Label4.Height Then
                ' The difference is halved to centre the shorter control vertically. Integer
                ' assignment rounds to even, so heights 23 and 20 give 1.5, stored as 2.
                adjc = (Label5.Height - Label4.Height) / 2
                Label4.Location = New Point(p1.X, p1.Y + adjc)
                Label5.Location = New Point(Label4.Location.X + Label4.Width + 8, p1.Y)
                p1 = New Point(p1.X, p1.Y + Label5.Size.Height + 8)
            Else
                adjc = (Label4.Height - Label5.Height) / 2
                Label4.Location = p1
                Label5.Location = New Point(Label4.Location.X + Label4.Width + 8, p1.Y + adjc)
                p1 = New Point(p1.X, p1.Y + Label4.Size.Height + 8)
            End If
        End If
        ' Label5 stretches so its right edge ends 8 pixels inside the 480-pixel client width.
        If Label5.Visible Then Label5.Size = New Size(480 - Label5.Location.X - 8, Label5.Size.Height)
        If Frame1.Visible Then
            Frame1.Location = p1
            p1 = New Point(p1.X, p1.Y + Frame1.Size.Height + 8)
        End If
        ' Frame3 holds only these three buttons, so it is dropped from the layout when none of
        ' them is visible.
        If (Command5.Visible = False And Command1.Visible = False And Command2.Visible = False) Then
            Frame3.Visible = False
        End If
        If Frame3.Visible Then
            Frame3.Location = p1
            p1 = New Point(p1.X, p1.Y + Frame3.Size.Height + 8)
            Dim p1b As New Point(8, 8)
            If Command5.Visible Then
                ' Each button is sized to its text width plus 8 pixels on each side, and the
                ' buttons are placed left to right with 8-pixel gaps inside Frame3.
                Command5.Size = New Size(8 + GetDisplayWidth(Command5, GraphicsUnit.Pixel) + 8, Command5.Height)
                Command5.Location = p1b
                p1b = New Point(p1b.X + Command5.Size.Width + 8, p1b.Y)
            End If

            If Command1.Visible Then
                Command1.Size = New Size(8 + GetDisplayWidth(Command1, GraphicsUnit.Pixel) + 8, Command1.Height)
                Command1.Location = p1b
                p1b = New Point(p1b.X + Command1.Size.Width + 8, p1b.Y)
            End If

            If Command2.Visible Then
                Command2.Size = New Size(8 + GetDisplayWidth(Command2, GraphicsUnit.Pixel) + 8, Command2.Height)
                Command2.Location = p1b
            End If
        End If
        If Frame5.Visible Then
            Frame5.Location = p1
            p1 = New Point(p1.X, p1.Y + Frame5.Size.Height + 8)
        End If
        If Frame4.Visible Then
            Frame4.Location = p1
            p1 = New Point(p1.X, p1.Y + Frame4.Size.Height + 8)
        End If
        ' The height is the stacked content plus one row for the bottom buttons with 8-pixel
        ' margins, so p1.Y must be final before this line.
        ClientSize = New Size(480, p1.Y + 8 + Command21.Height + 8)
        ' p1 now marks the bottom-right anchor. The bottom buttons are placed right to left from
        ' it: Command21, then Command20, then Command3.
        p1 = New Point(ClientSize.Width - 8, ClientSize.Height - 8 - Command21.Height)

        If Command21.Visible Then
            Command21.Location = New Point(p1.X - Command21.Width, p1.Y)
            p1 = New Point(Command21.Location.X - 8, Command21.Location.Y)
        End If

        If Command20.Visible Then
            Command20.Text = "結果の出力と採用式"
            Command20.AutoSize = True
            Command20.Location = New Point(p1.X - Command20.Width, ClientSize.Height - 8 - Command20.Height)
            p1 = New Point(Command20.Location.X - 8, Command21.Location.Y)
        End If
        If Command3.Visible Then Command3.Location = New Point(p1.X - Command3.Width, ClientSize.Height - 8 - Command3.Height)
        Label5.AutoSize = True
        ' Centres the window by subtracting half the client size from half of the values
        ' GetDisplayWidth and GetDisplayHeight return.
        Dim p As New Point(CInt(GetDisplayWidth() / 2 - ClientSize.Width / 2), CInt(GetDisplayHeight() / 2 - ClientSize.Height / 2))
        Location = p
        MaximizeBox = False
        FormBorderStyle = FormBorderStyle.FixedSingle
        Command7.Visible = False

        If Command7.Visible = False Then
            ' The frame is made as wide as Command6 plus the same margin on both sides as
            ' Command6's left offset.
            Frame2.Size = New Size(Command6.Location.X + Command6.Width + Command6.Location.X, Frame2.Size.Height)
        End If

        Icon = My.Resources.SuperRIT_32
        ' TabIndex orders only the controls that share a parent, so repeated values such as 0, 1
        ' and 2 apply to controls inside different containers.
        Command6.TabStop = True
        Command6.TabIndex = 0
        Label5.TabStop = True
        Label5.TabIndex = 1
        Frame1.TabStop = True
        Frame1.TabIndex = 2
        Check1.TabStop = True
        Check1.TabIndex = 0
        Check2.TabStop = True
        Check2.TabIndex = 1
        Check3.TabStop = True
        Check3.TabIndex = 2
        Frame2.TabStop = True
        Frame2.TabIndex = 3
        Command7.TabStop = True
        Command7.TabIndex = 0
        Frame3.TabStop = True
        Frame3.TabIndex = 4
        Command5.TabStop = True
        Command5.TabIndex = 0
        Command1.TabStop = True
        Command1.TabIndex = 1
        Command2.TabStop = True
        Command2.TabIndex = 2
        Command3.TabStop = True
        Command3.TabIndex = 5
        Command20.TabStop = True
        Command20.TabIndex = 6
        Command21.TabStop = True
        Command21.TabIndex = 7
    End Sub

    Private Sub Label2_Click(eventSender As Object, eventArgs As EventArgs) Handles Label2.Click
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires on unchecking, so only the change to checked goes on. It sets
    ''' write mode 1 and writes the current data set to its existing path without a dialog.
    ''' </summary>
    Private Sub Check1_Click(eventSender As Object, eventArgs As EventArgs) Handles Check1.CheckedChanged
        If Check1.Checked = False Then Return
        IANSI = 1
        ICNT = 1
        Frame1.Visible = False
        Check1.Visible = False
        Check2.Visible = False
        Check3.Visible = False

        ' Case 1 goes through kfilewrite with OutputPath. Cases 2, 5, 7 and 9 call their writer,
        ' which uses the path already in GNA, PNA, ENA or FilePath. Other cases write nothing.
        Select Case IMENU1
            Case 1
                kfilewrite(OutputPath, Command1, Me, 1)
            Case 2
                KanbenWrite()           '   換瓣書き込み
            Case 3
            Case 4
            Case 5
                TaisaWrite()          '   ピークカット書き込み
            Case 6
            Case 7
                SintoWrite()            '   浸透書き込み
            Case 8
            Case 9
                RitWrite()             '   降雨強度式書き込み
        End Select
    End Sub

    ''' <summary>
    ''' Closes the form with Abort in side-weir mode 1 and for IMENU1 2, 5, 7 and 9, and for case 1
    ''' unless ICALM is 14. Any other case closes with Cancel; for example, IMENU1 = 1, ICALM = 14
    ''' and mode 0 return Cancel.
    ''' </summary>
    Private Sub Command1_Click(eventSender As Object, eventArgs As EventArgs) Handles Command1.Click
        Dim WW As DialogResult = DialogResult.Cancel

        INEXT = -1
        ' IZikeInKei is set only in side-weir mode 1, before the result is chosen.
        If SideWeirCalcMode = 1 Then IZikeInKei = 1

        If SideWeirCalcMode = 1 Then
            WW = DialogResult.Abort
        Else
            Select Case IMENU1 'INPUT#2, ICALM
                Case 1
                    Select Case ICALM
                        Case 14

                        Case Else
                            WW = DialogResult.Abort
                    End Select
                Case 2
                    WW = DialogResult.Abort
                Case 3

                Case 4

                Case 5
                    WW = DialogResult.Abort
                Case 6

                Case 7
                    WW = DialogResult.Abort
                Case 8

                Case 9
                    WW = DialogResult.Abort
            End Select

        End If


        DialogResult = WW
        Close()
    End Sub

    ''' <summary>
    ''' Always closes with Abort and INEXT = -1, whatever the case.
    ''' </summary>
    Private Sub Command2_Click(eventSender As Object, eventArgs As EventArgs) Handles Command2.Click
        INEXT = -1
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.Close()
    End Sub

    ''' <summary>
    ''' Leaves for the menu. It refuses while iFileout is 0 and sets MenuFname from FNAME only when
    ''' MIKEDAN = 1 and MikeRowCounts(1) = 1.
    ''' </summary>
    Private Sub Command21_Click(eventSender As Object, eventArgs As EventArgs) Handles Command21.Click
        If iFileout = 0 Then
            Beep()
            MsgBox("ファイルの保存を行ってください")
            Exit Sub
        End If
        If MIKEDAN = 1 And MikeRowCounts(1) = 1 Then
            If FormatVersion(1, 1) = 0 Then
                MenuFname = FNAME
            ElseIf SideWeirCalcMode = 1 Then
                ' In side-weir mode, stored versions above 1.1 are shown reduced by 1.5. For
                ' example, 2.7 is appended as 1.2, while 1.0 is appended unchanged.
                If FormatVersion(CurrentRow, ColumnIndex2) > 1.1 Then
                    FoundColumn = FormatVersion(CurrentRow, ColumnIndex2) - 1.5
                Else
                    FoundColumn = FormatVersion(CurrentRow, ColumnIndex2)
                End If
                MenuFname = FNAME & "(Ver" & FoundColumn & ")"
            Else
                MenuFname = FNAME & "(Ver" & FormatVersion(1, 1) & ")"
            End If
        End If

        ' Case 1 also sets IMENU2 = 1. Cases 2, 5, 7 and 9 clear IZikeInKei2. Every path closes
        ' with Abort.
        Select Case IMENU1
            Case 1
                IMENU2 = 1
                DialogResult = DialogResult.Abort
                Me.Close()
                Exit Sub
            Case 2
                IZikeInKei2 = 0
            Case 3
            Case 4
            Case 5
                IZikeInKei2 = 0
            Case 6
            Case 7
                IZikeInKei2 = 0
            Case 8
            Case 9
                IZikeInKei2 = 0
        End Select

        DialogResult = DialogResult.Abort
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes the form after setting INEXT = -1 and, for IMENU1 2, 5, 7 and 9, IZikeInKei2 = 1.
    ''' Unlike Command3 and Command5 it does not set DialogResult itself.
    ''' </summary>
    Private Sub Command20_Click(eventSender As Object, eventArgs As EventArgs) Handles Command20.Click
        ' ========================INPUT#3,=========================================
        INEXT = -1

        If SideWeirCalcMode = 1 Then IZikeInKei = 1

        Select Case IMENU1
            Case 1
                If QphTable(CurrentRow, ColumnIndex2) <> 13 Then
                    If ICYOSIN = 1 Or ICYOSIN = 5 Then
                        If IRYUSAPORO <> 2 Then
                            If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
                                Exit Select
                            End If
                        End If
                    Else
                        If ITOSHI(CurrentRow, ColumnIndex2) <> 2 Then
                            If IKASENSUII = 1 Then
                                If IKASEN(CurrentRow, ColumnIndex2) = 1 And IKASENHIMON = 1 Then
                                    Exit Select
                                End If
                            End If
                        End If
                    End If
                End If
            Case 2
                IZikeInKei2 = 1
            Case 3
            Case 4
            Case 5
                IZikeInKei2 = 1
                If PlanMethod <> 1 Then
                End If
            Case 6
            Case 7
                IZikeInKei2 = 1
            Case 8
            Case 9
                IZikeInKei2 = 1
        End Select

        Close()
    End Sub

    ''' <summary>
    ''' Sets INEXT = -1 and, for IMENU1 2, 5, 7 and 9, IZikeInKei2 = 1, then always closes with
    ''' Abort.
    ''' </summary>
    Private Sub Command3_Click(eventSender As Object, eventArgs As EventArgs) Handles Command3.Click
        INEXT = -1

        Select Case IMENU1
            Case 1
                Select Case ICALM
                    Case 14
                    Case Else
                End Select
            Case 2
                IZikeInKei2 = 1
            Case 3
            Case 4
            Case 5
                IZikeInKei2 = 1
            Case 6
            Case 7
                IZikeInKei2 = 1
            Case 8
            Case 9
                IZikeInKei2 = 1
        End Select

        DialogResult = DialogResult.Abort
        Me.Close()
    End Sub

    ''' <summary>
    ''' Same result as Command3 except that INEXT is left unchanged.
    ''' </summary>
    Private Sub Command5_Click(eventSender As Object, eventArgs As EventArgs) Handles Command5.Click
        Select Case IMENU1
            Case 1

            Case 2
                IZikeInKei2 = 1
            Case 3
            Case 4
            Case 5
                IZikeInKei2 = 1
            Case 6
            Case 7
                IZikeInKei2 = 1
            Case 8
            Case 9
                IZikeInKei2 = 1
        End Select
        DialogResult = DialogResult.Abort
        Me.Close()
    End Sub

    ''' <summary>
    ''' Acts only on the change to checked. It selects write mode 3 and clears OutputPath and GNA,
    ''' so Check1 and Command6 no longer see the earlier case 1 and case 2 paths.
    ''' </summary>
    Private Sub Check3_Click(eventSender As Object, eventArgs As EventArgs) Handles Check3.CheckedChanged
        If Check3.Checked = False Then Return
        Frame1.Visible = False
        Check1.Visible = False
        Check2.Visible = False
        Check3.Visible = False
        IANSI = 3
        ICNT = 3
        ' Only these two paths are cleared. PNA, ENA and FilePath keep their values.
        OutputPath = ""
        GNA = ""
    End Sub

    ''' <summary>
    ''' Shows a save dialog prefilled with the last directory and name for the current case. On OK
    ''' it stores the chosen path and writes the data, which marks the file as saved.
    ''' </summary>
    Private Sub Command6_Click(eventSender As Object, eventArgs As EventArgs) Handles Command6.Click

        Dim ds As New List(Of FileData)
        Dim i As Integer = 0
        ds.Clear()
        i = 0
        ' Write mode 1, set by Check1, is reset to 0 before saving through the dialog. Other modes
        ' are kept.
        If IANSI = 1 Then IANSI = 0

        Dim GENEKA, DIRNAME, FILENAME, FULLFILENAME As String

        ' Picks the case's key file and default directory, name, full path and extension. Only
        ' case 9 uses "rid" instead of "dat".
        Select Case IMENU1
            Case 1
                FileNameKey = GetWgen2Path()
                DIRNAME = SDIR
                FILENAME = FNAME
                FULLFILENAME = OutputPath
                GENEKA = "dat"
            Case 2
                FileNameKey = GetWkbnPath()
                DIRNAME = GDIR
                FILENAME = GNAME
                FULLFILENAME = GNA
                GENEKA = "dat"
            Case 3
            Case 4
            Case 5
                FileNameKey = GetWtsaPath()
                DIRNAME = PDIR
                FILENAME = PTNAME
                FULLFILENAME = PNA
                GENEKA = "dat"
            Case 6
            Case 7
                FileNameKey = GetWsinPath()
                DIRNAME = EDIR
                FILENAME = ENAME
                FULLFILENAME = ENA
                GENEKA = "dat"
            Case 8
            Case 9
                FileNameKey = GetRitPath()
                DIRNAME = RDIR
                FILENAME = RNAME
                FULLFILENAME = FilePath
                GENEKA = "rid"
        End Select
        ' The key file holds the directory first and the name second, as the *Write methods save
        ' them. A missing file or missing entries keep the defaults above.
        If IMENU1 > 1 Then
            If Dir(FileNameKey) <> "" Then
                i = 0
                ReadData(FileNameKey, ds)
                If ds.Count > i Then
                    DIRNAME = ds(i).Val
                    i = i + 1
                End If
                If ds.Count > i Then
                    FILENAME = ds(i).Val
                    i = i + 1
                End If
            End If
        Else
            ' Case 1 reads the key file only when CurrentRow is below 10 and the HydroMatrix cell
            ' for the current position is not empty.
            If CurrentRow < 10 And HydroMatrix(CurrentRow, ColumnIndex2) <> "" Then
                If Dir(FileNameKey) <> "" Then
                    i = 0
                    ReadData(FileNameKey, ds)
                    If ds.Count > i Then
                        DIRNAME = ds(i).Val
                        i = i + 1
                    End If
                    If ds.Count > i Then
                        FILENAME = ds(i).Val
                        i = i + 1
                    End If
                End If
            End If
        End If

        ' With GENEKA "dat" the filter is the *.dat entry followed by *.*, and FilterIndex 1
        ' selects the *.dat entry.
        Dim newFileSaveDialog = New SaveFileDialog With {
            .FileName = FILENAME,
            .Filter = "ﾃﾞｰﾀﾌｧｲﾙ(*." & GENEKA & ")|*." & GENEKA & "|全てのﾌｧｲﾙ(*.*)|*.*",
            .RestoreDirectory = True,
            .FilterIndex = 1
        }
        ' A directory that no longer exists is not used, so the dialog falls back to its own
        ' default.
        If Directory.Exists(DIRNAME) Then
            newFileSaveDialog.InitialDirectory = DIRNAME
        End If

        On Error GoTo 0
        ' Cancel leaves every path field and iFileout unchanged.
        If newFileSaveDialog.ShowDialog() = DialogResult.OK Then
            Text = newFileSaveDialog.FileName
            FULLFILENAME = newFileSaveDialog.FileName
            ' Case 1 stores the path in OutputPath and in the current HydroMatrix cell. The other
            ' writers split FULLFILENAME again themselves, replacing the directory and name set
            ' here.
            Select Case IMENU1
                Case 1
                    SDIR = DIRNAME
                    FNAME = FILENAME
                    OutputPath = FULLFILENAME
                    kfilewrite(OutputPath, Command1, Me, 1)
                    HydroMatrix(CurrentRow, ColumnIndex2) = OutputPath
                Case 2
                    GDIR = DIRNAME
                    GNAME = FILENAME
                    GNA = FULLFILENAME
                    KanbenWrite()          '   換瓣記録書き込み
                Case 3
                Case 4
                Case 5
                    PDIR = DIRNAME
                    PTNAME = FILENAME
                    PNA = FULLFILENAME
                    TaisaWrite()
                Case 6
                Case 7
                    EDIR = DIRNAME
                    ENAME = FILENAME
                    ENA = FULLFILENAME
                    SintoWrite()
                Case 8
                Case 9
                    RDIR = DIRNAME
                    RNAME = FILENAME
                    FilePath = FULLFILENAME
                    RitWrite()
            End Select
            ' Clears HENKOFLAG and sets iFileout, which lets Command21 go back to the menu.
            HENKOFLAG = 0
            iFileout = 1
        End If
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Sets write mode 1 and marks the file as saved without writing anything, which alone lets
    ''' Command21 return to the menu.
    ''' </summary>
    Private Sub Command7_Click(eventSender As Object, eventArgs As EventArgs) Handles Command7.Click
        IANSI = 1
        iFileout = 1

    End Sub


End Class
End Namespace
