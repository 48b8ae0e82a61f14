Imports System.Reflection

''' <summary>
''' Each test builds the same four-panel box in a fresh window, so every test starts with panel 0
''' open and the box 20 + 280 pixels wide.
''' </summary>
Public Class SlideBoxTests

    ''' <summary>A box of four panels in a shown window, the last at the strip's foot.</summary>
    Private Shared Function NewBox(Window As Form) As SlideBox
        Dim Box As New SlideBox
        For Each Caption As String In {"One", "Two", "Three", "Foot"}
            ' The named argument is True only for the "Foot" caption, so that panel alone is added
            ' with AtEnd set.
            Box.AddPanel(Caption, AtEnd:=Caption = "Foot")
        Next
        ' The window is 1200 wide so that two open panels of 220 each, plus the 20-pixel strip,
        ' fit without clipping.
        Window.ClientSize = New Size(1200, 400)
        Window.Controls.Add(Box)
        Window.Show()
        Return Box
    End Function

    ''' <summary>Clicks a panel's tab as the mouse does, without Shift or Ctrl.</summary>
    Private Shared Sub ClickTab(Box As SlideBox, Index As Integer)
        ' The tab is a non-public field of SlidePanel and OnClick is protected, so both are
        ' reached by reflection; invoking OnClick runs the box's own click handling with no real
        ' mouse event.
        Dim Tab As Control = CType(GetType(SlidePanel).GetField("Tab", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box.Panels(Index)), Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Tab, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub PlainClicksOpenOneAndCollapse()
        Using Window As New Form With {.ShowInTaskbar = False}
            Dim Box As SlideBox = NewBox(Window)
            Dim Raised As Integer = 0
            AddHandler Box.SelectionChanged, Sub() Raised += 1
            ' At start, only panel 0 is open: a 20-pixel tab strip plus a 280-pixel panel.
            Assert.Equal({0}, Box.OpenIndices)
            Assert.Equal(20 + 280, Box.Width)
            ClickTab(Box, 2)
            Assert.Equal({2}, Box.OpenIndices)
            ' Clicking the tab of the only open panel closes it, leaving just the strip; each of
            ' the two clicks raised SelectionChanged once.
            ClickTab(Box, 2)
            Assert.True(Box.IsCollapsed)
            Assert.Equal(20, Box.Width)
            Assert.Equal(2, Raised)
            ' Forbidding collapse while collapsed reopens panel 0, and clicking its tab then
            ' leaves it open instead of closing it.
            Box.AllowCollapse = False
            Assert.Equal(0, Box.SelectedIndex)
            ClickTab(Box, 0)
            Assert.Equal({0}, Box.OpenIndices)
        End Using
    End Sub

    <Fact>
    Public Sub OpensSeveralSideBySide()
        Using Window As New Form With {.ShowInTaskbar = False}
            Dim Box As SlideBox = NewBox(Window)
            ' ToggleOpen adds panel 2 beside panel 0, and each of the two open panels gets 220
            ' pixels instead of 280.
            Box.ToggleOpen(2)
            Assert.Equal({0, 2}, Box.OpenIndices)
            Assert.Equal(20 + 220 * 2, Box.Width)
            Assert.True(Box.Panels(0).Right <= Box.Panels(2).Left)
            ' The bounds are given reversed, and 5 is beyond the last index, yet panels 1 to 3
            ' open, replacing the earlier set.
            Box.OpenRange(5, 1)
            Assert.Equal({1, 2, 3}, Box.OpenIndices)
            ' The repeat of 3 and the indices -2 and 5 are dropped, leaving panels 0 and 3 in
            ' ascending order.
            Box.OpenOnly({5, 3, 3, -2, 0})
            Assert.Equal({0, 3}, Box.OpenIndices)
            Box.ToggleOpen(0)
            ' Setting SelectedIndex replaces whatever is open with that panel alone.
            Box.SelectedIndex = 2
            Assert.Equal({2}, Box.OpenIndices)
            ' Removing panel 1 shifts "Three" from index 2 to 1, and the open set follows it.
            Box.RemovePanel(1)
            Assert.Equal({1}, Box.OpenIndices)
            Assert.Equal("Three", Box.Panels(1).Caption)
            Box.Collapse()
            Assert.True(Box.IsCollapsed)
        End Using
    End Sub

    <Fact>
    Public Sub WithoutCollapseSomethingStaysOpen()
        Using Window As New Form With {.ShowInTaskbar = False}
            Dim Box As SlideBox = NewBox(Window)
            Box.AllowCollapse = False
            ' With collapse forbidden, closing the last open panel, collapsing, selecting -1 and
            ' opening an empty set all leave panel 0 open.
            Box.ToggleOpen(0)
            Assert.Equal({0}, Box.OpenIndices)
            Box.Collapse()
            Box.SelectedIndex = -1
            Box.OpenOnly({})
            Assert.Equal({0}, Box.OpenIndices)
            Box.SelectedIndex = 3
            ' Removing the open panel leaves panel 0 open in its place.
            Box.RemovePanel(3)
            Assert.Equal({0}, Box.OpenIndices)
        End Using
    End Sub

    <Fact>
    Public Sub FootTabSitsAtTheStripsBottom()
        Using Window As New Form With {.ShowInTaskbar = False}
            Dim Box As SlideBox = NewBox(Window)
            ' The tab strip is found as the left-docked child 20 pixels wide.
            Dim Tabs As Control = Box.Controls.Cast(Of Control).Single(Function(C) C.Dock = DockStyle.Left AndAlso C.Width = 20)
            Dim Foot As Control = Tabs.Controls.Cast(Of Control).Single(Function(C) C.Text = "Foot")
            ' The foot tab ends 4 pixels above the strip's client bottom.
            Assert.Equal(Tabs.ClientSize.Height - 4, Foot.Bottom)
            Dim Lowest As Integer = Tabs.Controls.Cast(Of Control).Where(Function(C) C IsNot Foot).Max(Function(C) C.Bottom)
            ' At 60 pixels high, the strip is too short for all tabs, yet the foot tab still sits
            ' no higher than the lowest other tab.
            Window.ClientSize = New Size(1200, 60)
            Assert.True(Foot.Top >= Lowest)
        End Using
    End Sub

    <Fact>
    Public Sub TranslucentPanelsShowTheWallpaperTinted()
        Using Wallpaper As New Bitmap(8, 8), Window As New Form With {.ShowInTaskbar = False}
            Using G As Graphics = Graphics.FromImage(Wallpaper)
                G.Clear(Color.Red)
            End Using
            Window.BackgroundImage = Wallpaper
            Dim Box As SlideBox = NewBox(Window)
            Box.Translucent = True
            Box.Panels(0).BackColor = Color.Blue
            For Each Opacity As Integer In {0, 50, 100, -1}
                ' -1 stands for no wallpaper at all, which leaves the plain colour.
                If Opacity < 0 Then Window.BackgroundImage = Nothing Else Box.Opacity = Opacity
                ' The expected colour blends red wallpaper with the blue panel: Tint 50 gives
                ' (128, 0, 128) and Tint 100 gives pure blue, within 3 per channel. In the last
                ' pass, Opacity is still 100.
                Dim Tint As Integer = If(Opacity < 0, 100, Opacity)
                Using Picture As New Bitmap(40, 30)
                    Box.Panels(0).DrawToBitmap(Picture, New Rectangle(0, 0, 40, 30))
                    Assert.True(Near(Color.FromArgb(CInt(255 - 2.55 * Tint), 0, CInt(2.55 * Tint)), Picture.GetPixel(10, 10), 3))
                End Using
            Next
        End Using
    End Sub

End Class
