Imports System.ComponentModel

''' <summary>
''' Panel that paints glass over its client area, with the same layers in the same order as
''' Frmmain's glass helpers, from its own Opacity, GlassColor and Radius.
''' </summary>
Public Class MBPanel
    Inherits Panel

    ''' <summary>
    ''' Default glass strength. The Opacity setter stores only what Frmmain.CheckOpacity returns,
    ''' and the paint derives every layer's alpha from this value at 0.5, 1, 2.5 and 3 times.
    ''' </summary>
    Private iOpacity As Integer = 25
    Private clGlassColor As Color = Color.Black
    ''' <summary>
    ''' Only Rounded adds the two hairline outlines at the end of the paint; None draws the glass
    ''' without them.
    ''' </summary>
    Private _BorderStyle As MBBorderStyle = MBBorderStyle.None
    ''' <summary>
    ''' Stays greater than 0: it starts at 5, and the Radius setter replaces zero, negative or NaN
    ''' input with 1.
    ''' </summary>
    Private snRadius As Single = 5

    ''' <summary>
    ''' Runs from the base Panel's OnPaint and draws its layers back to front onto one Graphics, so
    ''' each layer blends over the ones before and reordering them changes the look. RoundSurface
    ''' carries the outer fills, the clip for the light spot and the white outline;
    ''' RoundSurfaceInner, one pixel smaller on every side, carries the glow and the black outline.
    ''' </summary>
    Private Sub MBPanel_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        With e.Graphics
            .SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            .TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            .CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        End With
        Dim rect As RectangleF = EffectiveBounds
        Dim RoundSurface As Drawing2D.GraphicsPath = Frmmain.RoundCorners(rect, Radius)
        ' Inflate(-1, -1) shrinks rect in place by one pixel per side, so a (1, 1, 198, 28)
        ' rectangle becomes (2, 2, 196, 26) for the inner path.
        rect.Inflate(-1, -1)
        Dim RoundSurfaceInner As Drawing2D.GraphicsPath = Frmmain.RoundCorners(rect, Radius)
        ' Darker takes each channel of the glass colour through Frmmain.DeductMinZero with 50; it
        ' has no alpha of its own, and each fill below sets one.
        Dim Darker As Color = Color.FromArgb(Frmmain.DeductMinZero(GlassColor.R, 50), Frmmain.DeductMinZero(GlassColor.G, 50), Frmmain.DeductMinZero(GlassColor.B, 50))

        ' Base tint, then the darker lower third.
        e.Graphics.FillPath(New SolidBrush(Color.FromArgb(Frmmain.CheckOpacity(Opacity), GlassColor)), RoundSurface)
        ' The excluded rectangle covers the top 66 percent of EffectiveBounds, so the next fill of
        ' RoundSurface lands only on the lower part, over the base tint; ResetClip straight after
        ' keeps this clip from cutting the later layers.
        e.Graphics.ExcludeClip(New System.Drawing.Rectangle(EffectiveBounds.Left, EffectiveBounds.Top, EffectiveBounds.Width, EffectiveBounds.Height * 0.66F))
        e.Graphics.FillPath(New SolidBrush(Color.FromArgb(Frmmain.CheckOpacity(Opacity * 2.5), Darker)), RoundSurface)
        e.Graphics.ResetClip()

        ' Gradient glow.
        e.Graphics.FillPath(New Drawing2D.LinearGradientBrush(ClientRectangle, Color.FromArgb(0, Darker), Color.FromArgb(Frmmain.CheckOpacity(Opacity * 2.5), GlassColor), Drawing2D.LinearGradientMode.Vertical), RoundSurfaceInner)

        ' Reflective bands.
        Dim BandBrush As New SolidBrush(Color.FromArgb(Frmmain.CheckOpacity(Opacity * 0.5), GlassColor))
        ' With a 198-pixel-wide EffectiveBounds, the first band's top edge runs at y = 2 from x =
        ' 21.8 (2 + 0.1 × 198) to 51.5 (plus 0.15 × 198). Both bands share one brush, which is
        ' disposed after the second.
        e.Graphics.FillPath(BandBrush, CreateReflectiveBand(0.1, 0.5, 0.15))
        e.Graphics.FillPath(BandBrush, CreateReflectiveBand(0.4, 0.8, 0.1))
        BandBrush.Dispose()

        ' Light spot, a circle centred on (2, 2), kept inside the rounded surface.
        Dim LightSize As Single = EffectiveBounds.Height * 0.75F
        ' LightSize \ 2 is integer division: at a 28-pixel height LightSize is 21 and the half is
        ' 10, so the box is (-8, -8, 21, 21), and much of the circle lies outside the control.
        Dim LightBounds As New RectangleF(2 - LightSize \ 2, 2 - LightSize \ 2, LightSize, LightSize)
        Dim LightPath As New Drawing2D.GraphicsPath
        LightPath.AddEllipse(LightBounds)
        ' The path gradient blends from CenterColor at the ellipse's centre to the fully
        ' transparent white of SurroundColors at its rim, so the spot fades out toward its edge.
        Dim LightBrush As New Drawing2D.PathGradientBrush(LightPath)
        LightBrush.CenterColor = Color.FromArgb(Frmmain.CheckOpacity(Opacity * 3), 255, 255, 255)
        LightBrush.SurroundColors = New Color() {Color.FromArgb(0, 255, 255, 255)}
        ' Intersecting with RoundSurface keeps the spot inside the rounded outer shape, and the
        ' ResetClip that follows keeps the border pens free of this clip.
        e.Graphics.IntersectClip(New Region(RoundSurface))
        e.Graphics.FillEllipse(LightBrush, LightBounds)
        e.Graphics.ResetClip()
        LightBrush.Dispose()
        LightPath.Dispose()

        ' A white outer line and a black inner line, each half a pixel wide and one pixel apart,
        ' give a light edge over a dark one.
        If _BorderStyle = MBBorderStyle.Rounded Then
            e.Graphics.DrawPath(New Pen(Color.FromArgb(200, 255, 255, 255), 0.5F), RoundSurface)
            e.Graphics.DrawPath(New Pen(Color.FromArgb(255, 0, 0, 0), 0.5F), RoundSurfaceInner)
        End If
        ' Both paths are rebuilt on every paint, so they are disposed here rather than kept as
        ' fields.
        RoundSurface.Dispose()
        RoundSurfaceInner.Dispose()
    End Sub

    ''' <summary>
    ''' A slanted band whose top edge spans LeftFactor to LeftFactor + SizeFactor of the width.
    ''' </summary>
    Private Function CreateReflectiveBand(ByVal LeftFactor As Single, ByVal RightFactor As Single, ByVal SizeFactor As Single) As Drawing2D.GraphicsPath
        ' The top edge lies at y = 2, and the lower edge lies near the bottom of EffectiveBounds,
        ' starting at RightFactor of the width. Each band therefore slants down to the right: with
        ' 0.1, 0.5 and 0.15 on a width of 198, the bottom runs from about x = 101 to 130.7.
        ' Consecutive AddLine calls are joined, and CloseFigure links the last point to the first.
        Dim path As New Drawing2D.GraphicsPath()
        Dim b As RectangleF = EffectiveBounds

        path.StartFigure()
        path.AddLine(2 + b.Width * LeftFactor, 2, 2 + b.Width * LeftFactor + b.Width * SizeFactor, 2)
        path.AddLine(2 + b.Width * LeftFactor + b.Width * SizeFactor, 2, 2 + b.Width * RightFactor + b.Width * SizeFactor, b.Top + b.Height)
        path.AddLine(2 + b.Width * RightFactor + b.Width * SizeFactor, 2 + b.Height, b.Left + b.Width * RightFactor, b.Top + b.Height)
        path.AddLine(2 + b.Width * RightFactor, 2 + b.Height, 2 + b.Width * LeftFactor, 2)
        path.CloseFigure()

        Return path
    End Function

    ''' <summary>
    ''' Browsable(False) hides the computed bounds from the designer's property grid.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property EffectiveBounds() As RectangleF
        Get
            ' One pixel in from each client edge, so a 200 by 30 client area gives (1, 1, 198,
            ' 28). A client size under 2 gives a negative width or height.
            Return New RectangleF(ClientRectangle.X + 1, ClientRectangle.Y + 1, ClientRectangle.Width - 2, ClientRectangle.Height - 2)
        End Get
    End Property

    <Category("Glass"), Description("Sets the opacity of the glass (between 0 [transparent] and 255 [opaque])")> _
    Public Property Opacity() As Integer
        Get
            Return iOpacity
        End Get
        Set(ByVal Value As Integer)
            ' The value is stored as CheckOpacity returns it, and Invalidate repaints with it at
            ' once.
            iOpacity = Frmmain.CheckOpacity(Value)
            Invalidate()
        End Set
    End Property

    <Category("Glass"), Description("Defines the color of the glass.")> _
    Public Property GlassColor() As Color
        Get
            Return clGlassColor
        End Get
        Set(ByVal Value As Color)
            ' Invalidate makes the next paint recompute Darker and every layer from the new
            ' colour.
            clGlassColor = Value
            Invalidate()
        End Set
    End Property

    Public Property BorderStylex() As MBBorderStyle
        Get
            Return _BorderStyle
        End Get
        Set(ByVal Value As MBBorderStyle)
            ' The paint compares only with Rounded, so any value other than Rounded draws no
            ' outline.
            _BorderStyle = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Radius feeds both RoundCorners calls in the paint. Setting it does not call Invalidate, so
    ''' the change shows on the next paint raised for any other reason.
    ''' </summary>
    Public Property Radius() As Single
        Get
            Return snRadius
        End Get
        Set(ByVal Value As Single)
            ' A zero or negative radius becomes 1.
            If Value > 0 Then
                snRadius = Value
            Else
                snRadius = 1
            End If
        End Set
    End Property

    ''' <summary>
    ''' Held in _BorderStyle through BorderStylex.
    ''' </summary>
    Public Enum MBBorderStyle
        None = 0
        Rounded = 1
    End Enum
End Class
