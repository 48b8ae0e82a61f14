''' <summary>
''' Renders a ShadowLabel off screen into a bitmap and counts the pixels Near a colour. This shows
''' that the red shadow appears only with a nonzero offset, and that left-aligned text stays on the
''' left. The About box can't be inspected after ShowDialog returns, so a timer ticking inside the
''' dialog's modal message loop finds the modal form. It then records the form's title, colour and
''' label texts, and clicks its button so that ShowDialog ends.
''' </summary>
Public Class ControlsTests

    ''' <summary>The label drawn on white, in black text with a red shadow.</summary>
    Private Shared Function Drawn(Offset As Integer) As Bitmap
        ' AutoSize is off, so the fixed 200 by 50 size holds; MiddleLeft makes ShadowLabel choose
        ' StringAlignment.Near across.
        Using Line As New ShadowLabel With {.Text = "WW", .Font = New Font(FontFamily.GenericSansSerif, 20, FontStyle.Bold),
                                            .BackColor = Color.White, .ForeColor = Color.Black, .ShadowColor = Color.Red,
                                            .ShadowOffset = Offset, .AutoSize = False, .Size = New Size(200, 50), .TextAlign = ContentAlignment.MiddleLeft}
            Dim Picture As New Bitmap(Line.Width, Line.Height)
            ' DrawToBitmap paints the label without showing it. The caller owns and disposes the
            ' returned bitmap, while the label is disposed here.
            Line.DrawToBitmap(Picture, New Rectangle(0, 0, Line.Width, Line.Height))
            Return Picture
        End Using
    End Function

    ''' <summary>
    ''' Scans the columns from FromX to the right edge, so FromX 120 counts only the rightmost 80
    ''' columns of the 200-wide picture.
    ''' </summary>
    Private Shared Function Count(Picture As Bitmap, Shade As Color, Optional FromX As Integer = 0) As Integer
        Dim Found As Integer = 0
        For X As Integer = FromX To Picture.Width - 1
            For Y As Integer = 0 To Picture.Height - 1
                If Near(Shade, Picture.GetPixel(X, Y), 60) Then Found += 1
            Next
        Next
        Return Found
    End Function

    <Fact>
    Public Sub ShadowLabelDrawsItsShadowOnlyWithAnOffset()
        Using Shadowed As Bitmap = Drawn(2), Plain As Bitmap = Drawn(0)
            Assert.True(Count(Shadowed, Color.Red) > 20)
            Assert.True(Count(Shadowed, Color.Black) > 20)
            Assert.Equal(0, Count(Plain, Color.Red))
            ' Left aligned, the text keeps to the left half.
            Assert.Equal(0, Count(Plain, Color.Black, 120))
        End Using
    End Sub

    <Fact>
    Public Sub AboutBoxShowsItsLinesAndClosesWithOK()
        Dim Seen As New List(Of String)
        Dim Title As String = Nothing
        Dim Tint As Color
        Using Owner As New Form With {.ShowInTaskbar = False}, Check As New Timer With {.Interval = 200}
            AddHandler Check.Tick,
                Sub()
                    Dim Box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(F) F.Modal)
                    If Box Is Nothing Then Return
                    Check.Stop()
                    Title = Box.Text
                    Tint = Box.BackColor
                    Dim Shown As New Stack(Of Control)({Box})
                    Do While Shown.Count > 0
                        Dim Item As Control = Shown.Pop
                        If TypeOf Item Is Label Then Seen.Add(Item.Text)
                        For Each Child As Control In Item.Controls
                            Shown.Push(Child)
                        Next
                        ' OK has DialogResult OK, so clicking it closes the dialog and lets
                        ' AboutBox return.
                        If TypeOf Item Is Button Then CType(Item, Button).PerformClick()
                    Loop
                End Sub
            Owner.Show()
            Check.Start()
            SuperMessages.AboutBox(Owner, "Create Album Cover", "2026.12.15", "by Dana R Holloway",
                                   $"Powered by TelnoTix {GetLibraryVersion()}", "/nonexistent/Icon.png", Color.Lavender)
        End Using
        Assert.Equal("About Create Album Cover", Title)
        Assert.Equal(Color.Lavender, Tint)
        ' The labels are sorted ordinally because the stack visits them in reverse order. Ordinal
        ' order puts digits before capitals and capitals before lower case, so the version line
        ' comes first and the lower-case byline last.
        Assert.Equal({"2026.12.15", "Create Album Cover", "Powered by TelnoTix " & GetType(SlideBox).Assembly.GetName.Version.ToString, "by Dana R Holloway"},
                     Seen.OrderBy(Function(S) S, StringComparer.Ordinal).ToArray)
    End Sub

End Class
