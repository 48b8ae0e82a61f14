''' <summary>
''' A window with a wallpaper drawn in code and a translucent SlideBox on its left edge. Click a
''' tab to open its panel and again to collapse it, Ctrl-click to open one more beside it,
''' Shift-click to open a range. The title names the open panels.
''' </summary>
Public Class Example
    Inherits Form

    Private ReadOnly Drawer As New SlideBox With {.Translucent = True, .Opacity = 40}

    Public Sub New()
        Text = "SlideBox example"
        ClientSize = New Size(960, 420)
        BackgroundImage = Wallpaper()

        Drawer.AddPanel("Notes").Controls.Add(New TextBox With {.Location = New Point(12, 12), .Width = 180, .Text = "Type here."})
        Dim Colours As SlidePanel = Drawer.AddPanel("Colours")
        Colours.Controls.Add(New CheckBox With {.Text = "Red", .Location = New Point(12, 12), .BackColor = Color.Transparent})
        Colours.Controls.Add(New CheckBox With {.Text = "Blue", .Location = New Point(12, 40), .BackColor = Color.Transparent})
        Drawer.AddPanel("Sizes").Controls.Add(New TrackBar With {.Location = New Point(12, 12), .Width = 180})
        Drawer.AddPanel("Settings", AtEnd:=True).Controls.Add(New Button With {.Text = "Apply", .Location = New Point(12, 12)})

        AddHandler Drawer.SelectionChanged, Sub() Text = $"SlideBox example - open: {String.Join(", ", Drawer.OpenIndices)}"
        Controls.Add(Drawer)
    End Sub

    ''' <summary>A tile of diagonal stripes, repeated over the window.</summary>
    Private Shared Function Wallpaper() As Image
        Dim Tile As New Bitmap(48, 48)
        Using G As Graphics = Graphics.FromImage(Tile),
              Stripes As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.WideUpwardDiagonal, Color.SeaGreen, Color.PaleGoldenrod)
            G.FillRectangle(Stripes, 0, 0, Tile.Width, Tile.Height)
        End Using
        Return Tile
    End Function

    <STAThread()>
    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New Example)
    End Sub

End Class
