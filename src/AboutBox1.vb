'The About box: the program's title, version, copyright and description, and OK to close it
Public Class AboutBox1
    Inherits Form

    Private WithEvents OKButton As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}

    Public Sub New()
        Dim Info = My.Application.Info
        Text = "About " & Info.Title
        Controls.Add(New Label With {.Dock = DockStyle.Fill, .Padding = New Padding(8),
            .Text = Info.Title & vbCrLf & "Version " & Info.Version.ToString() & vbCrLf & Info.Copyright & vbCrLf & vbCrLf & Info.Description})
        ' Added after the Fill label, so docking lays it out first and it keeps the bottom strip,
        ' while the label fills the area above it.
        Controls.Add(OKButton)
        ' Enter then clicks OK as well, and so closes the box through OKButton_Click.
        AcceptButton = OKButton
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(320, 140)
    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OKButton.Click
        Close()
    End Sub
End Class
