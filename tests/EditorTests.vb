Imports Create_Album_Cover

''' <summary>The editor window, as the program opens it.</summary>
Public Class EditorTests

    ''' <summary>
    ''' Searches every descendant by Name; Single throws unless exactly one control has that name.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(Editor As Frame, Name As String) As T
        Return CType(Editor.Controls.Find(Name, True).Single, T)
    End Function

    <Fact>
    Public Sub ComesBackAsItWasClosedUnlessReset()
        Dim Photo As String = SolidImage(Path.Combine(NewFolder(), "photo.png"), 50, 50, Color.Blue)
        ' -Reset starts from the defaults. The switches then set the artist, layout, backdrop and
        ' darkening, and the edits below change the rest through the controls.
        Using Editor As New Frame(New CommandLineArgs({"-Reset", Photo, "-Artist=The Band", "-Layout=tile", "-Backdrop=burlywood", "-Darken=30"}))
            Editor.Show()
            Dim Cover As AlbumCover = Find(Of AlbumCover)(Editor, "Cover")
            Cover.Artist.Font = New Font("DejaVu Serif", 30, FontStyle.Italic)
            Cover.Collection.ForeColor = Color.FromArgb(255, 254, 220)
            Find(Of CheckBox)(Editor, "chk_Album_Shadow").Checked = False
            Find(Of ComboBox)(Editor, "lst_Artist_Alignment").SelectedIndex = 0
            Find(Of TrackBar)(Editor, "AlbumY").Value = 300
            ' Whatever this window holds when it is closed is what the window below, opened with
            ' no arguments, is expected to show.
            Editor.Close()
        End Using
        Using Editor As New Frame
            Editor.Show()
            Dim Cover As AlbumCover = Find(Of AlbumCover)(Editor, "Cover")
            Assert.Equal("The Band", Cover.Artist.Text)
            ' The font is compared as family, size and style text rather than as one object.
            Assert.Equal({"DejaVu Serif", "30", "Italic"}, {Cover.Artist.Font.FontFamily.Name, Cover.Artist.Font.SizeInPoints.ToString, Cover.Artist.Font.Style.ToString})
            ' Compared with ToArgb, since Color equality also weighs whether a colour was made
            ' from a name.
            Assert.Equal(Color.FromArgb(255, 254, 220).ToArgb, Cover.Collection.ForeColor.ToArgb)
            ' Index 0 of the alignment list is expected to mean MiddleLeft, and the unchecked
            ' album shadow an offset of 0.
            Assert.Equal(ContentAlignment.MiddleLeft, Cover.Artist.TextAlign)
            Assert.Equal(0, Cover.Album.ShadowOffset)
            Assert.Equal(300, Cover.Album.Top)
            Assert.Equal(AlbumCover.Layouts.Tile, Cover.PhotoLayout)
            Assert.Equal(Color.BurlyWood, Cover.BackdropColor)
            Assert.Equal(30, Cover.Darken)
            Assert.Equal(Photo, Find(Of Label)(Editor, "lbl_Source").Text)
            Editor.Close()
        End Using
        ' -Reset with no photo must ignore what was saved: an empty artist, no image, the Fill
        ' layout and the default shadow offset of 2.
        Using Editor As New Frame(New CommandLineArgs({"-Reset"}))
            Editor.Show()
            Dim Cover As AlbumCover = Find(Of AlbumCover)(Editor, "Cover")
            Assert.Equal("", Cover.Artist.Text)
            Assert.Null(Cover.SourceImage)
            Assert.Equal(AlbumCover.Layouts.Fill, Cover.PhotoLayout)
            Assert.Equal(2, Cover.Album.ShadowOffset)
            Editor.Close()
        End Using
    End Sub

End Class
