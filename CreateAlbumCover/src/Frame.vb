Imports TelnoTix

Public Class Frame

    Private Const DefaultShadowOffset As Integer = 2       ' Default shadow offset in pixels

    ''' <summary>
    ''' Every batch cover gets this name, replacing any file already there.
    ''' </summary>
    Private Const CoverFileName As String = "Cover.jpg"    ' Name given to a saved batch cover

    ''' <summary>
    ''' The Save dialog's FilterIndex is 1-based: 1 is JPG and 2 is PNG, in the order of the filter
    ''' string in cmd_Save_Click.
    ''' </summary>
    Private SaveFilterIndex As Integer = 1

    Private SourceFolder As String = String.Empty          ' Last folder used for opening a photo or a backdrop image
    Private PhotoPath As String = String.Empty             ' Path to the current source photo
    Private SaveFolder As String = String.Empty            ' Last folder used for saving a single cover
    Private BackdropPath As String = String.Empty          ' Path to the current backdrop image, if there is one

    Private ReadOnly Startup As CommandLineArgs            ' Options passed on the command line

    Public Sub New()
        ' A parameterless start gets an empty command line and behaves as a plain window.
        Me.New(New CommandLineArgs(Array.Empty(Of String)()))
    End Sub

    Public Sub New(Args As CommandLineArgs)
        InitializeComponent
        ' A font with other metrics than the designer's scales the form unevenly, as under Mono;
        ' the cover is kept square at its own size.
        Cover.Size = New Size(AlbumCover.CoverSize, AlbumCover.CoverSize)
        Startup = Args
        Icon = AppIcon
    End Sub

    Private Shared Function AppIcon() As Icon
        Using Stream As IO.Stream = GetType(Frame).Assembly.GetManifestResourceStream("Icon.ico")
            ' A missing resource gives Nothing rather than an exception.
            If Stream Is Nothing Then Return Nothing
            Return New Icon(Stream)
        End Using
    End Function

    ''' <summary>
    ''' Names the store for saved settings and titles the About box.
    ''' </summary>
    Private Const RegistryApp As String = "Create Album Cover"


    Private Sub Frame_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Defaults come first so that the stored values read by LoadSettings have something to
        ' fall back on.
        ApplyDefaults
        ' With -Reset the stored settings are deleted and not read, so the window starts from the
        ' defaults.
        If Startup.Has("Reset") Then
            ForgetSettings
        Else
            LoadSettings
        End If
        ' Command-line options are applied after the saved settings, so they override them.
        ApplyStartup
        lbl_Transparency.ForeColor = SystemColors.GrayText
        ' Drag events go to the control under the cursor, so the cover needs its own handlers to
        ' accept drops.
        Cover.AllowDrop = True
        AddHandler Cover.DragEnter, AddressOf AnyControl_DragEnter
        AddHandler Cover.DragDrop, AddressOf AnyControl_DragDrop
    End Sub

    Private Sub Frame_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' A command-line run leaves the user's saved choices as they were.
        If Not Quiet Then SaveSettings
    End Sub

    ''' <summary>True when running from the command line: Complain writes to Console.Error and settings aren't saved on closing.</summary>
    <ComponentModel.Browsable(False)>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Property Quiet As Boolean = False

    Private Sub ApplyDefaults()
        ' Setting SelectedIndex raises SelectedIndexChanged, which applies the alignment to the
        ' line.
        lst_Artist_Alignment.SelectedIndex = Alignments.Center   ' Set the default alignment
        lst_Collection_Alignment.SelectedIndex = Alignments.Center
        lst_Album_Alignment.SelectedIndex = Alignments.Center
        Cover.Artist.Font = SafeFont("Times New Roman", 24, FontStyle.Bold Or FontStyle.Italic)
        Cover.Collection.Font = SafeFont("Arial", 18)
        Cover.Album.Font = SafeFont("Arial", 24, FontStyle.Bold)
        ' Moves the labels to the trackbars' starting values, such as the artist line to Y 30.
        PlaceLines
        ShowBackdrop
    End Sub

    Private Sub PlaceLines()   ' Put the lines where the Y trackbars say
        Cover.Artist.Location = New Point(Cover.Artist.Location.X, ArtistY.Value)
        Cover.Collection.Location = New Point(Cover.Collection.Location.X, CollectionY.Value)
        Cover.Album.Location = New Point(Cover.Album.Location.X, AlbumY.Value)
    End Sub

    ''' <summary>Returns a font of the requested family. If this machine doesn't have that family,
    ''' this fails over to a sans serif default.</summary>
    Private Shared Function SafeFont(Family As String, Size As Single, Optional Style As FontStyle = FontStyle.Regular) As Font
        Try
            Dim MakeFont As New Font(Family, Size, Style)
            ' If the family isn't installed, the constructor can hand back a substitute instead of
            ' failing. Comparing names without regard to case catches that.
            If LCase(MakeFont.FontFamily.Name) = LCase(Family) Then Return MakeFont
            ' The substitute isn't returned, so it is disposed here.
            MakeFont.Dispose
        Catch Found As ArgumentException
        End Try
        Return New Font(FontFamily.GenericSansSerif, Size, Style)
    End Function

    ''' <summary>Show the user a message, in a form that suits the running circumstances.</summary>
    ''' <remarks>When running from a command line, we write to Console.Error instead of displaying a MessageBox that would wait for a response.</remarks>
    Private Sub Complain(Message As String, Severity As MessageBoxIcon)
        If Quiet Then
            Console.Error.WriteLine(Message)
        Else
            MessageBox.Show(Message, Text, MessageBoxButtons.OK, Severity)
        End If
    End Sub

#Region "Saving and loading settings"

    ' Everything the user can choose is saved to the registry and restored the next time the program runs.

    Private Sub LoadSettings()
        Try
            Using Store As New SystemRegistry(RegistryApp, "Namtira")
                LoadLine(Store, "Artist", Cover.Artist, chk_Artist_Shadow, lst_Artist_Alignment, ArtistY)
                LoadLine(Store, "Collection", Cover.Collection, chk_Collection_Shadow, lst_Collection_Alignment, CollectionY)
                LoadLine(Store, "Album", Cover.Album, chk_Album_Shadow, lst_Album_Alignment, AlbumY)
                SelectLayout(ParsedLayout(Store.Value("Layout"), AlbumCover.Layouts.Fill))
                Dim BackdropFile As String = Store.Value("Backdrop.Image")
                ' A saved backdrop image wins over the saved color. If that file is gone, the
                ' color is used and the image path is forgotten.
                If BackdropFile > "" AndAlso IsImage(BackdropFile) Then
                    UseBackdropImage(BackdropFile)
                Else
                    Cover.BackdropColor = Store.ColorValue("Backdrop.Color", Color.White)
                    BackdropPath = String.Empty
                End If
                ' Clamped like the line positions; a stored 150 becomes 100.
                trk_Darken.Value = Math.Max(trk_Darken.Minimum, Math.Min(trk_Darken.Maximum, Store.IntValue("Backdrop.Darken", trk_Darken.Value)))
                txt_Artist.Text = Store.Value("Artist.Text")
                txt_Collection.Text = Store.Value("Collection.Text")
                txt_Album.Text = Store.Value("Album.Text")
                SourceFolder = Store.Value("LastFolder")
                SaveFolder = Store.Value("SaveFolder")
                ' A save folder that no longer exists is dropped, so the Save dialog falls back to
                ' the photo's folder.
                If SaveFolder > "" AndAlso Not IO.Directory.Exists(SaveFolder) Then SaveFolder = String.Empty
                ' Anything but "png" means JPG, filter index 1.
                SaveFilterIndex = If(LCase(Store.Value("SaveFormat")) = "png", 2, 1)
                ShowBackdrop
                Dim LastPhoto As String = Store.Value("Photo")
                ' The photo is opened last, and a successful open replaces the SourceFolder read
                ' from LastFolder with the photo's own folder.
                If LastPhoto > "" AndAlso IsImage(LastPhoto) Then OpenPhoto(LastPhoto)
            End Using
        Catch Found As Exception
            ' A failure part way through keeps whatever settings were already applied.
            Complain($"Couldn't read saved settings: {Found.Message}", MessageBoxIcon.Error)
        End Try
    End Sub

    Private Shared Sub LoadLine(Store As SystemRegistry, Name As String, Line As ShadowLabel,
                                Shadow As CheckBox, Align As ComboBox, Position As TrackBar)
        Line.Font = Store.FontValue($"{Name}.Font", Line.Font)
        Line.ForeColor = Store.ColorValue($"{Name}.Color", Line.ForeColor)
        Shadow.Checked = Store.BoolValue($"{Name}.Shadow", Shadow.Checked)
        ' SelectedIndex outside -1 to Items.Count - 1 throws, so a stored index is clamped first;
        ' a stored -1 or 7 becomes 0 (Left) or 2 (Right).
        Align.SelectedIndex = Math.Max(0, Math.Min(Align.Items.Count - 1, Store.IntValue($"{Name}.Align", Align.SelectedIndex)))
        ' Setting a TrackBar's Value outside Minimum..Maximum throws, so a stored Y is clamped to
        ' 0..460 before it is applied.
        Position.Value = Math.Max(Position.Minimum, Math.Min(Position.Maximum, Store.IntValue($"{Name}.Y", Position.Value)))
    End Sub

    Private Sub SaveSettings()
        Try
            Using Store As New SystemRegistry(RegistryApp, "Namtira")
                SaveLine(Store, "Artist", Cover.Artist, chk_Artist_Shadow, lst_Artist_Alignment, ArtistY)
                SaveLine(Store, "Collection", Cover.Collection, chk_Collection_Shadow, lst_Collection_Alignment, CollectionY)
                SaveLine(Store, "Album", Cover.Album, chk_Album_Shadow, lst_Album_Alignment, AlbumY)
                Store.Value("Layout") = Cover.PhotoLayout.ToString
                Store.SetValue("Backdrop.Color", Cover.BackdropColor)
                Store.Value("Backdrop.Image") = BackdropPath
                Store.SetValue("Backdrop.Darken", trk_Darken.Value)
                Store.Value("Artist.Text") = txt_Artist.Text
                Store.Value("Collection.Text") = txt_Collection.Text
                Store.Value("Album.Text") = txt_Album.Text
                Store.Value("Photo") = PhotoPath
                Store.Value("LastFolder") = SourceFolder
                Store.Value("SaveFolder") = SaveFolder
                Store.Value("SaveFormat") = SaveExtension
            End Using
        Catch Found As Exception
            Complain($"Couldn't save settings: {Found.Message}", MessageBoxIcon.Error)
        End Try
    End Sub

    Private Shared Sub SaveLine(Store As SystemRegistry, Name As String, Line As ShadowLabel,
                                Shadow As CheckBox, Align As ComboBox, Position As TrackBar)
        Store.SetValue($"{Name}.Font", Line.Font)
        Store.SetValue($"{Name}.Color", Line.ForeColor)
        Store.SetValue($"{Name}.Shadow", Shadow.Checked)
        Store.SetValue($"{Name}.Align", Align.SelectedIndex)
        Store.SetValue($"{Name}.Y", Position.Value)
    End Sub

    Private Sub ForgetSettings()
        Try
            Using Store As New SystemRegistry(RegistryApp, "Namtira")
                Store.DeleteApp
            End Using
        Catch Found As Exception
            Complain($"Couldn't clear settings: {Found.Message}", MessageBoxIcon.Warning)
        End Try
    End Sub

#End Region   ' Saving and loading settings

#Region "Command line"

    ''' <summary>Set the form's controls to match anything from the command line.</summary>
    Private Sub ApplyStartup()
        If Startup.InputFile > "" Then OpenPhoto(Startup.InputFile)
        If Startup.Has("Artist") Then txt_Artist.Text = Startup("Artist")
        If Startup.Has("Collection") Then txt_Collection.Text = Startup("Collection")
        If Startup.Has("Album") Then txt_Album.Text = Startup("Album")
        If Startup.Has("Layout") Then SelectLayout(ParsedLayout(Startup("Layout"), Cover.PhotoLayout))
        If Startup.Has("Backdrop") Then ApplyBackdrop(Startup("Backdrop"))
        If Startup.Has("Darken") Then trk_Darken.Value = Math.Max(trk_Darken.Minimum, Math.Min(trk_Darken.Maximum, Startup.IntValue("Darken", trk_Darken.Value)))
    End Sub

    ''' <summary>Does a job from the command line, instead of the window.</summary>
    ''' <remarks>Returns the exit status to hand back to the shell: nonzero whenever something went wrong.</remarks>
    Public Function RunCommandLine() As Integer
        ' -Batch takes precedence over a named photo and output file.
        If Startup.Has("Batch") Then Return RunBatch(Startup("Batch"))
        ' No source image means no photo was named or it failed to open.
        If Cover.SourceImage Is Nothing Then
            Complain("No photo to work from. Name an image file, or use -Batch.", MessageBoxIcon.Error)
            Return 1
        End If
        Try
            Cover.SaveTo(Startup.OutputFile)
        Catch Found As Exception
            Complain($"Couldn't save {Startup.OutputFile}: {Found.Message}", MessageBoxIcon.Error)
            Return 1
        End Try
        Console.WriteLine($"Wrote {Startup.OutputFile}")
        Return 0
    End Function

    ''' <summary>Designs a Cover for each album spread across the subfolders of a folder.</summary>
    Private Function RunBatch(FolderPath As String) As Integer
        If Not IO.Directory.Exists(FolderPath) Then
            Complain($"No such folder: {FolderPath}", MessageBoxIcon.Error)
            Return 1
        End If
        Dim Written As Integer = 0
        Dim Skipped As Integer = 0
        ' Only the immediate subfolders are albums; deeper folders aren't searched.
        For Each Album As IO.DirectoryInfo In New IO.DirectoryInfo(FolderPath).EnumerateDirectories
            ' A save that fails inside DesignCover has already complained, and counts as skipped.
            If DesignCover(Album) Then
                Written += 1
                Console.WriteLine($"Wrote {IO.Path.Combine(Album.FullName, CoverFileName)}")
            Else
                Skipped += 1
                Console.Error.WriteLine($"Skipped {Album.Name}: no usable photo")
            End If
        Next
        Console.WriteLine($"{Written} written, {Skipped} skipped.")
        ' Exit status 0 when any cover was written or nothing was skipped: 1 written and 5 skipped
        ' gives 0, 0 written and 3 skipped gives 1, and no subfolders at all gives 0.
        Return If(Written > 0 OrElse Skipped = 0, 0, 1)
    End Function

#End Region   ' Command line

#Region "Controls' values, named in text"

    ''' <summary>Reads a layout name into the enumeration no matter what combination of upper and lower case the user typed or the Registry holds.</summary>
    Private Shared Function ParsedLayout(Spec As String, Fallback As AlbumCover.Layouts) As AlbumCover.Layouts
        Dim Choice As AlbumCover.Layouts
        ' TryParse also accepts numbers, so "7" parses to an undefined layout; IsDefined turns
        ' that down and the fallback is used instead.
        If [Enum].TryParse(Spec, True, Choice) AndAlso [Enum].IsDefined(GetType(AlbumCover.Layouts), Choice) Then Return Choice
        Return Fallback
    End Function

    ''' <summary>Tick the option button naming this layout.</summary>
    Private Sub SelectLayout(Choice As AlbumCover.Layouts)
        Select Case Choice
            Case AlbumCover.Layouts.Fit : opt_Fit.Checked = True
            Case AlbumCover.Layouts.Stretch : opt_Stretch.Checked = True
            Case AlbumCover.Layouts.Tile : opt_Tile.Checked = True
            Case Else : opt_Fill.Checked = True
        End Select
    End Sub

    ''' <summary>Sets the backdrop from something in a form you'd type on the command line: photoshop.png, white, #FFFEDC, burlywood.</summary>
    Private Sub ApplyBackdrop(Spec As String)
        ' An existing image file is tried before a color, so a spec is read as a color only when
        ' it isn't an image.
        If IsImage(Spec) Then
            UseBackdropImage(Spec)
            ShowBackdrop
            Return
        End If
        Try
            ' An unrecognized name throws. The warning then leaves the previous backdrop in place.
            Cover.BackdropColor = ColorTranslator.FromHtml(Spec)   ' Parses both color names and hex numbers
            BackdropPath = String.Empty
        Catch Found As Exception
            Complain($"'{Spec}' is neither an image file nor a color I recognize.", MessageBoxIcon.Warning)
        End Try
        ' Runs even after a failure, so the preview matches whatever backdrop remains.
        ShowBackdrop
    End Sub

