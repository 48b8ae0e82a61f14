''' <summary>Paints a control's background as if it were see-through to its ancestor's
''' wallpaper, tinted with the control's own BackColor.</summary>
Public Module WallpaperBackground

    ''' <summary>Fills the control with the part of its nearest ancestor's BackgroundImage that lies
    ''' behind it, then lays its BackColor over that at Opacity percent: 0 shows the wallpaper
    ''' alone, 100 the plain colour. With no wallpaper above it, the control is filled with its
    ''' BackColor.</summary>
    Public Sub Paint(Target As Control, e As PaintEventArgs, Opacity As Integer)
        Dim Ancestor As Control = Target.Parent
        Do While Ancestor IsNot Nothing AndAlso Ancestor.BackgroundImage Is Nothing
            Ancestor = Ancestor.Parent
        Loop
        If Ancestor Is Nothing Then
            Opacity = 100
        Else
            ' Drawn in the ancestor's coordinates, moved so that the control's corner is the origin.
            Dim Corner As Point = Ancestor.PointToClient(Target.PointToScreen(Point.Empty))
            Dim Wallpaper As Image = Ancestor.BackgroundImage
            Dim State As Drawing2D.GraphicsState = e.Graphics.Save
            e.Graphics.TranslateTransform(-Corner.X, -Corner.Y)
            If Ancestor.BackgroundImageLayout = ImageLayout.Tile Then
                Using Tiles As New TextureBrush(Wallpaper)
                    e.Graphics.FillRectangle(Tiles, New Rectangle(Corner, Target.Size))
                End Using
            Else
                e.Graphics.DrawImage(Wallpaper, Laid(Wallpaper.Size, Ancestor.ClientSize, Ancestor.BackgroundImageLayout))
            End If
            e.Graphics.Restore(State)
        End If
        Using Tint As New SolidBrush(Color.FromArgb(CInt(255 * Opacity / 100.0), Target.BackColor))
            e.Graphics.FillRectangle(Tint, Target.ClientRectangle)
        End Using
    End Sub

    ''' <summary>Where a background image of one size is drawn in a client area, by its layout.</summary>
    Private Function Laid(ImageSize As Size, Area As Size, Layout As ImageLayout) As Rectangle
        Select Case Layout
            Case ImageLayout.Center : Return New Rectangle((Area.Width - ImageSize.Width) \ 2, (Area.Height - ImageSize.Height) \ 2, ImageSize.Width, ImageSize.Height)
            Case ImageLayout.Stretch : Return ImageScaleCalculator.Placement(ImageSize, Area, ImageScaleCalculator.Modes.Stretch)
            Case ImageLayout.Zoom : Return ImageScaleCalculator.Placement(ImageSize, Area, ImageScaleCalculator.Modes.Fit)
            Case Else : Return New Rectangle(Point.Empty, ImageSize)
        End Select
    End Function

End Module
