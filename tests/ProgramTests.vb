Imports System.Diagnostics
Imports System.Drawing.Imaging

''' <summary>The program run as its user runs it, from its command line.</summary>
Public Class ProgramTests

    ''' <summary>
    ''' The executable is expected beside the test assembly, in its base directory.
    ''' </summary>
    Private Shared ReadOnly Program As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Create Album Cover.exe")

    ''' <summary>Runs the program to its end, giving its exit code and what it printed.</summary>
    Public Shared Function Run(ParamArray Args() As String) As (Code As Integer, Output As String, Errors As String)
        ' Launches the program under mono. Each argument is wrapped in double quotes so that ones
        ' with spaces, such as folder names, stay whole.
        Return Finish(New ProcessStartInfo("mono", $"""{Program}"" " & String.Join(" ", Args.Select(Function(A) $"""{A}"""))))
    End Function

    Private Shared Function Finish(Start As ProcessStartInfo) As (Code As Integer, Output As String, Errors As String)
        Start.UseShellExecute = False
        Start.RedirectStandardOutput = True
        Start.RedirectStandardError = True
        Using Running As Process = Process.Start(Start)
            ' Standard error is drained in the background while standard output is read here.
            ' Reading the two streams one after the other could stall: once the unread pipe's
            ' buffer fills, the child blocks writing to it.
            Dim Errors As Task(Of String) = Running.StandardError.ReadToEndAsync
            Dim Output As String = Running.StandardOutput.ReadToEnd
            ' Both streams have already ended, so WaitForExit only waits for the process to finish
            ' and makes ExitCode readable.
            Running.WaitForExit()
            Return (Running.ExitCode, Output, Errors.Result)
        End Using
    End Function

    ''' <summary>The share of pixels in a band of rows that are near a colour.</summary>
    Private Shared Function Share(Cover As Bitmap, Shade As Color, FromY As Integer, ToY As Integer) As Double
        Dim Found As Integer = 0
        For Y As Integer = FromY To ToY - 1
            For X As Integer = 0 To Cover.Width - 1
                If Near(Shade, Cover.GetPixel(X, Y), 40) Then Found += 1
            Next
        Next
        ' Divides by the band's pixel count. Rows 30 to 89 on a 500-wide cover are 30000 pixels,
        ' so a share of 0.01 means 300 of them.
        Return Found / ((ToY - FromY) * Cover.Width)
    End Function

    <Fact>
    Public Sub HelpPrintsTheSwitchesInATerminal()
        ' In a terminal neither stream is redirected, so the program attaches to its console.
        Dim Result = Finish(New ProcessStartInfo("script", $"-qec ""mono '{Program}' -Help"" /dev/null"))
        Assert.Equal(0, Result.Code)
        Assert.Contains("-Batch=folder", Result.Output)
        Assert.Contains("HKCU\Software\Namtira\Create Album Cover", Result.Output)
    End Sub

    <Fact>
    Public Sub OutputWritesTheCoverWithItsLines()
        Dim Folder As String = NewFolder()
        Dim Photo As String = SolidImage(Path.Combine(Folder, "photo.png"), 300, 150, Color.Blue)
        Dim Written As String = Path.Combine(Folder, "cover.png")
        ' The layout name is read without regard to case. Fit scales the 300 by 150 photo by the
        ' smaller of 500/300 and 500/150, which is 1.667, giving 500 by 250. That is placed at y
        ' 125 through 374.
        Dim Result = Run("-Reset", Photo, "-Artist=WWWW", "-Layout=FIT", "-Backdrop=#00FF00", "-Darken=50", "-Output=" & Written)
        Assert.Equal(0, Result.Code)
        Assert.Contains("Wrote " & Written, Result.Output)
        Using Cover As New Bitmap(Written)
            Assert.Equal(ImageFormat.Png.Guid, Cover.RawFormat.Guid)
            Assert.Equal(New Size(500, 500), Cover.Size)
            ' Fit leaves the backdrop above and below the photo, darkened at the top.
            Assert.True(Near(Color.FromArgb(0, 128, 0), Cover.GetPixel(250, 2), 20))
            Assert.True(Near(Color.Lime, Cover.GetPixel(250, 497), 20))
            Assert.True(Near(Color.Blue, Cover.GetPixel(250, 250)))
            ' Rows 120 and 380 lie just outside the photo, so blue must be low there.
            Assert.True(Cover.GetPixel(250, 120).B < 40 AndAlso Cover.GetPixel(250, 380).B < 40)
            ' The artist line, white with a black shadow, in its band at the top and nowhere else.
            Assert.True(Share(Cover, Color.White, 30, 90) > 0.01)
            Assert.True(Share(Cover, Color.Black, 30, 90) > 0.005)
            Assert.Equal(0, Share(Cover, Color.White, 100, 500))
            ' Centred, as the line is by default.
            Dim Columns As IEnumerable(Of Integer) = Enumerable.Range(0, 500).Where(Function(X) Enumerable.Range(30, 60).Any(Function(Y) Near(Color.White, Cover.GetPixel(X, Y), 40)))
            ' The first plus the last white column should come to about 500, twice the centre of
            ' 250; the range allows a few pixels either way.
            Assert.InRange(Columns.Min + Columns.Max, 490, 510)
        End Using
    End Sub

    <Fact>
    Public Sub OutputFailsWithoutAPhoto()
        Dim Folder As String = NewFolder()
        ' Each of the three faults must be reported on standard error. The missing photo ends the
        ' run with code 1 before any file is written.
        Dim Result = Run("-Reset", Path.Combine(Folder, "gone.jpg"), "-Backdrop=nocolour", "-Output=" & Path.Combine(Folder, "cover.jpg"))
        Assert.Equal(1, Result.Code)
        Assert.Contains("isn't an image file", Result.Errors)
        Assert.Contains("neither an image file nor a color", Result.Errors)
        Assert.Contains("No photo to work from", Result.Errors)
        Assert.False(File.Exists(Path.Combine(Folder, "cover.jpg")))
    End Sub

    <Fact>
    Public Sub BatchWritesACoverIntoEachAlbum()
        Dim Artist As String = Path.Combine(NewFolder(), "The Band")
        Dim Named As String = Path.Combine(Artist, "1973 - First")
        Dim Largest As String = Path.Combine(Artist, "Second")
        Dim Empty As String = Path.Combine(Artist, "Empty")
        ' In the first album the small file named Cover is used rather than the larger blue photo,
        ' whatever the case of its name. In the second album, which has no such file, the larger
        ' of the two photos is used. The third album has no photo and is skipped.
        Array.ForEach({Named, Largest, Empty}, Sub(Folder) Directory.CreateDirectory(Folder))
        SolidImage(Path.Combine(Named, "big.bmp"), 400, 400, Color.Blue)
        SolidImage(Path.Combine(Named, "Cover.PNG"), 40, 40, Color.Red)
        SolidImage(Path.Combine(Largest, "small.bmp"), 40, 40, Color.Blue)
        SolidImage(Path.Combine(Largest, "large.bmp"), 80, 80, Color.Red)
        File.WriteAllText(Path.Combine(Empty, "notes.txt"), "no photo")

        Dim Result = Run("-Reset", "-Batch=" & Artist)
        Assert.Equal(0, Result.Code)
        Assert.Contains("2 written, 1 skipped.", Result.Output)
        Assert.Contains("Skipped Empty", Result.Errors)
        For Each Album As String In {Named, Largest}
            Using Cover As New Bitmap(Path.Combine(Album, "Cover.jpg"))
                Assert.True(Near(Color.Red, Cover.GetPixel(250, 250), 20))
            End Using
        Next

        ' Run again: the new photo is used, not the cover written before, and a cover that can't
        ' be saved is skipped without ending the run.
        SolidImage(Path.Combine(Largest, "large.bmp"), 80, 80, Color.Lime)
        Dim Unsaved As String = Path.Combine(Artist, "Unsaved")
        ' A folder named Cover.jpg stands where the cover would be saved, so saving fails for this
        ' album.
        Directory.CreateDirectory(Path.Combine(Unsaved, "Cover.jpg"))
        SolidImage(Path.Combine(Unsaved, "photo.bmp"), 40, 40, Color.Blue)
        Result = Run("-Reset", "-Batch=" & Artist)
        ' Empty and Unsaved are the two skipped. The earlier Cover.jpg in Second must not be taken
        ' as its photo, or its centre would stay red.
        Assert.Contains("2 written, 2 skipped.", Result.Output)
        Assert.Contains("Couldn't save the cover in Unsaved", Result.Errors)
        Using Cover As New Bitmap(Path.Combine(Largest, "Cover.jpg"))
            Assert.True(Near(Color.Lime, Cover.GetPixel(250, 250), 20))
        End Using
        Dim Unusable As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(Unusable, "No Photo"))
        ' A batch in which no album has a photo ends with code 1.
        Assert.Equal(1, Run("-Reset", "-Batch=" & Unusable).Code)
    End Sub

    <Fact>
    Public Sub HeadlessRunsFollowSavedSettingsUnlessReset()
        Dim Folder As String = NewFolder()
        Dim Photo As String = SolidImage(Path.Combine(Folder, "photo.jpg"), 100, 100, Color.Blue)
        ' All the tests share this registry key, which is why test parallelization is disabled for
        ' the assembly. DeleteApp disposes the key first, so the second Dispose from Using finds
        ' it already Nothing.
        Using Store As New SystemRegistry("Create Album Cover", "Namtira")
            Store.DeleteApp()
        End Using
        Using Store As New SystemRegistry("Create Album Cover", "Namtira")
            Store.Value("Photo") = Photo
            Store.Value("Album.Text") = "WWWW"
            Store.SetValue("Album.Color", Color.Red)
        End Using
        ' Without -Reset, the run is expected to take the photo, album text and red colour from
        ' the store; the red is looked for in rows 400 to 459.
        Assert.Equal(0, Run("-Output=" & Path.Combine(Folder, "saved.png")).Code)
        Assert.Equal(0, Run("-Reset", Photo, "-Output=" & Path.Combine(Folder, "reset.png")).Code)
        Using Saved As New Bitmap(Path.Combine(Folder, "saved.png")), Reset As New Bitmap(Path.Combine(Folder, "reset.png"))
            Assert.True(Share(Saved, Color.Red, 400, 460) > 0.01)
            Assert.Equal(0, Share(Reset, Color.Red, 400, 460))
        End Using
        Using Store As New SystemRegistry("Create Album Cover", "Namtira")
            ' Value gives String.Empty for a missing entry, so this expects no Photo to remain
            ' stored after the runs.
            Assert.Equal("", Store.Value("Photo"))
        End Using
    End Sub

End Class
