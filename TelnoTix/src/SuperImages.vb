Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>Reading, sizing and layering images.</summary>
Public Module SuperImages

    ''' <summary>The extensions of the image files read here, lower case.</summary>
    Private ReadOnly ImageExtensions As String() = {".jpg", ".jpeg", ".png", ".bmp", ".gif"}

    ''' <summary>The image in a file, held in memory, so the file stays free to be replaced.</summary>
    Public Function ReadImage(Pathname As String) As Bitmap
        Using Stream As New MemoryStream(File.ReadAllBytes(Pathname)), Loaded As Image = Image.FromStream(Stream)
            Return New Bitmap(Loaded)
        End Using
    End Function

    ''' <summary>A new image of exactly DesiredSize, with anImage laid in by Mode. Whatever the
    ''' image leaves uncovered is transparent.</summary>
    Public Function Rescale(anImage As Image, DesiredSize As Size, Mode As ImageScaleCalculator.Modes) As Bitmap
        Dim Result As New Bitmap(DesiredSize.Width, DesiredSize.Height, PixelFormat.Format32bppArgb)
        Using G As Graphics = Graphics.FromImage(Result)
            DrawLaidOut(G, anImage, DesiredSize, Mode)
        End Using
        Return Result
    End Function

    ''' <summary>A new image of DesiredSize, with anImage stretched over all of it.</summary>
    Public Function Stretch(anImage As Image, DesiredSize As Size) As Bitmap
        Return Rescale(anImage, DesiredSize, ImageScaleCalculator.Modes.Stretch)
    End Function

    ''' <summary>A new image of Bottom's size: Bottom, with Top laid over it by Mode. Bottom shows
    ''' through Top's transparent parts.</summary>
    Public Function Flatten(Top As Image, Bottom As Image, Mode As ImageScaleCalculator.Modes) As Bitmap
        Dim Result As New Bitmap(Bottom)
        Using G As Graphics = Graphics.FromImage(Result)
            DrawLaidOut(G, Top, Bottom.Size, Mode)
        End Using
        Return Result
    End Function

    Private Sub DrawLaidOut(G As Graphics, anImage As Image, Area As Size, Mode As ImageScaleCalculator.Modes)
        G.InterpolationMode = InterpolationMode.HighQualityBicubic
        G.PixelOffsetMode = PixelOffsetMode.HighQuality
        ' Without the flipped tiling, the smoothing would blend the edges with transparency.
        Using Edges As New ImageAttributes
            Edges.SetWrapMode(WrapMode.TileFlipXY)
            G.DrawImage(anImage, ImageScaleCalculator.Placement(anImage.Size, Area, Mode), 0, 0, anImage.Width, anImage.Height, GraphicsUnit.Pixel, Edges)
        End Using
    End Sub

    ''' <summary>Whether this names an existing file with an image extension.</summary>
    Public Function IsImage(Pathname As String) As Boolean
        Return File.Exists(Pathname) AndAlso ImageExtensions.Contains(Path.GetExtension(Pathname).ToLowerInvariant)
    End Function

    Public Function IsImage(File As FileInfo) As Boolean
        Return IsImage(File.FullName)
    End Function

    ''' <summary>Whether any pixel is less than fully opaque.</summary>
    Public Function HasTransparency(anImage As Image) As Boolean
        If Not Image.IsAlphaPixelFormat(anImage.PixelFormat) Then Return False
        Using Copy As New Bitmap(anImage)
            Dim Locked As BitmapData = Copy.LockBits(New Rectangle(Point.Empty, Copy.Size), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
            Dim Pixels(Locked.Stride * Locked.Height - 1) As Byte
            Marshal.Copy(Locked.Scan0, Pixels, 0, Pixels.Length)
            Copy.UnlockBits(Locked)
            ' Each pixel is four bytes, blue, green, red and alpha.
            For Row As Integer = 0 To Copy.Height - 1
                For Alpha As Integer = Row * Locked.Stride + 3 To Row * Locked.Stride + Copy.Width * 4 - 1 Step 4
                    If Pixels(Alpha) < 255 Then Return True
                Next
            Next
        End Using
        Return False
    End Function

    ''' <summary>The file's name without its extension.</summary>
    Public Function BaseName(File As FileInfo) As String
        Return Path.GetFileNameWithoutExtension(File.Name)
    End Function

End Module
