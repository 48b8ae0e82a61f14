''' <summary>Messages shown to the user.</summary>
Public Module SuperMessages

    ''' <summary>Shows a modal About box owned by Owner: the picture in the ImagePath file when
    ''' that file exists, then the Title, Version, Byline and Credit, and an OK button.</summary>
    Public Sub AboutBox(Owner As IWin32Window, Title As String, Version As String, Byline As String,
                        Credit As String, ImagePath As String, BackColor As Color)
        Using Box As New Form With {
            .Text = $"About {Title}",
            .BackColor = BackColor,
            .FormBorderStyle = FormBorderStyle.FixedDialog,
            .MaximizeBox = False,
            .MinimizeBox = False,
            .ShowInTaskbar = False,
            .StartPosition = FormStartPosition.CenterParent,
            .AutoSize = True,
            .AutoSizeMode = AutoSizeMode.GrowAndShrink
        }
            Dim Lines As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(12)}
            If IO.File.Exists(ImagePath) Then Lines.Controls.Add(New PictureBox With {.Image = ReadImage(ImagePath), .SizeMode = PictureBoxSizeMode.AutoSize})
            Lines.Controls.Add(New Label With {.Text = Title, .AutoSize = True, .Font = New Font(Box.Font.FontFamily, 14, FontStyle.Bold)})
            For Each Line As String In {Version, Byline, Credit}
                Lines.Controls.Add(New Label With {.Text = Line, .AutoSize = True})
            Next
            Dim OK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            Lines.Controls.Add(OK)
            Box.Controls.Add(Lines)
            Box.AcceptButton = OK
            Box.CancelButton = OK
            Box.ShowDialog(Owner)
        End Using
    End Sub

    ''' <summary>The version of this library, as text.</summary>
    Public Function GetLibraryVersion() As String
        Return GetType(SuperMessages).Assembly.GetName.Version.ToString
    End Function

End Module
