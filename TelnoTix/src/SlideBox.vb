Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' A tabbed collapsing drawer pinned to one edge of its parent. Only the slim strip of
''' vertical tabs shows when collapsed; a tab slides open a panel of controls beside it.
'''
''' SlidePanels are built with AddPanel rather than dragged onto a surface; each panel is
''' an ordinary container for whatever controls its tab concerns, placed in this control's
''' panel area. When several panels are open at once the box widens to hold them all.
''' </summary>
<DesignerCategory("Code")>
<DefaultEvent(NameOf(SlideBox.SelectionChanged))>
Public Class SlideBox : Inherits UserControl

    Public Enum Edges
        Left
        Right
    End Enum

    Public Event SelectionChanged(sender As Object, e As EventArgs)

    Private ReadOnly Strip As New Panel()
    Private ReadOnly Content As New Panel()
    Private ReadOnly MyPanels As New List(Of SlidePanel)()

    Private _Edge As Edges = Edges.Left
    Private _StripThickness As Integer = 20
    Private _PanelExtent As Integer = 280
    Private _AllowCollapse As Boolean = True
    Private ReadOnly MyOpen As New List(Of Integer)()
    Private _MultiPanelExtent As Integer = 220
    Private _Translucent As Boolean = False
    Private _Opacity As Integer = 30
    Private _StripColor As Color = SystemColors.Menu

    ''' <summary>The last tab clicked plainly - the anchor a Shift-click range is drawn from.</summary>
    Private Anchor_ As Integer = -1

    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)

        Strip.Dock = DockStyle.Left
        Strip.Width = _StripThickness
        Strip.BackColor = SystemColors.Menu

        Content.Dock = DockStyle.Fill
        Content.BackColor = SystemColors.Control

        ' Strip is added after Content so it sits lower in the z-order and is docked first,
        ' claiming its edge. Content's Fill then takes only what is left. Swapping these two
        ' lines lets Content cover the strip.
        Controls.Add(Content)
        Controls.Add(Strip)

        ApplyEdge()
        ApplyOpenState()
    End Sub

    <DefaultValue(GetType(Edges), "Left")>
    <Description("Which side of the parent this sits on. The tab strip hugs that edge.")>
    Public Property Edge As Edges
        Get
            Return _Edge
        End Get
        Set(NewEdge As Edges)
            _Edge = NewEdge
            ApplyEdge()
        End Set
    End Property

    <DefaultValue(20)>
    <Description("Width of the tab strip itself, which is all that shows when collapsed.")>
    Public Property StripThickness As Integer
        Get
            Return _StripThickness
        End Get
        Set(NewWidth As Integer)
            ' Never under 14, so a tab, being 4 narrower, stays at least 10 wide.
            _StripThickness = Math.Max(14, NewWidth)
            Strip.Width = _StripThickness
            LayOutTabs()
            ApplyOpenState()
        End Set
    End Property

    <DefaultValue(280)>
    <Description("Width of the open panel, over and above the strip.")>
    Public Property PanelExtent As Integer
        Get
            Return _PanelExtent
        End Get
        Set(NewExtent As Integer)
            _PanelExtent = Math.Max(60, NewExtent)
            ApplyOpenState()
        End Set
    End Property

    <DefaultValue(220)>
    <Description("Width of each panel when more than one is open side by side. Narrower " &
                 "than PanelExtent, so opening a second panel widens the strip without " &
                 "doubling it.")>
    Public Property MultiPanelExtent As Integer
        Get
            Return _MultiPanelExtent
        End Get
        Set(NewExtent As Integer)
            _MultiPanelExtent = Math.Max(60, NewExtent)
            ApplyOpenState()
        End Set
    End Property

    <DefaultValue(True)>
    <Description("Whether clicking the open tab collapses to the bare strip.")>
    Public Property AllowCollapse As Boolean
        Get
            Return _AllowCollapse
        End Get
        Set(NewValue As Boolean)
            _AllowCollapse = NewValue
            ' Turning collapse off while collapsed opens the first panel at once, so something
            ' is open whenever collapse is disallowed and panels exist.
            If Not _AllowCollapse AndAlso MyOpen.Count = 0 AndAlso MyPanels.Count > 0 Then _
                SelectedIndex = 0
        End Set
    End Property

    ''' <summary>Colour of the tab strip and its unselected tabs. Defaults to the system
    ''' menu colour.</summary>
    <Category("Appearance")>
    <Description("Colour of the tab strip and its unselected tabs. System menu colour by " &
                 "default.")>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Property StripColor As Color
        Get
            Return _StripColor
        End Get
        Set(NewValue As Color)
            _StripColor = NewValue
            Strip.BackColor = NewValue
            ' Invalidating the whole strip, tabs included, repaints it in the new colour.
            Strip.Invalidate(True)
        End Set
    End Property

    ''' <summary>The tab colour, read by the tabs when they paint.</summary>
    Friend ReadOnly Property TabFace As Color
        Get
            Return _StripColor
        End Get
    End Property

    <DefaultValue(False)>
    <Description("Show an ancestor's wallpaper through the open panel instead of a solid fill.")>
    Public Property Translucent As Boolean
        Get
            Return _Translucent
        End Get
        Set(NewValue As Boolean)
            _Translucent = NewValue
            For Each Panel As SlidePanel In MyPanels
                Panel.Translucent = NewValue
            Next
            Invalidate(True)
        End Set
    End Property

    <DefaultValue(30)>
    <Description("Tint strength over the wallpaper when Translucent is on. 0-100.")>
    Public Property Opacity As Integer
        Get
            Return _Opacity
        End Get
        Set(NewValue As Integer)
            _Opacity = Math.Max(0, Math.Min(100, NewValue))
            For Each Panel As SlidePanel In MyPanels
                Panel.Opacity = _Opacity
            Next
            Invalidate(True)
        End Set
    End Property

    ''' <summary>Every panel, in strip order top to bottom. Manage them with AddPanel and
    ''' RemovePanel.</summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Panels As IReadOnlyList(Of SlidePanel)
        Get
            Return MyPanels
        End Get
    End Property

    Public Function AddPanel(Caption As String, Optional AtEnd As Boolean = False) As SlidePanel
        ' A new panel starts hidden and takes the box's current Translucent and Opacity. Later
        ' changes reach it through the box's setters.
        Dim Panel As New SlidePanel(Caption) With {.Dock = DockStyle.Fill, .Visible = False, .Translucent = _Translucent, .Opacity = _Opacity, .AtEnd = AtEnd}
        Dim Tab As New SlideTab(Caption, Me)
        AddHandler Tab.Click, AddressOf Tab_Click
        Panel.Tab = Tab

        MyPanels.Add(Panel)
        Content.Controls.Add(Panel)
        Strip.Controls.Add(Tab)
        LayOutTabs()

        ' Only the first panel added opens itself; later ones start hidden until selected.
        If MyOpen.Count = 0 AndAlso MyPanels.Count = 1 Then SelectedIndex = 0
        Return Panel
    End Function

    Public Sub RemovePanel(Index As Integer)
        If Index < 0 OrElse Index >= MyPanels.Count Then Return

        Dim Panel As SlidePanel = MyPanels(Index)
        ' The tab and panel leave both containers before disposal. The panel also leaves
        ' MyPanels before the open indices are remapped below.
        Strip.Controls.Remove(Panel.Tab)
        Content.Controls.Remove(Panel)
        MyPanels.RemoveAt(Index)
        Panel.Tab.Dispose()
        Panel.Dispose()

        ' Rebuild the open set with each index past the removed one shifted down.
        Dim Updated As New List(Of Integer)()
        For Each I As Integer In MyOpen
            ' For example, with {1, 3, 4} open, removing 3 gives {1, 3}, still ascending.
            If I <> Index Then Updated.Add(If(I > Index, I - 1, I))
        Next

        MyOpen.Clear()
        MyOpen.AddRange(Updated)
        ' When collapse is disallowed and the removal left nothing open, panel 0 is opened.
        If MyOpen.Count = 0 AndAlso Not _AllowCollapse AndAlso MyPanels.Count > 0 _
            Then MyOpen.Add(0)

        LayOutTabs()
        ApplyOpenState()
        ' The event is raised even when the removal left the open set unchanged.
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub

    Public Function IndexOf(Panel As SlidePanel) As Integer
        Return MyPanels.IndexOf(Panel)
    End Function

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelectedIndex As Integer
        Get
            ' Every path that changes MyOpen keeps it ascending and free of repeats. So this
            ' is the topmost open panel, and the left-to-right order in ApplyOpenState follows
            ' strip order.
            Return If(MyOpen.Count = 0, -1, MyOpen(0))
        End Get
        Set(NewIndex As Integer)
            Dim Target As Integer = NewIndex
            ' Any index out of range means collapse, and that becomes panel 0 when collapsing
            ' is not allowed.
            If Target < -1 OrElse Target >= MyPanels.Count Then Target = -1
            If Target < 0 AndAlso Not _AllowCollapse AndAlso MyPanels.Count > 0 _
                Then Target = 0

            ' Nothing is raised when the set would not change. A single index still replaces a
            ' set of several.
            If MyOpen.Count = 1 AndAlso MyOpen(0) = Target Then Return
            If MyOpen.Count = 0 AndAlso Target < 0 Then Return
            MyOpen.Clear()
            If Target >= 0 Then MyOpen.Add(Target)

            ApplyOpenState()
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>The set of open panels, in strip order top to bottom.</summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property OpenIndices As IReadOnlyList(Of Integer)
        Get
            Return MyOpen
        End Get
    End Property

    ''' <summary>Opens an unopened panel alongside those already open, or closes an open
    ''' one. Closing the last panel is refused when collapsing is not allowed.</summary>
    Public Sub ToggleOpen(Index As Integer)
        If Index < 0 OrElse Index >= MyPanels.Count Then Return

        If MyOpen.Contains(Index) Then
            ' Closing the only open panel is refused rather than leaving none open.
            If MyOpen.Count = 1 AndAlso Not _AllowCollapse Then Return
            MyOpen.Remove(Index)
        Else
            MyOpen.Add(Index)
            ' Sorting again keeps the open set ascending.
            MyOpen.Sort()
        End If

        ApplyOpenState()
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property IsCollapsed As Boolean
        Get
            Return MyOpen.Count = 0
        End Get
    End Property

    ''' <summary>Use to let node selection in a tree, the objects in a list view, or any
    ''' other point of navigation drive which panels are open. Replaces the open set
    ''' wholesale.</summary>
    Public Sub OpenOnly(Indices As IEnumerable(Of Integer))
        ' Out-of-range indices are dropped, repeats merged and the rest sorted. With four
        ' panels, {5, 1, 1, -2} becomes {1}.
        Dim Kept As List(Of Integer) = Indices.Where(
            Function(I As Integer) I >= 0 AndAlso I < MyPanels.Count) _
            .Distinct().OrderBy(Function(I As Integer) I).ToList()

        If Kept.Count = 0 AndAlso Not _AllowCollapse AndAlso MyPanels.Count > 0 _
            Then Kept.Add(0)

        ' No event is raised when the set is unchanged.
        If Kept.SequenceEqual(MyOpen) Then Return
        MyOpen.Clear()
        MyOpen.AddRange(Kept)
        ApplyOpenState()
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub

    Public Sub Collapse()
        ' With collapse disallowed this does nothing; with no panels the open set is already
        ' empty.
        If Not _AllowCollapse AndAlso MyPanels.Count > 0 Then Return
        If MyOpen.Count = 0 Then Return
        MyOpen.Clear()
        ApplyOpenState()
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub Tab_Click(sender As Object, e As EventArgs)
        Dim ClickedTab As SlideTab = TryCast(sender, SlideTab)
        If ClickedTab Is Nothing Then Return

        Dim Index As Integer = MyPanels.FindIndex(
            Function(P As SlidePanel) P.Tab Is ClickedTab)
        If Index < 0 Then Return

        ' Shift adds a range, Control a single toggle; a plain click collapses when
        ' it would close the only open panel and collapsing is allowed.
        If (ModifierKeys And Keys.Control) = Keys.Control Then
            ToggleOpen(Index)
            Anchor_ = Index
        ElseIf (ModifierKeys And Keys.Shift) = Keys.Shift Then
            ' With no anchor yet, the range is just the clicked tab.
            OpenRange(If(Anchor_ < 0, Index, Anchor_), Index)
        Else
            Anchor_ = Index
            ' Otherwise a plain click replaces the whole open set with this one panel, even
            ' when several are open.
            If MyOpen.Count = 1 AndAlso MyOpen(0) = Index AndAlso _AllowCollapse _
                Then Collapse() Else SelectedIndex = Index
        End If
    End Sub

    Public Sub OpenRange(FromIndex As Integer, ToIndex As Integer)
        ' The range is clamped to the panels that exist. Low exceeds High when there are no
        ' panels or both ends lie past the last, and then nothing changes. OpenRange(5, 2)
        ' with four panels opens 2 and 3, replacing the open set rather than adding to it.
        Dim Low As Integer = Math.Max(0, Math.Min(FromIndex, ToIndex))
        Dim High As Integer = Math.Min(MyPanels.Count - 1, Math.Max(FromIndex, ToIndex))
        If Low > High Then Return
        MyOpen.Clear()
        For I As Integer = Low To High
            MyOpen.Add(I)
        Next
        ApplyOpenState()
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub ApplyEdge()
        Strip.Dock = If(_Edge = Edges.Left, DockStyle.Left, DockStyle.Right)
        ' The box docks to the same side as its strip.
        Dock = If(_Edge = Edges.Left, DockStyle.Left, DockStyle.Right)
    End Sub

    Private Sub ApplyOpenState()
        ' Layout is suspended so the re-docking and reordering are laid out once.
        Content.SuspendLayout()

        Dim PanelWidth As Integer

        For I As Integer = 0 To MyPanels.Count - 1
            Dim Open As Boolean = MyOpen.Contains(I)
            MyPanels(I).Visible = Open
            MyPanels(I).Tab.Selected = Open
        Next

        ' Panels narrow to MultiPanelExtent only once more than one is open.
        PanelWidth = If(MyOpen.Count > 1, _MultiPanelExtent, _PanelExtent)
        For StackIndex As Integer = 0 To MyOpen.Count - 1
            Dim Panel As SlidePanel = MyPanels(MyOpen(StackIndex))
            ' The last open panel fills the rest of Content, which the box width makes
            ' PanelWidth. The others get that width explicitly.
            Dim Fill As Boolean = (StackIndex = MyOpen.Count - 1)
            Panel.Dock = If(Fill, DockStyle.Fill, DockStyle.Left)
            If Not Fill Then Panel.Width = PanelWidth
            ' Docking runs from the highest child index down. The first open panel therefore
            ' gets the highest index and claims the left first, and the last gets index 0 and
            ' fills what remains. With panels 2 and 5 open, panel 2 takes index 1 and docks
            ' left, and panel 5 takes index 0 and fills, so strip order runs left to right.
            Content.Controls.SetChildIndex(Panel, MyOpen.Count - 1 - StackIndex)
        Next

        Content.ResumeLayout()
        ' Every open panel counts at the same width, the filling one included, because this
        ' width is what leaves the filling panel that much room. With the defaults, one open
        ' panel gives 20 + 280 = 300, two give 20 + 220 * 2 = 460, and none leaves just the 20
        ' of the strip.
        Width = _StripThickness + (PanelWidth * MyOpen.Count)
    End Sub

    ''' <summary>Tabs not marked for the foot go down from the top; those marked AtEnd
    ''' take up the bottom of the strip instead, holding their place there however many
    ''' other panels come and go higher up.</summary>
    Private Sub LayOutTabs()
        Dim Y As Integer = 4
        For Each Panel As SlidePanel In MyPanels.Where(Function(X As SlidePanel) Not X.AtEnd)
            With Panel.Tab
                .Width = _StripThickness - 4
                .Height = .PreferredExtent
                .Location = New Point(2, Y)
                Y += Panel.Tab.Height + 4
            End With
        Next

        ' Foot tabs start from the strip's bottom but never above the end of the top tabs. In
        ' a strip too short for every tab they spill past its bottom instead of overlapping.
        Dim Bottom As Integer = Math.Max(Y - 4 + MyPanels.Where(Function(X As SlidePanel) X.AtEnd).Sum(Function(X As SlidePanel) X.Tab.PreferredExtent + 4),
                                         Strip.ClientSize.Height - 4)
        ' Foot tabs are placed last-first from the bottom upward, so they still read in list
        ' order from top to bottom.
        For Each Panel As SlidePanel In MyPanels.Where(Function(X As SlidePanel) X.AtEnd).Reverse()
            With Panel.Tab
                .Width = _StripThickness - 4
                .Height = .PreferredExtent
                .Location = New Point(2, Bottom - .Height)
            End With
            Bottom -= Panel.Tab.Height + 4
        Next
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        ' Foot tabs hang from the strip's height, so they are placed again whenever the box
        ' resizes.
        LayOutTabs()
    End Sub