#End Region   ' Controls' values, named in text

#Region "Photo"

    ''' <summary>Reads in the picture the cover will be built from.</summary>
    ''' <returns>True if it loaded.</returns>
    Private Function OpenPhoto(Pathname As String) As Boolean
        If Not IsImage(Pathname) Then
            Complain($"{Pathname} isn't an image file I can read.", MessageBoxIcon.Warning)
            Return False
        End If
        Try
            Cover.LoadImage(Pathname)
        Catch Found As Exception
            Complain($"Couldn't open that photo:{vbCrLf}{vbCrLf}{Found.Message}", MessageBoxIcon.Error)
            Return False
        End Try
        ' Paths are recorded only after the load succeeds, so a failed open leaves the previous
        ' photo and its path in place.
        SourceFolder = IO.Path.GetDirectoryName(Pathname)
        PhotoPath = Pathname
        lbl_Source.Text = Pathname
        ShowTransparency
        Return True
    End Function

    Private Sub ShowTransparency()
        lbl_Transparency.Text = If(HasTransparency(Cover.SourceImage),
            "This photo has see-through areas - the backdrop shows behind them.",
            "This photo is fully opaque - the backdrop shows only as Fit margins.")
        lbl_Transparency.Visible = True
    End Sub

    Private Sub cmd_Open_Click(sender As Object, e As EventArgs) Handles cmd_Open.Click
        Using Picker As New OpenFileDialog With {
            .Title = "Choose A Photo For The Cover",
            .Filter = "Images|*.jpg;*.jpeg;*.png;*.bmp;*.gif|All Files|*.*"
        }
            If SourceFolder > "" Then Picker.InitialDirectory = SourceFolder
            If Picker.ShowDialog(Me) = DialogResult.OK Then OpenPhoto(Picker.FileName)
        End Using
    End Sub

    Private Sub Frame_DragEnter(sender As Object, e As DragEventArgs) Handles MyBase.DragEnter
        AnyControl_DragEnter(sender, e)
    End Sub

    Private Sub Frame_DragDrop(sender As Object, e As DragEventArgs) Handles MyBase.DragDrop
        AnyControl_DragDrop(sender, e)
    End Sub

    ' A drop on the form or on the cover opens the first image among the dropped files.

    Private Sub AnyControl_DragEnter(sender As Object, e As DragEventArgs)
        ' Offering no effect when there's no image shows the no-drop cursor. The drop handler
        ' checks again anyway.
        e.Effect = If(DroppedImage(e) > "", DragDropEffects.Copy, DragDropEffects.None)
    End Sub

    Private Sub AnyControl_DragDrop(sender As Object, e As DragEventArgs)
        Dim Dropped As String = DroppedImage(e)
        If Dropped > "" Then OpenPhoto(Dropped)
    End Sub

    ''' <summary>Picks the first image among the files dragged onto the form, or String.Empty.</summary>
    Private Shared Function DroppedImage(e As DragEventArgs) As String
        If Not e.Data.GetDataPresent(DataFormats.FileDrop) Then Return String.Empty
        ' Only the first image counts; non-image files before it are passed over.
        For Each File As String In CType(e.Data.GetData(DataFormats.FileDrop), String())
            If IsImage(File) Then Return File
        Next
        Return String.Empty
    End Function

#End Region   ' Photo

#Region "Lines of text"

    ' Text changes as you type
    Private Sub txt_Artist_TextChanged(sender As Object, e As EventArgs) Handles txt_Artist.TextChanged
        Cover.Artist.Text = txt_Artist.Text
    End Sub

    Private Sub txt_Collection_TextChanged(sender As Object, e As EventArgs) Handles txt_Collection.TextChanged
        Cover.Collection.Text = txt_Collection.Text
    End Sub

    Private Sub txt_Album_TextChanged(sender As Object, e As EventArgs) Handles txt_Album.TextChanged
        Cover.Album.Text = txt_Album.Text
    End Sub

    ' Y coordinate from trackbar
    Private Sub ArtistY_ValueChanged(sender As Object, e As EventArgs) Handles ArtistY.ValueChanged
        Cover.Artist.Location = New Point(Cover.Artist.Location.X, ArtistY.Value)
    End Sub

    Private Sub CollectionY_ValueChanged(sender As Object, e As EventArgs) Handles CollectionY.ValueChanged
        Cover.Collection.Location = New Point(Cover.Collection.Location.X, CollectionY.Value)
    End Sub

    Private Sub AlbumY_ValueChanged(sender As Object, e As EventArgs) Handles AlbumY.ValueChanged
        Cover.Album.Location = New Point(Cover.Album.Location.X, AlbumY.Value)
    End Sub

    ' Positions of the choices in the alignment combo boxes.
    Private Enum Alignments
        Left
        Center
        Right
    End Enum

    ''' <summary>Translate a user interface alignment choice to a ContentAlignment</summary>
    Private Shared Function AlignmentOf(Choice As Integer) As ContentAlignment
        Select Case Choice
            Case Alignments.Left : Return ContentAlignment.MiddleLeft
            Case Alignments.Right : Return ContentAlignment.MiddleRight
            ' Anything not Left or Right, including -1 for no selection, centers the line.
            Case Else : Return ContentAlignment.MiddleCenter
        End Select
    End Function

    Private Sub lst_Artist_Alignment_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lst_Artist_Alignment.SelectedIndexChanged
        Cover.Artist.TextAlign = AlignmentOf(lst_Artist_Alignment.SelectedIndex)
    End Sub

    Private Sub lst_Collection_Alignment_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lst_Collection_Alignment.SelectedIndexChanged
        Cover.Collection.TextAlign = AlignmentOf(lst_Collection_Alignment.SelectedIndex)
    End Sub

    Private Sub lst_Album_Alignment_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lst_Album_Alignment.SelectedIndexChanged
        Cover.Album.TextAlign = AlignmentOf(lst_Album_Alignment.SelectedIndex)
    End Sub

