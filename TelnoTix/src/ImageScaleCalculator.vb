''' <summary>Where an image of one size goes inside an area of another size.</summary>
Public Class ImageScaleCalculator

    Public Enum Modes
        ''' <summary>Covers the whole area, centred, cropping what overflows.</summary>
        Fill
        ''' <summary>Shows the whole image, centred, leaving margins.</summary>
        Fit
        ''' <summary>Takes the whole area whatever the proportions.</summary>
        Stretch
    End Enum

    ''' <summary>The rectangle, in the area's coordinates, that the image is drawn into. With
    ''' Fill it can start left of or above the area and end past it.</summary>
    Public Shared Function Placement(ImageSize As Size, Area As Size, Mode As Modes) As Rectangle
        If Mode = Modes.Stretch Then Return New Rectangle(Point.Empty, Area)
        Dim WidthScale As Double = Area.Width / ImageSize.Width
        Dim HeightScale As Double = Area.Height / ImageSize.Height
        Dim Scale As Double = If(Mode = Modes.Fill, Math.Max(WidthScale, HeightScale), Math.Min(WidthScale, HeightScale))
        Dim Scaled As New Size(CInt(ImageSize.Width * Scale), CInt(ImageSize.Height * Scale))
        Return New Rectangle((Area.Width - Scaled.Width) \ 2, (Area.Height - Scaled.Height) \ 2, Scaled.Width, Scaled.Height)
    End Function

End Class
