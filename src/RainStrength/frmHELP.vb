Namespace RainStrength
    ''' <summary>
    ''' About box of Base's About menu: the program's title, version, copyright and description
    ''' from My.Application.Info.
    ''' </summary>
    Public Class frmHELP
        Inherits Form

        ''' <summary>
        ''' Builds the whole dialog in code; CenterParent places it over the owner passed to
        ''' ShowDialog.
        ''' </summary>
        Public Sub New()
            Dim Info = My.Application.Info
            Text = Info.Title & " について"
            Icon = My.Resources.SuperRIT_32
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(360, 170)
            ' The label spans x 16 to 344 of the 360-wide client area, leaving equal 16-pixel
            ' margins, and vbCrLf puts each item on its own line.
            Dim Label As New Label With {.Location = New Point(16, 16), .Size = New Size(328, 100),
                .Text = Info.Title & vbCrLf & "バージョン " & Info.Version.ToString & vbCrLf & Info.Copyright & vbCrLf & Info.Description}
            ' Because the button sets DialogResult, clicking it closes a modal showing with OK, so
            ' no Click handler is needed.
            Dim OK As New Button With {.Text = "OK", .Location = New Point(264, 128), .DialogResult = DialogResult.OK}
            Controls.Add(Label)
            Controls.Add(OK)
            ' Pressing Enter also clicks OK.
            AcceptButton = OK
        End Sub
    End Class
End Namespace