#Region "Lines' font, color, shadow"

    Private Sub ChooseFont(Line As ShadowLabel)
        Using Picker As New FontDialog With {
            .Font = Line.Font
        }
            If Picker.ShowDialog(Me) = DialogResult.OK Then Line.Font = Picker.Font
        End Using
    End Sub

    Private Sub ChooseColor(Line As ShadowLabel)
        Using Picker As New ColorDialog With {
            .Color = Line.ForeColor,
            .FullOpen = True
        }    ' FullOpen brings along the custom color builder
            If Picker.ShowDialog(Me) = DialogResult.OK Then Line.ForeColor = Picker.Color
        End Using
    End Sub

    Private Sub cmd_Artist_Font_Click(sender As Object, e As EventArgs) Handles cmd_Artist_Font.Click
        ChooseFont(Cover.Artist)
    End Sub

    Private Sub cmd_Collection_Font_Click(sender As Object, e As EventArgs) Handles cmd_Collection_Font.Click
        ChooseFont(Cover.Collection)
    End Sub

    Private Sub cmd_Album_Font_Click(sender As Object, e As EventArgs) Handles cmd_Album_Font.Click
        ChooseFont(Cover.Album)
    End Sub

    Private Sub cmd_Artist_Color_Click(sender As Object, e As EventArgs) Handles cmd_Artist_Color.Click
        ChooseColor(Cover.Artist)
    End Sub

    Private Sub cmd_Collection_Color_Click(sender As Object, e As EventArgs) Handles cmd_Collection_Color.Click
        ChooseColor(Cover.Collection)
    End Sub

    Private Sub cmd_Album_Color_Click(sender As Object, e As EventArgs) Handles cmd_Album_Color.Click
        ChooseColor(Cover.Album)
    End Sub

    Private Sub chk_Artist_Shadow_CheckedChanged(sender As Object, e As EventArgs) Handles chk_Artist_Shadow.CheckedChanged
        ' An offset of 0 draws no shadow.
        Cover.Artist.ShadowOffset = If(chk_Artist_Shadow.Checked, DefaultShadowOffset, 0)
    End Sub

    Private Sub chk_Collection_Shadow_CheckedChanged(sender As Object, e As EventArgs) Handles chk_Collection_Shadow.CheckedChanged
        Cover.Collection.ShadowOffset = If(chk_Collection_Shadow.Checked, DefaultShadowOffset, 0)
    End Sub

    Private Sub chk_Album_Shadow_CheckedChanged(sender As Object, e As EventArgs) Handles chk_Album_Shadow.CheckedChanged
        Cover.Album.ShadowOffset = If(chk_Album_Shadow.Checked, DefaultShadowOffset, 0)
    End Sub

