Imports System.Drawing.Imaging

''' <summary>Folders and images made for the tests.</summary>
Public Module TestFiles

    Public Function NewFolder() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "AlbumCoverTests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ''' <summary>A file holding an image of one colour, in the format its extension names.</summary>
    Public Function SolidImage(Pathname As String, Width As Integer, Height As Integer, Shade As Color) As String
        Using Picture As New Bitmap(Width, Height, PixelFormat.Format32bppArgb)
            Using G As Graphics = Graphics.FromImage(Picture)
                G.Clear(Shade)
            End Using
            Dim Format As ImageFormat = If(Pathname.EndsWith(".png", StringComparison.OrdinalIgnoreCase), ImageFormat.Png,
                                           If(Pathname.EndsWith(".bmp"), ImageFormat.Bmp, ImageFormat.Jpeg))
            Picture.Save(Pathname, Format)
        End Using
        Return Pathname
    End Function

    ''' <summary>Whether two colours differ by no more than Tolerance in each channel.</summary>
    Public Function Near(Expected As Color, Actual As Color, Optional Tolerance As Integer = 12) As Boolean
        Return Math.Abs(CInt(Expected.R) - Actual.R) <= Tolerance AndAlso Math.Abs(CInt(Expected.G) - Actual.G) <= Tolerance AndAlso
               Math.Abs(CInt(Expected.B) - Actual.B) <= Tolerance
    End Function

End Module