End Class

''' <summary>A panel of controls slid open from a SlideBox. It carries the tab that
''' selects it and otherwise behaves as any container.</summary>
<DesignerCategory("Code")>
Public Class SlidePanel : Inherits Panel

    Private _Translucent As Boolean = False
    Private _Opacity As Integer = 30

    ''' <summary>The tab that selects this panel, or Nothing.</summary>
    Friend Tab As SlideTab
    <DefaultValue(False)>
    Public Property AtEnd As Boolean = False

    ''' <summary>Fill colour, or - when Translucent is on - the tint laid over the
    ''' wallpaper showing through. The same setting serves both modes.</summary>
    <Category("Appearance")>
    <Description("Fill colour, or the tint over the wallpaper when Translucent is on.")>
    Public Overrides Property BackColor As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(NewColor As Color)
            MyBase.BackColor = NewColor
            Invalidate()
        End Set
    End Property

    Public Sub New(NewCaption As String)
        Caption = NewCaption
        BackColor = SystemColors.Control
        SetStyle(ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or
                 ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
    End Sub

    <DefaultValue("")>
    <Description("The tab label for this panel.")>
    Public Property Caption As String = ""

    <DefaultValue(False)>
    Public Property Translucent As Boolean
        Get
            Return _Translucent
        End Get
        Set(NewValue As Boolean)
            _Translucent = NewValue
            Invalidate()
        End Set
    End Property

    <DefaultValue(30)>
    Public Property Opacity As Integer
        Get
            Return _Opacity
        End Get
        Set(NewValue As Integer)
            _Opacity = Math.Max(0, Math.Min(100, NewValue))
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
        If _Translucent Then
            WallpaperBackground.Paint(Me, e, _Opacity)
        Else
            MyBase.OnPaintBackground(e)
        End If
    End Sub

End Class

''' <summary>
''' A vertical, sideways-reading tab owned by a SlideBox. Not selectable directly: the
''' Tab_Click handler on the owning box handles plain, Shift and Control clicks.
''' </summary>
<DesignerCategory("Code")>
Friend Class SlideTab : Inherits Control

    Private ReadOnly Owner As SlideBox
    Private _Selected As Boolean = False
    Private Hot As Boolean = False

    Public Sub New(NewText As String, NewOwner As SlideBox)
        Owner = NewOwner
        Text = NewText
        Font = New Font("Segoe UI", 7.5!)
        SetStyle(ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or
                 ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        Cursor = Cursors.Hand
    End Sub

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Selected As Boolean
        Get
            Return _Selected
        End Get
        Set(NewValue As Boolean)
            _Selected = NewValue
            Invalidate()
        End Set
    End Property

    ''' <summary>Length the strip reserves for this tab - large enough for its caption.</summary>
    Public ReadOnly Property PreferredExtent As Integer
        Get
            Using Graphics As Graphics = CreateGraphics(), BoldFont As New Font(Font, FontStyle.Bold)
                ' The caption is measured in bold, the face a selected tab uses, so the length
                ' fits either state. The 14 is 7 pixels of margin at each end, matching the 7
                ' offset in OnPaint; a 60-pixel caption gets 74.
                Return CInt(Graphics.MeasureString(Text, BoldFont).Width) + 14
            End Using
        End Get
    End Property

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        MyBase.OnMouseEnter(e)
        Hot = True
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        Hot = False
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        ' Without an owner, the tab falls back to the menu colour.
        Dim Face As Color = If(Owner Is Nothing, SystemColors.Menu, Owner.TabFace)
        ' Selected reads as the content behind the strip; hover as a pale step up
        ' from the strip's own colour.
        Dim Background As Color = If(_Selected, SystemColors.Window,
                                     If(Hot, SystemColors.ControlLight, Face))

        Using Brush As New SolidBrush(Background)
            e.Graphics.FillRectangle(Brush, ClientRectangle)
        End Using

        Dim Smoothing As Drawing2D.SmoothingMode = e.Graphics.SmoothingMode
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        ' Rotated a quarter turn counter-clockwise: the string reads bottom-to-top,
        ' as is usual for vertical side tabs.
        e.Graphics.TranslateTransform(0, Height)
        e.Graphics.RotateTransform(-90)

        Using Styled As New Font(Font, If(_Selected, FontStyle.Bold, FontStyle.Regular)),
              Brush As New SolidBrush(If(_Selected, SystemColors.WindowText,
                                         SystemColors.MenuText))
            e.Graphics.DrawString(Text, Styled, Brush, New PointF(7, 1))
        End Using

        ' Both are put back so nothing drawn later on the same Graphics inherits the rotation
        ' or the antialiasing.
        e.Graphics.ResetTransform()
        e.Graphics.SmoothingMode = Smoothing
    End Sub

End Class
