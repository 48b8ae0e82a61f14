''' <summary>
''' Checks where ImageScaleCalculator places an image in each mode, and checks that SuperImages
''' reads files without holding them, rescales with transparent margins, flattens onto a backdrop
''' and stretches. It also checks the file-name helpers. The files are made by SolidImage in a fresh
''' temporary folder, so tests never share files.
''' </summary>
Public Class SuperImagesTests

    <Fact>
    Public Sub PlacesAnImageByEachMode()
        Dim Photo As New Size(800, 600)
        Dim Square As New Size(500, 500)
        ' For 800x600 into 500x500, Fill scales by 500/600, giving 667 wide and centred at -83;
        ' Fit scales by 500/800, giving 375 high and centred at 62.
        Assert.Equal(New Rectangle(-83, 0, 667, 500), ImageScaleCalculator.Placement(Photo, Square, ImageScaleCalculator.Modes.Fill))
        Assert.Equal(New Rectangle(0, 62, 500, 375), ImageScaleCalculator.Placement(Photo, Square, ImageScaleCalculator.Modes.Fit))
        Assert.Equal(New Rectangle(0, 0, 500, 500), ImageScaleCalculator.Placement(Photo, Square, ImageScaleCalculator.Modes.Stretch))
    End Sub

    <Fact>
    Public Sub ReadImageLeavesTheFileFreeToReplace()
        Dim Pathname As String = SolidImage(Path.Combine(NewFolder(), "Cover.jpg"), 20, 10, Color.Red)
        Using Photo As Bitmap = SuperImages.ReadImage(Pathname)
            ' Overwriting the file succeeds while the bitmap is still open, and the bitmap keeps
            ' its original size and colour.
            SolidImage(Pathname, 30, 30, Color.Blue)
            Assert.Equal(New Size(20, 10), Photo.Size)
            Assert.True(Near(Color.Red, Photo.GetPixel(5, 5)))
        End Using
    End Sub

    <Fact>
    Public Sub FitLeavesTransparentMarginsThatFlattenFillsFromBelow()
        Using Wide As New Bitmap(40, 20), Below As New Bitmap(40, 40)
            Using G As Graphics = Graphics.FromImage(Wide)
                G.Clear(Color.Red)
            End Using
            Using G As Graphics = Graphics.FromImage(Below)
                G.Clear(Color.Blue)
            End Using
            ' A 40x20 image fitted into 40x40 keeps scale 1 and is centred, leaving 10-pixel
            ' transparent bands above and below; (20, 2) falls in the top band.
            Using Fitted As Bitmap = SuperImages.Rescale(Wide, New Size(40, 40), ImageScaleCalculator.Modes.Fit)
                Assert.Equal(0, Fitted.GetPixel(20, 2).A)
                Assert.True(Near(Color.Red, Fitted.GetPixel(20, 20)))
                Assert.True(HasTransparency(Fitted))
            End Using
            ' Flatten draws the fitted image over Below, so the bands show blue and the result has
            ' Below's size with no transparency.
            Using Flat As Bitmap = SuperImages.Flatten(Wide, Below, ImageScaleCalculator.Modes.Fit)
                Assert.Equal(Below.Size, Flat.Size)
                Assert.True(Near(Color.Blue, Flat.GetPixel(20, 2)))
                Assert.True(Near(Color.Red, Flat.GetPixel(20, 20)))
                Assert.False(HasTransparency(Flat))
            End Using
            ' Stretch ignores the aspect ratio, so 40x20 becomes exactly 10x30.
            Using Stretched As Bitmap = SuperImages.Stretch(Wide, New Size(10, 30))
                Assert.Equal(New Size(10, 30), Stretched.Size)
                Assert.True(Near(Color.Red, Stretched.GetPixel(5, 1)))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub KnowsImageFilesByExtension()
        Dim Folder As String = NewFolder()
        Dim Upper As String = SolidImage(Path.Combine(Folder, "Cover.PNG"), 4, 4, Color.Red)
        File.WriteAllText(Path.Combine(Folder, "notes.txt"), "text")
        ' An upper-case extension still counts as an image. A missing file, a text file and a name
        ' with no extension do not.
        Assert.True(IsImage(Upper))
        Assert.True(IsImage(New FileInfo(Upper)))
        Assert.False(IsImage(Path.Combine(Folder, "notes.txt")))
        Assert.False(IsImage(Path.Combine(Folder, "gone.jpg")))
        Assert.False(IsImage("white"))
        Assert.Equal("Cover", BaseName(New FileInfo(Upper)))
        Assert.Equal("cover.png", SuperStrings.LCase("Cover.PNG"))
    End Sub

End Class
