' Builds a square album cover as a picture box: a photo is laid over a backdrop of a plain colour
' or second image, optionally darkened from the top, and three shadowed text lines sit on top.
' Every setter that changes the picture calls Rebuild, which recomposes the layers into
' BackgroundImage at the control's current size. Text lines are child controls whose height
' follows their font and whose width follows the control. Render captures control and lines
' together and scales the result to CoverSize, and SaveTo writes that as PNG or JPEG.
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.IO
Imports TelnoTix

Public Class AlbumCover
    Inherits PictureBox

    ''' <summary>
    ''' Edge in pixels of every rendered and saved cover, whatever size the control has on screen.
    ''' </summary>
    Public Const CoverSize As Integer = 500
    Private Const MinimumLineHeight As Integer = 60

    Public ReadOnly Artist As New ShadowLabel
    Public ReadOnly Collection As New ShadowLabel
    Public ReadOnly Album As New ShadowLabel

    Private _SourceImage As Image = Nothing
    Private _Layout As Layouts = Layouts.Fill
    Private _BackdropColor As Color = Color.White
    Private _BackdropImage As Image = Nothing
    Private _Darken As Integer = 0

    Public Sub New()
        BackColor = Color.Gainsboro
        BackgroundImageLayout = ImageLayout.None
        BorderStyle = BorderStyle.FixedSingle

        StyleLine(Artist, Color.White, New Point(10, 30))
        StyleLine(Collection, Color.Wheat, New Point(10, 90))
        StyleLine(Album, Color.AliceBlue, New Point(10, 400))
    End Sub

    Private Sub StyleLine(Line As ShadowLabel, TextColor As Color, Where As Point)
        With Line
            .Parent = Me
            .ForeColor = TextColor
            .BackColor = Color.Transparent
            .ShadowColor = Color.Black
            .ShadowOffset = 2
            .TextAlign = ContentAlignment.MiddleCenter
            .AutoSize = False
            .BorderStyle = BorderStyle.None
            .TabStop = False
            .Location = Where
            .Text = String.Empty
        End With

        ' The height must be refitted whenever the font changes, or larger text would be clipped.
        AddHandler Line.FontChanged, Sub() FitLineHeight(Line)
        ' A line shows only while its text has something other than spaces, so a blank line takes
        ' no room on the cover.
        AddHandler Line.TextChanged, Sub() Line.Visible = Line.Text.Trim > ""
        Line.Visible = False
    End Sub

    Private Shared Sub FitLineHeight(Line As ShadowLabel)
        ' Example: a font 40 high with offset 2 gives 50, raised to the 60 minimum; a font 70 high
        ' gives 80.
        Line.Height = Math.Max(MinimumLineHeight, Line.Font.Height + Line.ShadowOffset + 8)
    End Sub

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SourceImage As Image
        Get
            Return _SourceImage
        End Get
        Set(Value As Image)
            ' The control owns the image it is given and disposes the one it replaces, so callers
            ' must not keep using an image once it has been assigned.
            _SourceImage?.Dispose()
            _SourceImage = Value
            Rebuild()
        End Set
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property PhotoLayout As Layouts
        Get
            Return _Layout
        End Get
        Set(Value As Layouts)
            If _Layout <> Value Then
                _Layout = Value
                Rebuild()
            End If
        End Set
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property BackdropColor As Color
        Get
            Return _BackdropColor
        End Get
        Set(Value As Color)
            ' Dropping any backdrop image makes the new colour the backdrop, because BackdropLayer
            ' prefers an image when one is set.
            _BackdropColor = Value
            _BackdropImage?.Dispose()
            _BackdropImage = Nothing
            Rebuild()
        End Set
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Darken As Integer
        Get
            Return _Darken
        End Get
        Set(Value As Integer)
            ' Clamped to a percentage: 150 becomes 100 and -5 becomes 0.
            Value = Math.Max(0, Math.Min(100, Value))
            If _Darken <> Value Then
                _Darken = Value
                Rebuild()
            End If
        End Set
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property BackdropImage As Image
        Get
            Return _BackdropImage
        End Get
        Set(Value As Image)
            _BackdropImage?.Dispose()
            _BackdropImage = Value
            Rebuild()
        End Set
    End Property

    Public Sub LoadImage(Pathname As String)
        SourceImage = SuperImages.ReadImage(Pathname)
    End Sub

    Public Sub LoadBackdrop(Pathname As String)
        BackdropImage = SuperImages.ReadImage(Pathname)
    End Sub

    Private Sub Rebuild()
        ' The old background is detached before it is disposed so the control never paints a
        ' disposed image.
        Dim PriorBackground As Image = BackgroundImage
        BackgroundImage = Nothing
        PriorBackground?.Dispose()

        ' With no photo the control shows only its own back colour and the text lines.
        If _SourceImage Is Nothing Then
            Invalidate()
            Exit Sub
        End If

        Dim Square As New Size(Width, Height)
        Using Photo As Image = ScaledPhoto(Square)
            Using Backdrop As Image = BackdropLayer(Square)
                ' The photo is flattened over the backdrop, both already at the control's size.
                BackgroundImage = SuperImages.Flatten(Photo, Backdrop, ImageScaleCalculator.Modes.Stretch)
            End Using
        End Using

        Invalidate()
    End Sub

    Private Function BackdropLayer(Square As Size) As Image
        Dim Layer As Image
        If _BackdropImage IsNot Nothing Then
            Layer = SuperImages.Rescale(_BackdropImage, Square, ImageScaleCalculator.Modes.Fill)
        Else
            Layer = New Bitmap(Square.Width, Square.Height, PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(Layer)
                g.Clear(_BackdropColor)
            End Using
        End If

        ' Darken only shades the backdrop layer, so the photo drawn over it keeps its brightness.
        If _Darken > 0 Then ShadeFromTop(Layer, _Darken)

        Return Layer
    End Function

    Private Shared Sub ShadeFromTop(Layer As Image, Strength As Integer)
        Dim Whole As New Rectangle(0, 0, Layer.Width, Layer.Height)
        ' Strength is a percentage of full opacity: 40 gives alpha 102.
        Dim Shade As Color = Color.FromArgb(CInt(255 * Strength / 100.0), Color.Black)

        Using g As Graphics = Graphics.FromImage(Layer)
            ' The gradient runs from the shade at the top to transparent at the bottom. Its
            ' rectangle is one pixel larger on every side so the filled area never reaches the
            ' brush's wrap-around edge.
            Using Wash As New Drawing2D.LinearGradientBrush(Rectangle.Inflate(Whole, 1, 1), Shade, Color.Transparent, Drawing2D.LinearGradientMode.Vertical)
                g.FillRectangle(Wash, Whole)
            End Using
        End Using
    End Sub

    Private Function ScaledPhoto(Square As Size) As Image
        ' Tile bypasses rescaling and repeats the photo at its own size from the top-left corner.
        If _Layout = Layouts.Tile Then
            Return Tiled(_SourceImage, Square)
        Else
            Return SuperImages.Rescale(_SourceImage, Square, ScaleMode)
        End If
    End Function

    Private Function ScaleMode() As ImageScaleCalculator.Modes
        Select Case _Layout
            Case Layouts.Fit : Return ImageScaleCalculator.Modes.Fit
            Case Layouts.Stretch : Return ImageScaleCalculator.Modes.Stretch
            ' Fill is the default for any other layout, but Tile never reaches here because
            ' ScaledPhoto handles it first.
            Case Else : Return ImageScaleCalculator.Modes.Fill
        End Select
    End Function

    Private Shared Function Tiled(anImage As Image, DesiredSize As Size) As Image
        Dim Tile As New Bitmap(DesiredSize.Width, DesiredSize.Height)

        Using G As Graphics = Graphics.FromImage(Tile)
            Using B As New TextureBrush(anImage)
                G.FillRectangle(B, 0, 0, DesiredSize.Width, DesiredSize.Height)
            End Using
        End Using

        Return Tile
    End Function

    Private Sub AlbumCover_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        For Each Line As ShadowLabel In {Artist, Collection, Album}
            ' Keeps equal side margins: with a control 500 wide and a line at X 10 the line is 480
            ' wide.
            Line.Width = Width - (2 * Line.Location.X)
            FitLineHeight(Line)
        Next
        ' The background is composed at the control's pixel size, so a resize needs a fresh
        ' composition.
        Rebuild()
    End Sub

    Public Function Render() As Image
        Using Composed As New Bitmap(Width, Height)
            DrawToBitmap(Composed, New Rectangle(0, 0, Width, Height))
            ' Under Mono, DrawToBitmap leaves out the child controls, so each visible line is
            ' drawn on again at its place. On Windows that gives the same pixels again.
            Using G As Graphics = Graphics.FromImage(Composed)
                For Each Line As ShadowLabel In {Artist, Collection, Album}
                    If Not Line.Visible Then Continue For
                    Using Drawn As New Bitmap(Line.Width, Line.Height)
                        Line.DrawToBitmap(Drawn, New Rectangle(0, 0, Line.Width, Line.Height))
                        G.DrawImage(Drawn, New Rectangle(Line.Location, Line.Size))
                    End Using
                Next
            End Using
            ' Composed is disposed when the Using block ends, so a copy is returned.
            If Width = CoverSize AndAlso Height = CoverSize Then Return New Bitmap(Composed)

            ' A control of any other size is stretched to CoverSize by CoverSize, ignoring its
            ' aspect ratio.
            Return SuperImages.Stretch(Composed, New Size(CoverSize, CoverSize))
        End Using
    End Function

    Public Enum Layouts
        Fill
        Fit
        Stretch
        Tile
    End Enum

    Public Sub SaveTo(Pathname As String)
        ' Only a ".png" extension, in any letter case, gives PNG; any other extension is saved as
        ' JPEG.
        Dim SaveFormat As ImageFormat = If(SuperStrings.LCase(Path.GetExtension(Pathname)) = ".png", ImageFormat.Png, ImageFormat.Jpeg)

        Using Rendered As Image = Render()
            ' A 24-bit target has no alpha, so it is cleared to the backdrop colour first and any
            ' transparent pixels in the render come out in that colour.
            Using Uniform As New Bitmap(CoverSize, CoverSize, PixelFormat.Format24bppRgb)
                Using G As Graphics = Graphics.FromImage(Uniform)
                    G.Clear(_BackdropColor)
                    G.DrawImage(Rendered, 0, 0, CoverSize, CoverSize)
                End Using
                Uniform.Save(Pathname, SaveFormat)
            End Using
        End Using
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            _SourceImage?.Dispose()
            _SourceImage = Nothing
            _BackdropImage?.Dispose()
            _BackdropImage = Nothing
            ' The background was created by Rebuild, so the control releases it along with the
            ' images it owns.
            BackgroundImage?.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
