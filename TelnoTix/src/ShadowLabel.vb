''' <summary>
''' A label whose text casts a shadow: the text is drawn first in ShadowColor, moved
''' ShadowOffset pixels right and down, then in ForeColor on top. An offset of 0 draws no shadow.
''' </summary>
Public Class ShadowLabel
    Inherits Label

    Private _ShadowColor As Color = Color.Black
    Private _ShadowOffset As Integer = 2

    Public Property ShadowColor As Color
        Get
            Return _ShadowColor
        End Get
        Set(Value As Color)
            _ShadowColor = Value
            Invalidate()
        End Set
    End Property

    Public Property ShadowOffset As Integer
        Get
            Return _ShadowOffset
        End Get
        Set(Value As Integer)
            _ShadowOffset = Value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        Using Format As New StringFormat With {
            .Alignment = Placed(ContentAlignment.TopLeft Or ContentAlignment.MiddleLeft Or ContentAlignment.BottomLeft,
                                ContentAlignment.TopCenter Or ContentAlignment.MiddleCenter Or ContentAlignment.BottomCenter),
            .LineAlignment = Placed(ContentAlignment.TopLeft Or ContentAlignment.TopCenter Or ContentAlignment.TopRight,
                                    ContentAlignment.MiddleLeft Or ContentAlignment.MiddleCenter Or ContentAlignment.MiddleRight)
        }
            Dim Area As RectangleF = ClientRectangle
            If _ShadowOffset <> 0 Then
                Using Shadow As New SolidBrush(_ShadowColor)
                    e.Graphics.DrawString(Text, Font, Shadow, New RectangleF(Area.X + _ShadowOffset, Area.Y + _ShadowOffset, Area.Width, Area.Height), Format)
                End Using
            End If
            Using Face As New SolidBrush(ForeColor)
                e.Graphics.DrawString(Text, Font, Face, Area, Format)
            End Using
        End Using
    End Sub

    ''' <summary>Near when TextAlign is one of the Near alignments, Center when one of the
    ''' Center ones, else Far.</summary>
    Private Function Placed(Near As ContentAlignment, Center As ContentAlignment) As StringAlignment
        If (TextAlign And Near) <> 0 Then Return StringAlignment.Near
        If (TextAlign And Center) <> 0 Then Return StringAlignment.Center
        Return StringAlignment.Far
    End Function

End Class
