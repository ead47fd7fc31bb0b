' Gives the program's forms a shared base for saving one of several kinds of data file, chosen by
' the shared IMENU1 value. The current file is saved through SaveCurrentFile; ShowSaveAsDialog
' handles a new file name. Both take the last folder and file name from a small key file for that
' kind. Each then stores the path in the shared globals and calls the matching kfilewrite_
' routine, which saves the folder and name back to the key file and rewrites the data file in
' Shift_JIS. Exiting and closing both save first, and the title bar shows the current file name.
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports Drainage.DrainageState
Imports Drainage.GeneralUtilities

Namespace RainStrength
Public Class Base

    ''' <summary>
    ''' サブフォームの作業領域
    ''' </summary>
    Protected _menuBarSize As Size
    ''' <summary>
    ''' Caption that UpdateTitle uses as is, or with the saved file's name appended.
    ''' </summary>
    Protected _baseTitle As String

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
    ''' <summary>
    ''' Saveが更新がかかったときにタイトルからファイル名を横に出す
    ''' </summary>
    Protected Sub UpdateTitle()
        ' The name is shown only if the file exists. If SaveFilePath is "C:\d\a.rid" and
        ' _baseTitle is "Plan", the caption becomes "Plan a.rid".
        If System.IO.File.Exists(SaveFilePath) Then
            Text = _baseTitle & " " & Path.GetFileName(SaveFilePath)
        Else
            Text = _baseTitle
        End If
    End Sub

    Private Sub Sub_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only the menu strip height is kept; the width is always zero.
        Me._menuBarSize = New Size(0, MenuStrip1.Height)
        AboutToolStripMenuItem.Text = My.Application.Info.Title & " について(&A)"
    End Sub


    'Saveがらみ

    Protected Function ShowSaveAsDialog() As String

        ' Stays empty unless the user confirms the dialog, so callers get "" on cancel.
        Dim rtn As String
        rtn = ""

        Dim FnameData As New List(Of FileData)
        Dim IZZ1 As Integer

        FnameData.Clear()
        IZZ1 = 0

        ' A value of 1 in IANSI is cleared to 0 before any file work; other values are left as
        ' they are.
        If IANSI = 1 Then IANSI = 0

        Dim DDIR As String, DNAME As String, DNA As String, sDEF As String

        ' Each IMENU1 value picks a key file and the global folder, name and full-path values for
        ' that data kind. Values other than 1, 2, 5, 7 and 9 leave these locals unset.
        Select Case IMENU1

            Case 1
                '環境設定
                FileNameKey = GetWgen2Path()
                DDIR = SDIR : DNAME = FNAME : DNA = OutputPath
                sDEF = "dat"
            Case 2
                '神社
                FileNameKey = GetWkbnPath()
                DDIR = GDIR : DNAME = GNAME : DNA = GNA
                sDEF = "dat"
            Case 5
                '対策
                FileNameKey = GetWtsaPath()
                DDIR = PDIR : DNAME = PTNAME : DNA = PNA
                sDEF = "dat"
            Case 7
                '分掌
                FileNameKey = GetWsinPath()
                DDIR = EDIR : DNAME = ENAME : DNA = ENA
                sDEF = "dat"
            Case 9
                FileNameKey = GetRitPath()
                '計画
                DDIR = RDIR : DNAME = RNAME : DNA = FilePath
                sDEF = "rid"

        End Select

        ' The key file holds the folder as its first entry and the file name as its second, in the
        ' order the kfilewrite_ routines pass them to SaveData. If an entry is missing, the global
        ' default is kept.
        If IMENU1 > 1 Then
            If Dir(FileNameKey) <> "" Then
                IZZ1 = 0
                ReadData(FileNameKey, FnameData)
                If FnameData.Count > IZZ1 Then
                    DDIR = FnameData(IZZ1).Val
                    IZZ1 += 1
                End If
                If FnameData.Count > IZZ1 Then
                    DNAME = FnameData(IZZ1).Val
                    IZZ1 += 1
                End If
            End If
        Else
            ' For the environment menu, a non-empty HydroMatrix cell in the current row (rows 0 to
            ' 9) means the key file is not read, so the folder and name stay at SDIR and FNAME.
            If (CurrentRow < 10 And HydroMatrix(CurrentRow, ColumnIndex2) <> "") Then
            ElseIf Dir(FileNameKey) <> "" Then
                IZZ1 = 0
                ReadData(FileNameKey, FnameData)
                If FnameData.Count > IZZ1 Then
                    DDIR = FnameData(IZZ1).Val
                    IZZ1 += 1
                End If
                If FnameData.Count > IZZ1 Then
                    DNAME = FnameData(IZZ1).Val
                    IZZ1 += 1
                End If
            End If
        End If

        ' Only the filter extension depends on the data kind; the default name is the same for
        ' every kind.
        Dim SFD As New SaveFileDialog With {
            .FileName = "新しいファイル.rid",  ' ファイル名
            .Filter = "ﾃﾞｰﾀﾌｧｲﾙ(*." & sDEF & ")|*." & sDEF & "|全てのﾌｧｲﾙ(*.*)|*.*",  ' 表示するフィルタ
            .RestoreDirectory = True,               ' カレントフォルダを記憶する
            .FilterIndex = 1                        ' 最初に表示するフィルタのインデックスを指定
        }
        ' The dialog opens in the remembered folder only if it still exists; otherwise it uses its
        ' own default.
        If System.IO.Directory.Exists(DDIR) Then
            '           ＤＩＲ名が有る初期化がスタート
            SFD.InitialDirectory = DDIR
        End If

        ' ダイアログを表示して、OK で保存したファイル保存
        If SFD.ShowDialog() = DialogResult.OK Then
            UpdateTitle()
            '新名称
            DNA = SFD.FileName
            ' The chosen path is copied into the globals for the current kind before that kind's
            ' writer runs, because each writer reads its path from those globals.
            Select Case IMENU1
                Case 1
                    '環境設定
                    SDIR = DDIR : FNAME = DNAME : OutputPath = DNA
                    Call kfilewrite(OutputPath, New Button, Me, 1)
                    ' The environment file path is also recorded in the current row of
                    ' HydroMatrix.
                    HydroMatrix(CurrentRow, ColumnIndex2) = OutputPath
                Case 2
                    GDIR = DDIR : GNAME = DNAME : GNA = DNA
                    kfilewrite_kanben()

                Case 5
                    PDIR = DDIR : PTNAME = DNAME : PNA = DNA
                    kfilewrite_tsaisen()

                Case 7
                    EDIR = DDIR : ENAME = DNAME : ENA = DNA
                    kfilewrite_sinto()

                Case 9
                    RDIR = DDIR : RNAME = DNAME : FilePath = DNA
                    kfilewrite_rit()

            End Select

            ' After a successful write, HENKOFLAG is cleared and Icheckf is set to 1.
            HENKOFLAG = 0 : Icheckf = 1

            rtn = SFD.FileName
        End If

        Return rtn
    End Function

    Protected Function SaveCurrentFile() As String

        Dim rtn As String

        rtn = SaveFilePath

        ' If no file exists yet, saving turns into Save As after a Yes answer. A No answer writes
        ' nothing and returns the old SaveFilePath.
        If Not System.IO.File.Exists(SaveFilePath) Then
            If MessageBox.Show("入力データファイルが指定されていません。保存しますか？", My.Application.Info.Title,
                       MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                rtn = ShowSaveAsDialog()
                ' On cancel the dialog returns "", so SaveFilePath becomes empty and the title
                ' shows only the base caption.
                SaveFilePath = rtn
                UpdateTitle()
            End If
        Else
            Dim FnameData As New List(Of FileData)
            Dim IZZ1 As Integer

            FnameData.Clear()
            IZZ1 = 0

            If IANSI = 1 Then IANSI = 0

            Dim DDIR As String, DNAME As String, DNA As String

            Select Case IMENU1

                Case 1
                    '環境設定
                    FileNameKey = GetWgen2Path()
                    DDIR = SDIR : DNAME = FNAME : DNA = OutputPath
                Case 2
                    '神社
                    FileNameKey = GetWkbnPath()
                    DDIR = GDIR : DNAME = GNAME : DNA = GNA
                Case 5
                    '対策
                    FileNameKey = GetWtsaPath()
                    DDIR = PDIR : DNAME = PTNAME : DNA = PNA
                Case 7
                    '分掌
                    FileNameKey = GetWsinPath()
                    DDIR = EDIR : DNAME = ENAME : DNA = ENA
                Case 9
                    FileNameKey = GetRitPath()
                    '計画
                    DDIR = RDIR : DNAME = RNAME : DNA = FilePath

            End Select
            ' Uses the same folder and name lookup as ShowSaveAsDialog, but with no dialog, since
            ' the target is always the existing SaveFilePath.
            If IMENU1 > 1 Then
                If Dir(FileNameKey) <> "" Then
                    IZZ1 = 0
                    ReadData(FileNameKey, FnameData)
                    If FnameData.Count > IZZ1 Then
                        DDIR = FnameData(IZZ1).Val
                        IZZ1 += 1
                    End If
                    If FnameData.Count > IZZ1 Then
                        DNAME = FnameData(IZZ1).Val
                        IZZ1 += 1
                    End If
                End If
            Else
                If (CurrentRow < 10 And HydroMatrix(CurrentRow, ColumnIndex2) <> "") Then
                ElseIf Dir(FileNameKey) <> "" Then
                    IZZ1 = 0
                    ReadData(FileNameKey, FnameData)
                    If FnameData.Count > IZZ1 Then
                        DDIR = FnameData(IZZ1).Val
                        IZZ1 += 1
                    End If
                    If FnameData.Count > IZZ1 Then
                        DNAME = FnameData(IZZ1).Val
                        IZZ1 += 1
                    End If
                End If
            End If
            UpdateTitle()

            ' The file is overwritten in place at SaveFilePath under the current kind.
            DNA = SaveFilePath
            Select Case IMENU1
                Case 1
                    '環境設定
                    SDIR = DDIR : FNAME = DNAME : OutputPath = DNA
                    Call kfilewrite(OutputPath, New Button(), Me, 1)
                    HydroMatrix(CurrentRow, ColumnIndex2) = OutputPath
                Case 2
                    GDIR = DDIR : GNAME = DNAME : GNA = DNA
                    kfilewrite_kanben()
                Case 5
                    PDIR = DDIR : PTNAME = DNAME : PNA = DNA
                    kfilewrite_tsaisen()
                Case 7
                    EDIR = DDIR : ENAME = DNAME : ENA = DNA
                    kfilewrite_sinto()
                Case 9
                    RDIR = DDIR : RNAME = DNAME : FilePath = DNA
                    kfilewrite_rit()
            End Select

            HENKOFLAG = 0 : Icheckf = 1
        End If

        Return rtn
    End Function

    Private Sub updateAToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles updateAToolStripMenuItem.Click
        SaveCurrentFile()
    End Sub


    'Touroku

    Private Sub kfilewrite_kanben()
        ' The folder and name come from the shared BaseName and Extension values read after DirD2
        ' processes the full path. They are not taken from the dialog's folder.
        GDIR = ""
        GNAME = GNA
        DirD2(GNA) 'ユーザー定義関数
        GDIR = BaseName : GNAME = Extension
        GZ9 = GZ8 + "  " + Extension
        UpdateTitle()

        ' These two entries are what the save routines read back the next time they look up this
        ' kind.
        SaveData(GetWkbnPath(), {GDIR, GNAME})

        GVER = 2.7

        ' The path is lower-cased before the file is opened. The second argument, False, truncates
        ' any existing file.
        GNA = LCase(GNA)
        Using fw47 As System.IO.StreamWriter = New System.IO.StreamWriter(GNA, False, System.Text.Encoding.GetEncoding("shift_jis"))
            'VERSION 書き込み
            KanbenWriteS(0, fw47) : fw47.Close()
        End Using

    End Sub
    ''' <summary>
    ''' Follows the same steps as kfilewrite_kanben, using the P-prefixed globals and TaisaWriteS.
    ''' </summary>
    Private Sub kfilewrite_tsaisen()
        '対策
        PDIR = ""
        PTNAME = PNA
        DirD2(PTNAME)
        PDIR = BaseName : PTNAME = Extension
        PZ9 = PZ8 + "  " + Extension
        UpdateTitle()

        SaveData(GetWtsaPath(), {PDIR, PTNAME})

        PVER = 2.7

        PNA = LCase(PNA)
        Using fw48 As System.IO.StreamWriter = New System.IO.StreamWriter(PNA, False, System.Text.Encoding.GetEncoding("shift_jis"))
            'VERSION 書き込み
            TaisaWriteS(fw48) : fw48.Close()

        End Using
    End Sub
    ''' <summary>
    ''' 分掌
    ''' </summary>
    Private Sub kfilewrite_sinto()
        ' Follows the same steps as kfilewrite_kanben, using the E- and S-prefixed globals. The
        ' version value written here differs from the other kinds.
        EDIR = ""
        ENAME = ENA
        DirD2(ENAME)
        EDIR = BaseName : ENAME = Extension
        SZ9 = SZ8 + "  " + Extension
        UpdateTitle()

        SaveData(GetWsinPath(), {EDIR, ENAME})

        SVER = 2.8

        ENA = LCase(ENA)
        Using fw40 As System.IO.StreamWriter = New System.IO.StreamWriter(ENA, False, System.Text.Encoding.GetEncoding("shift_jis"))
            'VERSION 書き込み
            SintoWriteS(0, fw40) : fw40.Close()
        End Using

    End Sub
    ''' <summary>
    ''' 計画書き込み
    ''' </summary>
    Private Sub kfilewrite_rit()
        ' Unlike the other writers, this one splits the path with System.IO.Path and keeps its
        ' original case.
        RDIR = ""
        RDIR = Path.GetDirectoryName(FilePath)
        RNAME = Path.GetFileName(FilePath)
        TitleText = TitlePrefix + "  " + RNAME
        UpdateTitle()

        SaveData(GetRitPath(), {RDIR, RNAME})

        RVER = 1.6

        ' Writes to FilePath, overwriting it in Shift_JIS after RVER is set, so the version value
        ' is available to RitWriteS.
        Using fw43 As System.IO.StreamWriter = New System.IO.StreamWriter(FilePath, False, System.Text.Encoding.GetEncoding("shift_jis"))
            'VERSION 書き込み
            RitWriteS(0, fw43) : fw43.Close()
        End Using

    End Sub

    Private Sub 終了XToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 終了XToolStripMenuItem.Click
        ExitApplication()
    End Sub
    ''' <summary>
    ''' Saving comes first and may show a prompt or dialog. The application then exits even if the
    ''' user declined to save.
    ''' </summary>
    Protected Sub ExitApplication()
        ' End、終了 で終了。
        SaveCurrentFile()
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Same save step as ExitApplication, but only this form is closed.
    ''' </summary>
    Protected Sub SaveAndClose()
        ' End、終了 で終了。
        SaveCurrentFile()
        Me.Close()

    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        ' Shown modally and disposed right after it closes.
        Dim f = New frmHELP

        f.ShowDialog()
        f.Dispose()
    End Sub
    ''' <summary>
    ''' ヘルプをPDFで表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ヘルプを表示ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ヘルプを表示ToolStripMenuItem.Click
        ' The relative path is resolved against the process's current directory. Process.Start
        ' opens the file with its associated viewer, and nothing happens if the file is not found.
        Dim helpPath = "Help_RIT.pdf"
        If System.IO.File.Exists(helpPath) Then
            System.Diagnostics.Process.Start(helpPath)
        End If
    End Sub
End Class
End Namespace