#End Region   ' Lines' font, color, shadow

#End Region   ' Lines of text

#Region "Photo and backdrop layout"

    Private Sub Layout_CheckedChanged(sender As Object, e As EventArgs) Handles opt_Fill.CheckedChanged, opt_Fit.CheckedChanged, opt_Stretch.CheckedChanged, opt_Tile.CheckedChanged
        ' CheckedChanged fires both for the button turning off and for the one turning on. Acting
        ' only on the checked one sets the layout once.
        If Not CType(sender, RadioButton).Checked Then Return
        If opt_Fit.Checked Then
            Cover.PhotoLayout = AlbumCover.Layouts.Fit
        ElseIf opt_Stretch.Checked Then
            Cover.PhotoLayout = AlbumCover.Layouts.Stretch
        ElseIf opt_Tile.Checked Then
            Cover.PhotoLayout = AlbumCover.Layouts.Tile
        Else
            Cover.PhotoLayout = AlbumCover.Layouts.Fill
        End If
    End Sub

    Private Sub cmd_Backdrop_Color_Click(sender As Object, e As EventArgs) Handles cmd_Backdrop_Color.Click
        Using Picker As New ColorDialog With {
            .Color = Cover.BackdropColor,
            .FullOpen = True
        }    ' FullOpen brings along the custom color builder
            If Picker.ShowDialog(Me) = DialogResult.OK Then
                Cover.BackdropColor = Picker.Color
                ' Clearing the path makes the saved settings restore this color rather than an
                ' earlier image.
                BackdropPath = String.Empty
                ShowBackdrop
            End If
        End Using
    End Sub

    Private Sub cmd_Backdrop_Image_Click(sender As Object, e As EventArgs) Handles cmd_Backdrop_Image.Click
        Using Picker As New OpenFileDialog With {
            .Title = "Choose An Image To Show Behind The Photo",
            .Filter = "Images|*.jpg;*.jpeg;*.png;*.bmp;*.gif|All Files|*.*"
        }
            ' The backdrop picker starts in the photo's folder too.
            If SourceFolder > "" Then Picker.InitialDirectory = SourceFolder
            If Picker.ShowDialog(Me) = DialogResult.OK Then ApplyBackdrop(Picker.FileName)
        End Using
    End Sub

    Private Sub trk_Darken_ValueChanged(sender As Object, e As EventArgs) Handles trk_Darken.ValueChanged
        ' The trackbar runs 0 to 100, shown as a percentage.
        Cover.Darken = trk_Darken.Value
        lbl_DarkenValue.Text = $"{trk_Darken.Value}%"
    End Sub

    ''' <summary>Reads in an image to serve as the backdrop.</summary>
    Private Sub UseBackdropImage(Pathname As String)
        Try
            Cover.LoadBackdrop(Pathname)
            ' Only set after the image loads, so a failed load keeps the previous path.
            BackdropPath = Pathname
        Catch Found As Exception
            Complain($"Couldn't open that image:{vbCrLf}{vbCrLf}{Found.Message}", MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>Shows the current backdrop beside the picker buttons: an image or the solid color.</summary>
    Private Sub ShowBackdrop()
        pnl_Backdrop.BackgroundImage = Cover.BackdropImage
        pnl_Backdrop.BackColor = Cover.BackdropColor
        If Cover.BackdropImage IsNot Nothing Then
            lbl_Backdrop.Text = IO.Path.GetFileName(BackdropPath)
        ElseIf Cover.BackdropColor.ToArgb = Color.White.ToArgb Then
            lbl_Backdrop.Text = "Solid white"
        Else
            lbl_Backdrop.Text = $"Solid {NameOfColor(Cover.BackdropColor)}"
        End If
    End Sub

    ' A color uses its name in plain lower case, or "#" plus the RGB value in upper case hex if it's a custom color.
    Private Shared Function NameOfColor(Shade As Color) As String
        ' A named color such as BurlyWood shows as "burlywood".
        If Shade.IsNamedColor Then Return LCase(Shade.Name)
        ' A custom color with R 255, G 254, B 220 shows as "#FFFEDC". Alpha is left out.
        Return $"#{Shade.R:X2}{Shade.G:X2}{Shade.B:X2}"
    End Function

#End Region   ' Photo and backdrop layout

#Region "Save"

    Private ReadOnly Property SaveExtension As String
        Get
            ' Must agree with the filter order in cmd_Save_Click and with the "png" test in
            ' LoadSettings.
            Return If(SaveFilterIndex = 2, "png", "jpg")
        End Get
    End Property

    Private Sub cmd_About_Click(sender As Object, e As EventArgs) Handles cmd_About.Click
        SuperMessages.AboutBox(Me, RegistryApp, AppVersionText,
            "by Dana R Holloway", $"Powered by TelnoTix {GetLibraryVersion()}",
            IO.Path.Combine(Application.StartupPath, "Icon.png"), Color.Lavender)
    End Sub

    ''' <summary>The program file's modification date, for the About box.</summary>
    Private Shared Function AppVersionText() As String
        Try
            ' The program file's modification time stands in for a version; if it can't be read,
            ' "unknown" is shown.
            Return New IO.FileInfo(Application.ExecutablePath).LastWriteTime.ToString("yyyy.MM.dd")
        Catch Found As Exception
            Return "unknown"
        End Try
    End Function

    Private Sub cmd_Save_Click(sender As Object, e As EventArgs) Handles cmd_Save.Click
        If Cover.SourceImage Is Nothing Then
            MessageBox.Show("Open a photo first.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Using Saver As New SaveFileDialog With {
            .Title = "Save Your Cover To A File",
            .Filter = "JPG Image|*.jpg|PNG Image|*.png",
            .FilterIndex = SaveFilterIndex,
            .DefaultExt = SaveExtension,
            .FileName = $"Cover.{SaveExtension}"
        }
            ' The last save folder is preferred, else the photo's folder. Either may have been
            ' removed since, so it is checked.
            Dim Folder As String = If(SaveFolder > "", SaveFolder, SourceFolder)
            If Folder > "" AndAlso IO.Directory.Exists(Folder) Then Saver.InitialDirectory = Folder
            If Saver.ShowDialog(Me) = DialogResult.OK Then
                Try
                    Cover.SaveTo(Saver.FileName)
                    ' The folder and format are remembered only after a successful save.
                    SaveFolder = IO.Path.GetDirectoryName(Saver.FileName)
                    SaveFilterIndex = Saver.FilterIndex
                Catch Found As Exception
                    Complain($"Couldn't save the cover:{vbCrLf}{vbCrLf}{Found.Message}", MessageBoxIcon.Error)
                End Try
            End If
        End Using
    End Sub

    Private Sub cmd_Folder_Click(sender As Object, e As EventArgs) Handles cmd_Folder.Click
        Using Picker As New FolderBrowserDialog With {
            .Description = "Choose a folder whose subfolders are albums."
        }
            If Picker.ShowDialog(Me) <> DialogResult.OK Then Return
            Dim Collection As New IO.DirectoryInfo(Picker.SelectedPath)
            ' The list is made once, so the count in the prompt matches the folders processed.
            Dim Albums As List(Of IO.DirectoryInfo) = Collection.EnumerateDirectories.ToList
            Dim Proceed As DialogResult =
                MessageBox.Show($"Write {CoverFileName} into {Albums.Count} album folder(s) under {Collection.Name}?" &
                                $"{vbCrLf}{vbCrLf}Each folder needs a photo of its own; existing covers will be replaced.",
                                Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
            If Proceed <> DialogResult.OK Then Return
            Dim Written As Integer = 0
            Dim Skipped As New List(Of String)
            Cursor = Cursors.WaitCursor
            ' Finally restores the cursor even if something throws part way through.
            Try
                For Each Album As IO.DirectoryInfo In Albums
                    If DesignCover(Album) Then
                        Written += 1
                    Else
                        Skipped.Add(Album.Name)
                    End If
                Next
            Finally
                Cursor = Cursors.Default
            End Try
            Dim Report As String = $"Wrote {Written} cover(s)."
            If Skipped.Count > 0 Then
                ' At most 15 folder names are listed. With 20 skipped, 15 names are followed by
                ' "...and 5 more."
                Report &= $"{vbCrLf}{vbCrLf}No usable photo found in:{vbCrLf}" & String.Join(vbCrLf, Skipped.Take(15))
                If Skipped.Count > 15 Then Report &= $"{vbCrLf}...and {Skipped.Count - 15} more."
            End If
            MessageBox.Show(Report, Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Using
    End Sub

    ''' <summary>Album folders are often named with the year in front, such as "1971 - Title";
    ''' that prefix doesn't belong on the cover.</summary>
    Private Shared ReadOnly YearPrefix As New System.Text.RegularExpressions.Regex("^\s*\d{4}\s*-\s*")

    ''' <summary>Designs a Cover for one album, and saves it there.</summary>
    ''' <returns>True if a cover was written; False if there is no usable photo in the folder, or the cover couldn't be saved.</returns>
    ''' <remarks>The album's parent folder gives the artist; the album's own name, less any year prefix, gives the title.</remarks>
    Private Function DesignCover(Album As IO.DirectoryInfo) As Boolean
        Dim Photo As IO.FileInfo = PhotoIn(Album)
        ' A photo that fails to open has already complained in OpenPhoto. The folder then counts
        ' as skipped.
        If Photo Is Nothing OrElse Not OpenPhoto(Photo.FullName) Then Return False
        ' Albums are always direct subfolders of the chosen folder, so Parent is that folder and
        ' every album gets its name as the artist. The collection line keeps whatever text it
        ' already had.
        txt_Artist.Text = Album.Parent.Name
        txt_Album.Text = YearPrefix.Replace(Album.Name, String.Empty)
        Cover.Refresh            ' The cover onto the screen
        Application.DoEvents     ' and repaint everything else while we wait on the disk
        ' The file is always named Cover.jpg, whatever format the Save dialog last used, and an
        ' existing one is replaced.
        Try
            Cover.SaveTo(IO.Path.Combine(Album.FullName, CoverFileName))
        Catch Found As Exception
            Complain($"Couldn't save the cover in {Album.Name}: {Found.Message}", MessageBoxIcon.Error)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>The photo a cover should be built from, if there is one.</summary>
    ''' <remarks>An image named cover, folder, or front is taken as the photo. Otherwise
    ''' we go with the largest image in the folder, since that's the likeliest to be a real cover.
    ''' A cover written by an earlier batch is never taken as the photo.</remarks>
    Private Shared Function PhotoIn(Album As IO.DirectoryInfo) As IO.FileInfo
        Dim Images As List(Of IO.FileInfo) = Album.EnumerateFiles.Where(
            Function(F) IsImage(F) AndAlso LCase(F.Name) <> LCase(CoverFileName)).ToList
        ' Returning here also keeps First below from throwing on an empty list.
        If Images.Count = 0 Then Return Nothing
        ' The first of these base names found wins, matched without regard to case, so "Cover.PNG"
        ' beats "folder.jpg".
        For Each Name As String In {"cover", "folder", "front"}
            Dim Found As IO.FileInfo = Images.FirstOrDefault(Function(F) LCase(BaseName(F)) = Name)
            If Found IsNot Nothing Then Return Found
        Next
        ' Length is the size in bytes. OrderByDescending keeps ties in enumeration order, so the
        ' first of two equal-sized images wins.
        Return Images.OrderByDescending(Function(F) F.Length).First
    End Function

#End Region   ' Save

End Class   ' Frame
