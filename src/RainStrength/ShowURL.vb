' Shows a small window with two buttons: one opens a fixed web page through Process.Start, and the
' other closes the window. The constructor builds the designer controls first, then Initialize
' sets the icon and caption and centres the button pair across the client width.
Namespace RainStrength
Public Class ShowURL
    Inherits System.Windows.Forms.Form

    '--- Consts 
    Private Const BUTTON_SPACING As Integer = 5

    '--- Variable declaration 
    Public Title As String = ""
    '*----------------------------------------------------------------------------
    '* (機能)オブジェクトを生成する
    '*----------------------------------------------------------------------------

    Public Sub New()
        MyBase.New()
        'この呼び出しは Windows フォーム デザイナで必要です。
        'プロシージャは Windows フォーム デザイナで必要です。
        'Windows フォーム デザイナを使用して変更できます。  
        'コード エディタを使って変更しないでください。
        InitializeComponent()
        ' Must come after InitializeComponent, because Initialize reads the buttons' widths and
        ' the client size.
        Initialize()

    End Sub
    Private Sub Initialize()

        Me.Icon = My.Resources.SuperRIT_32
        ' Title is read only here, during construction, so assigning it afterwards leaves the
        ' caption unchanged.
        If Me.Title = "" Then
            Me.Text = My.Application.Info.AssemblyName
        Else
            Me.Text = Me.Title
        End If
        'btOpen
        Dim wd, bw1, bw2 As Integer
        wd = Me.ClientSize.Width
        bw1 = Me.btOpen.Width
        bw2 = Me.btEnd.Width
        ' The / operator yields a Double that is rounded to Integer; for example, width 300 with
        ' two 75-wide buttons gives 150 - 77.5 = 72.5, stored as 72.
        Dim bx As Integer = wd / 2 - ((bw1 + BUTTON_SPACING + bw2) / 2)
        Me.btOpen.Location = New System.Drawing.Point(bx, Me.btOpen.Location.Y)
        Me.btEnd.Location = New System.Drawing.Point(Me.btOpen.Right + BUTTON_SPACING, Me.btOpen.Location.Y)

    End Sub

    '*----------------------------------------------------------------------------
    '* (機能)ボタンイベント
    '*----------------------------------------------------------------------------

    Private Sub btOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOpen.Click
        System.Diagnostics.Process.Start("https://www.vendor.example/products/tool/index.html#sub_menu_1_6")
    End Sub

    Private Sub btEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEnd.Click
        Me.Close()
    End Sub

End Class
End Namespace
