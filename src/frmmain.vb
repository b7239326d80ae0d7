' Draws the window as a tinted glass surface and fills a tab control with one page of statistics
' per network interface returned by the system. The Paint handler builds the glass in layers: a
' translucent rounded fill, a darker lower band, a vertical glow, two slanted reflective bands and
' a radial light in the top-left corner. Each layer takes its alpha from Opacity and its tint from
' GlassColor, and is clipped to paths that RoundCorners builds from EffectiveBounds. Window
' position and selected tab are restored from settings on load and saved by Button1 before the
' process exits. Each statistics control reports sent and received text through XchangeX, and only
' the selected tab's values reach the status bar.
Imports Tracker
Imports System
Imports System.Net.NetworkInformation
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.ComponentModel

Public Class Frmmain
    ''' <summary>
    ''' Set by a left press on MbPanel1 or Label1 and cleared by a left release. While it is set,
    ''' every mouse move over those controls shifts the window.
    ''' </summary>
    Private IsFormBeingDragged As Boolean = False

    ''' <summary>
    ''' Press position in the coordinates of the control that was pressed. The move handler offsets
    ''' the window by the pointer's distance from this point.
    ''' </summary>
    Private MouseDownX As Integer
    Private MouseDownY As Integer


    ''' <summary>
    ''' Backing value for Opacity, kept within 0 to 255 by its setter. Layers scale it before
    ''' clamping it again with CheckOpacity.
    ''' </summary>
    Private iOpacity As Integer = 25
    Private clGlassColor As Color = Color.Black


    ''' <summary>
    ''' Only MBBorderStyle.Rounded makes PaintBorder draw anything.
    ''' </summary>
    Private _BorderStyle As MBBorderStyle = MBBorderStyle.None
    ''' <summary>
    ''' Corner radius for RoundSurface and RoundSurfaceInner. It is converted to a whole number when
    ''' passed to RoundCorners, which takes an Integer.
    ''' </summary>
    Private snRadius As Single = 5

    ''' <summary>
    ''' Each later layer blends over the earlier ones through its alpha, so the order of the calls
    ''' below sets the final look.
    ''' </summary>
    Private Sub PaintBackgoundSurface(ByVal sender As Object, ByVal e As PaintEventArgs)
        With e.Graphics
            .SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            .TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            .CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        End With

        ' The alpha is Opacity itself, so the default of 25 gives a base fill that is mostly
        ' transparent.
        Dim rectBrush As New SolidBrush(Color.FromArgb(CheckOpacity(Opacity), GlassColor.R, GlassColor.G, GlassColor.B))

        e.Graphics.FillPath(rectBrush, RoundSurface)
        rectBrush.Dispose()

        PaintHorizontalSurface(sender, e)
        PaintGlowSurface(sender, e)
        PaintReflectiveBands(sender, e)
        PaintLightSource(sender, e)
    End Sub

    Private Sub PaintReflectiveBands(ByVal sender As Object, ByVal e As PaintEventArgs)
        ' Opacity times 0.5 is a Double that rounds to even when converted to Integer: the default
        ' 25 gives 12.5, which becomes 12.
        Dim brush As New SolidBrush(Color.FromArgb(CheckOpacity(Opacity * 0.5), GlassColor.R, GlassColor.G, GlassColor.B))

        ' The first band slants from 10% to 50% of the width and is 15% of the width wide. The
        ' second slants from 40% to 80% and is 10% wide.
        Dim band1 As Drawing2D.GraphicsPath = CreateReflectiveBand(0.1, 0.5, 0.15)
        Dim band2 As Drawing2D.GraphicsPath = CreateReflectiveBand(0.4, 0.8, 0.1)

        e.Graphics.FillPath(brush, band1)

        e.Graphics.FillPath(brush, band2)
        brush.Dispose()
        band1.Dispose()
        band2.Dispose()

    End Sub

    Private Sub PaintHorizontalSurface(ByVal sender As Object, ByVal e As PaintEventArgs)
        ' Each channel is darkened by 50, floored at zero, and the alpha is Opacity times 2.5. The
        ' default 25 gives 62.5, which rounds to 62; any Opacity from 102 up saturates at 255.
        Dim brush As New SolidBrush(Color.FromArgb(CheckOpacity(Opacity * 2.5), DeductMinZero(GlassColor.R, 50), DeductMinZero(GlassColor.G, 50), DeductMinZero(GlassColor.B, 50)))
        With e.Graphics
            ' The top 66% of the bounds is excluded, so only the lower third gets the darker fill.
            ' ResetClip afterwards keeps the later layers unclipped.
            .ExcludeClip(New System.Drawing.Rectangle(EffectiveBounds.Left, EffectiveBounds.Top, EffectiveBounds.Width, EffectiveBounds.Height * 0.66F))
            .FillPath(brush, RoundSurface)
            .ResetClip()
        End With
        brush.Dispose()
    End Sub
    Private Sub PaintGlowSurface(ByVal sender As Object, ByVal e As PaintEventArgs)
        ' The gradient runs top to bottom, from fully transparent darkened colour to glass colour
        ' at Opacity times 2.5. It fills only the inner path, one pixel inside the outline.
        Dim brush As New Drawing2D.LinearGradientBrush(ClientRectangle, Color.FromArgb(0, DeductMinZero(GlassColor.R, 50), DeductMinZero(GlassColor.G, 50), DeductMinZero(GlassColor.B, 50)), Color.FromArgb(CheckOpacity(Opacity * 2.5), GlassColor.R, GlassColor.G, GlassColor.B), Drawing2D.LinearGradientMode.Vertical)
        e.Graphics.FillPath(brush, RoundSurfaceInner)
        brush.Dispose()

    End Sub

    ''' <summary>
    ''' Builds a parallelogram with its top edge at y = 2 and its bottom edge on the bottom of the
    ''' bounds, shifted right by the difference of the factors. For width 200 and factors 0.1, 0.5,
    ''' 0.15, the top runs from x 22 to 52 and the bottom from about 101 to 132.
    ''' </summary>
    Private Function CreateReflectiveBand(ByVal LeftFactor As Single, ByVal RightFactor As Single, ByVal SizeFactor As Single) As Drawing2D.GraphicsPath
        Dim path As New Drawing2D.GraphicsPath()

        With path
            .StartFigure()
            .AddLine(2 + EffectiveBounds.Width * LeftFactor, 2, 2 + EffectiveBounds.Width * LeftFactor + EffectiveBounds.Width * SizeFactor, 2)
            .AddLine(2 + EffectiveBounds.Width * LeftFactor + EffectiveBounds.Width * SizeFactor, 2, 2 + EffectiveBounds.Width * RightFactor + EffectiveBounds.Width * SizeFactor, EffectiveBounds.Top + EffectiveBounds.Height)
            .AddLine(2 + EffectiveBounds.Width * RightFactor + EffectiveBounds.Width * SizeFactor, 2 + EffectiveBounds.Height, EffectiveBounds.Left + EffectiveBounds.Width * RightFactor, EffectiveBounds.Top + EffectiveBounds.Height)
            .AddLine(2 + EffectiveBounds.Width * RightFactor, 2 + EffectiveBounds.Height, 2 + EffectiveBounds.Width * LeftFactor, 2)
            .CloseFigure()
        End With

        Return path
    End Function

    Private Sub PaintLightSource(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim rect As RectangleF = GetLightBounds(0.75F)

        Dim path As New Drawing2D.GraphicsPath
        path.StartFigure()
        path.AddEllipse(rect)

        Dim brush As New Drawing2D.PathGradientBrush(path)
        ' The centre is white at Opacity times 3 (75 by default) and fades to fully transparent at
        ' the ellipse edge.
        brush.CenterColor = Color.FromArgb(CheckOpacity(Opacity * 3), 255, 255, 255)
        brush.SurroundColors = New Color() {Color.FromArgb(0, 255, 255, 255)}



        ' Clipping to InnerRegion keeps the glow inside the rounded outline, since most of the
        ' ellipse lies off the top-left corner.
        e.Graphics.IntersectClip(InnerRegion)
        e.Graphics.FillEllipse(brush, rect)
        e.Graphics.ResetClip()
        brush.Dispose()
        path.Dispose()
    End Sub

    Private Function GetLightBounds(ByVal Size As Single) As RectangleF
        ' `*` binds tighter than `\`, so Height * Size is rounded to a whole number and then
        ' halved. For height 298 and size 0.75, 223.5 rounds to 224, giving a square at (-110,
        ' -110) with side 223.5, centred near (2, 2).
        Return New RectangleF(2 - EffectiveBounds.Height * Size \ 2, 2 - EffectiveBounds.Height * Size \ 2, EffectiveBounds.Height * Size, EffectiveBounds.Height * Size)

    End Function


    ''' <summary>
    ''' Draws a semi-transparent white line on the outer path and a black line on the inner path,
    ''' one pixel apart.
    ''' </summary>
    Private Sub PaintBorder(ByVal sender As Object, ByVal e As PaintEventArgs)
        If _BorderStyle = MBBorderStyle.Rounded Then
            e.Graphics.DrawPath(New Pen(Color.FromArgb(200, 255, 255, 255), 0.5F), RoundSurface)
            e.Graphics.DrawPath(New Pen(Color.FromArgb(255, 0, 0, 0), 0.5F), RoundSurfaceInner)
        End If
    End Sub
    <Browsable(False)> _
    Public ReadOnly Property EffectiveBounds() As RectangleF
        Get
            ' The client rectangle inset by one pixel on every side: a 300 x 200 client area gives
            ' (1, 1, 298, 198).
            Return New RectangleF(ClientRectangle.X + 1, ClientRectangle.Y + 1, ClientRectangle.Width - 2, ClientRectangle.Height - 2)
        End Get
    End Property


    <Browsable(False)> _
    Public ReadOnly Property RoundSurface() As System.Drawing.Drawing2D.GraphicsPath
        Get
            ' A new path is built on every read.
            Return RoundCorners(EffectiveBounds, Radius)
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property RoundSurfaceInner() As System.Drawing.Drawing2D.GraphicsPath
        Get
            Dim rect As RectangleF = EffectiveBounds
            ' Inflate(-1, -1) moves every edge inward by one, so the inner path is two pixels
            ' smaller in each dimension.
            rect.Inflate(-1, -1)

            Return RoundCorners(rect, Radius)
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property InnerRegion() As Region
        Get
            Return New Region(RoundSurface)
        End Get
    End Property
    <Browsable(False)> _
    Public ReadOnly Property OuterRegion() As Region
        Get
            ' XOR with the client rectangle leaves the area outside the rounded surface.
            Dim reg As New Region(RoundSurface)
            reg.Xor(ClientRectangle)
            Return reg
        End Get
    End Property

    <Browsable(True)> _
    Public Property Radius() As Single
        Get
            Return snRadius
        End Get
        Set(ByVal Value As Single)
            ' Zero or negative values become 1.
            If Value > 0 Then
                snRadius = Value
            Else
                snRadius = 1
            End If
        End Set
    End Property
    ''' <summary>
    ''' Clamps a scaled alpha to 0 to 255, because Color.FromArgb throws for components outside that
    ''' range.
    ''' </summary>
    Public Shared Function CheckOpacity(ByVal Value As Integer) As Integer
        If Value > 255 Then
            Return 255
        ElseIf Value < 0 Then
            Return 0
        Else
            Return Value
        End If
    End Function
    ''' <summary>
    ''' Subtraction floored at zero: (200, 50) gives 150 and (30, 50) gives 0, so a darkened channel
    ''' stays a valid colour component.
    ''' </summary>
    Public Shared Function DeductMinZero(ByVal Value As Integer, ByVal Deduction As Integer) As Integer
        If Value - Deduction < 0 Then
            Return 0
        Else
            Return Value - Deduction
        End If
    End Function

    Public Enum MBBorderStyle
        None = 0
        Rounded = 1
    End Enum

    ''' <summary>
    ''' The combined members are ORs of the single corners: AllTop = 3 = TopLeft Or TopRight, and
    ''' All = 15 is all four.
    ''' </summary>
    <System.FlagsAttribute()> _
    Public Enum Corner
        None = 0
        TopLeft = 1
        TopRight = 2
        BottomLeft = 4
        BottomRight = 8
        All = 15
        AllTop = 3
        AllLeft = 5
        AllRight = 10
        AllBottom = 12
    End Enum
    ''' <summary>
    ''' Each arc is drawn in a 2 * Radius square. A corner left out of
    ''' Corners is drawn as two lines meeting at the corner point, so the outline stays continuous.
    ''' The figure runs clockwise from the top left.
    ''' </summary>
    Public Shared Function RoundCorners(ByVal Rectangle As RectangleF, Optional ByVal Radius As Integer = 5, Optional ByVal Corners As Corner = Corner.All) As Drawing2D.GraphicsPath
        Dim path As New Drawing2D.GraphicsPath()

        Dim X As Single = Rectangle.X
        Dim Y As Single = Rectangle.Y
        Dim Width As Single = Rectangle.Width
        Dim Height As Single = Rectangle.Height

        path.StartFigure()
        ' Each corner is tested with And, so a combined value such as AllLeft selects both of its
        ' corners.
        If (Corners And Corner.TopLeft) <> 0 Then
            path.AddArc(New RectangleF(X, Y, 2 * Radius, 2 * Radius), 180, 90)
        Else
            path.AddLine(New PointF(X, Y + Radius), New PointF(X, Y))
            path.AddLine(New PointF(X, Y), New PointF(X + Radius, Y))
        End If

        path.AddLine(New PointF(X + Radius, Y), New PointF(X + Width - Radius, Y))
        If (Corners And Corner.TopRight) <> 0 Then
            path.AddArc(New RectangleF(X + Width - 2 * Radius, Y, 2 * Radius, 2 * Radius), 270, 90)
        Else
            path.AddLine(New PointF(X + Width - Radius, Y), New PointF(X + Width, Y))
            path.AddLine(New PointF(X + Width, Y), New PointF(X + Width, Y + Radius))
        End If

        path.AddLine(New PointF(X + Width, Y + Radius), New PointF(X + Width, Y + Height - Radius))

        If (Corners And Corner.BottomRight) <> 0 Then
            path.AddArc(New RectangleF(X + Width - 2 * Radius, Y + Height - 2 * Radius, 2 * Radius, 2 * Radius), 0, 90)
        Else
            path.AddLine(New PointF(X + Width, Y + Height - Radius), New PointF(X + Width, Y + Height))
            path.AddLine(New PointF(X + Width, Y + Height), New PointF(X + Width - Radius, Y + Height))
        End If

        path.AddLine(New PointF(X + Width - Radius, Y + Height), New PointF(X + Radius, Y + Height))

        If (Corners And Corner.BottomLeft) <> 0 Then
            path.AddArc(New RectangleF(X, Y + Height - 2 * Radius, 2 * Radius, 2 * Radius), 90, 90)
        Else
            path.AddLine(New PointF(X + Radius, Y + Height), New PointF(X, Y + Height))
            path.AddLine(New PointF(X, Y + Height), New PointF(X, Y + Height - Radius))
        End If

        path.AddLine(New PointF(X, Y + Height - Radius), New PointF(X, Y + Radius))

        path.CloseFigure()

        Return path
    End Function


    Private Sub Frmmain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Settings x is read into Top and y into Left, and Button1 saves them the same way, so the
        ' position survives a restart.
        Me.Top = My.Settings.x
        Me.Left = My.Settings.y
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        ' The window is clipped to a shape rounded on three corners and square at the top right,
        ' computed once from the bounds at load time.
        Region = New Region(RoundCorners(EffectiveBounds, 10, Corner.TopLeft Or Corner.BottomLeft Or Corner.BottomRight))
        ' Each interface gets a tab named after it, holding a statistics control that is given the
        ' interface through ni. The control's XchangeX is wired to xchangex so it can report to
        ' the status bar.
        Dim nics() As Net.NetworkInformation.NetworkInterface = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
        For Each nic As Net.NetworkInformation.NetworkInterface In nics
            Dim MyTab As New TabPage
            MyTab.Text = nic.Name
            Dim MyCntrl As New InterfaceStatistics
            MyCntrl.ni = nic
            MyCntrl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            MyCntrl.Top = 0

            AddHandler MyCntrl.XchangeX, AddressOf xchangex
            MyTab.Controls.Add(MyCntrl)
            TabControl1.TabPages.Add(MyTab)

        Next
        ' The saved index is applied only when it is below the current tab count, since setting
        ' SelectedIndex beyond the pages throws.
        If My.Settings.index < TabControl1.TabPages.Count Then
            TabControl1.SelectedIndex = My.Settings.index
        End If
        nics = Nothing
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Settings are saved before teardown, while the position and selected tab still hold their
        ' values.
        My.Settings.x = Me.Top
        My.Settings.y = Me.Left
        My.Settings.index = TabControl1.SelectedIndex
        My.Settings.Save()
        For Each tabl As TabPage In TabControl1.TabPages
            ' Relies on the first control of each page being the InterfaceStatistics added at
            ' load; stopprocess is called before the page's controls are cleared.
            CType(tabl.Controls.Item(0), InterfaceStatistics).stopprocess()
            tabl.Controls.Clear()
        Next
        TabControl1.TabPages.Clear()
        Me.Controls.Clear()
        Me.Hide()
        Environment.Exit(0)
    End Sub

    Private Sub MbPanel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MbPanel1.Click

    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub MbPanel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MbPanel1.MouseDown, Label1.MouseDown
        'dragging code
        If e.Button = MouseButtons.Left Then
            IsFormBeingDragged = True

            MouseDownX = e.X
            MouseDownY = e.Y
        End If

    End Sub

    Private Sub MbPanel1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MbPanel1.MouseMove, Label1.MouseMove
        If IsFormBeingDragged Then
            ' The pressed control moves with the window, so e.X - MouseDownX is the pointer's
            ' movement since the last shift. A press at (10, 5) followed by a move at (14, 7)
            ' shifts the window by (4, 2), which puts the pointer back at (10, 5) within the
            ' control.
            Me.Location = New Point(Me.Location.X + (e.X - MouseDownX), Me.Location.Y + (e.Y - MouseDownY))
        End If
    End Sub

    Private Sub MbPanel1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MbPanel1.MouseUp, Label1.MouseUp
        If e.Button = MouseButtons.Left Then
            IsFormBeingDragged = False
        End If

    End Sub


    Private Sub Frmmain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' The border is painted after the glass so it stays on top.
        PaintBackgoundSurface(sender, e)
        PaintBorder(sender, e)
    End Sub

    ''' <summary>
    ''' Restores the window from minimized, shows it and activates it; the tray icon's double-click
    ''' calls it.
    ''' </summary>
    Public Sub showme()
        Me.WindowState = FormWindowState.Normal
        Me.Show()
        Me.BringToFront()
        Me.Visible = True
        Me.Activate()

    End Sub


    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        showme()

    End Sub

    Private Sub xchangex(ByVal Iam As Control, ByVal sent As String, ByVal received As String)
        ' Iam.Parent is the tab page the control was added to at load. Reports from controls on
        ' unselected tabs are ignored.
        If Iam.Parent Is Me.TabControl1.SelectedTab Then
            ToolStripStatusLabel2.Text = sent
            ToolStripStatusLabel4.Text = received
        End If
    End Sub


    ''' <summary>
    ''' An Integer alpha from 0 to 255 that feeds every layer. Out-of-range values are clamped, and
    ''' Invalidate repaints with the new value.
    ''' </summary>
    <Category("Glass"), Description("Sets the opacity of the glass (between 0 [transparent] and 255 [opaque])")> _
    Public Property Opacity() As Integer
        Get
            Return iOpacity
        End Get
        Set(ByVal Value As Integer)
            If Value > 255 Then
                Value = 255
            End If
            If Value < 0 Then
                Value = 0
            End If
            iOpacity = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Only the R, G and B channels are used, because each layer supplies its own alpha.
    ''' </summary>
    <Category("Glass"), Description("Defines the color of the glass. Among good choices (WhiteSmoke, AliceBlue, MistyRose, AntiqueWhite, Ivory, HoneyDew, Lavender")> _
    Public Property GlassColor() As Color
        Get
            Return clGlassColor
        End Get
        Set(ByVal Value As Color)
            clGlassColor = Value
            Invalidate()
        End Set
    End Property
    Public Property BorderStylex() As MBBorderStyle
        Get
            Return _BorderStyle
        End Get
        Set(ByVal Value As MBBorderStyle)
            ' Invalidate makes PaintBorder apply the new style on the next paint.
            _BorderStyle = Value
            Invalidate()
        End Set
    End Property

End Class
