''' <summary>
''' Writes typed values through one SystemRegistry instance and reads them back through another,
''' both opened with the same app and company names. It then checks that DeleteApp removes them and
''' that every typed getter falls back to its default when the text can't be parsed or is missing.
''' Each test ends with DeleteApp, so the next starts empty.
''' </summary>
Public Class SystemRegistryTests

    Private Const App As String = "Tests"
    Private Const Company As String = "TelnoTix Tests"

    <Fact>
    Public Sub GivesBackWhatWasStoredAndForgetsItAll()
        ' Disposing the first store before opening the second shows the values outlast a single
        ' instance.
        Using Store As New SystemRegistry(App, Company)
            Store.Value("Text") = "Hello"
            Store.SetValue("Number", -7)
            Store.SetValue("Flag", True)
            Store.SetValue("Named", Color.BurlyWood)
            Store.SetValue("Custom", Color.FromArgb(255, 254, 220))
            Store.SetValue("Font", New Font("DejaVu Serif", 24, FontStyle.Bold Or FontStyle.Italic))
        End Using
        Using Store As New SystemRegistry(App, Company)
            Assert.Equal("Hello", Store.Value("Text"))
            Assert.Equal(-7, Store.IntValue("Number", 0))
            Assert.True(Store.BoolValue("Flag", False))
            Assert.Equal(Color.BurlyWood, Store.ColorValue("Named", Color.White))
            ' The custom colour is compared by ToArgb because Color equality also compares whether
            ' a colour is named.
            Assert.Equal(Color.FromArgb(255, 254, 220).ToArgb, Store.ColorValue("Custom", Color.White).ToArgb)
            Dim Face As Font = Store.FontValue("Font", SystemFonts.DefaultFont)
            ' Family, point size and style are compared as text.
            Assert.Equal({"DejaVu Serif", "24", "Bold, Italic"}, {Face.FontFamily.Name, Face.SizeInPoints.ToString, Face.Style.ToString})
            Store.DeleteApp()
        End Using
        Using Store As New SystemRegistry(App, Company)
            ' After DeleteApp, Value gives an empty string and IntValue returns the default passed
            ' in.
            Assert.Equal("", Store.Value("Text"))
            Assert.Equal(3, Store.IntValue("Number", 3))
        End Using
    End Sub

    <Fact>
    Public Sub FallsBackWhenAValueCantBeRead()
        Using Store As New SystemRegistry(App, Company)
            For Each Name As String In {"Number", "Flag", "Shade", "Font"}
                ' The same unparsable text is stored under every name, so each typed getter must
                ' return its fallback.
                Store.Value(Name) = "Serif, huge"
            Next
            Assert.Equal(5, Store.IntValue("Number", 5))
            Assert.True(Store.BoolValue("Flag", True))
            Assert.Equal(Color.Wheat, Store.ColorValue("Shade", Color.Wheat))
            Dim Fallback As Font = SystemFonts.DefaultFont
            ' Assert.Same shows the fallback Font object itself is returned, not a copy.
            Assert.Same(Fallback, Store.FontValue("Font", Fallback))
            Assert.Equal(Color.Wheat, Store.ColorValue("Missing", Color.Wheat))
            Store.DeleteApp()
        End Using
    End Sub

End Class
