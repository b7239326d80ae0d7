' Stand-in for the outside Tracker graph control, which can't be had here. It holds only the
' members that JaltaNix calls: every RefreshingTime milliseconds it takes Value as its newest
' sample and repaints a grid of Grid-pixel cells with the samples as a line, one sample per Grid
' pixels, 0 at the bottom and 100 at the top. LowerRange and UpperRange are kept as set.
Public Class Tracker
    Inherits Control

    Public Enum eRefresh
        Fast = 100
        Normal = 500
        Slow = 1000
    End Enum

    Private WithEvents RefreshTimer As New Timer With {.Interval = eRefresh.Fast, .Enabled = True}
    Private Samples As New List(Of Double)

    Public Property Grid As Integer = 10
    Public Property Value As Double
    Public Property LowerRange As Integer
    Public Property UpperRange As Integer

    Public Property RefreshingTime As eRefresh
        Get
            Return RefreshTimer.Interval
        End Get
        Set(value As eRefresh)
            RefreshTimer.Interval = value
        End Set
    End Property

    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
    End Sub

    Private Sub RefreshTimer_Tick(sender As Object, e As EventArgs) Handles RefreshTimer.Tick
        ' The newest sample comes first; what has scrolled off the left edge is dropped.
        Samples.Insert(0, Value)
        If Samples.Count > Width \ Grid + 2 Then Samples.RemoveAt(Samples.Count - 1)
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim Bottom As Integer = Height - 1
        Dim Line As New List(Of PointF)
        Using GridPen As New Pen(Color.DarkGreen), LinePen As New Pen(Color.Lime)
            For y As Integer = Bottom To 0 Step -Grid
                e.Graphics.DrawLine(GridPen, 0, y, Width, y)
            Next
            ' The vertical grid lines stand at the samples, so they scroll with them.
            For i As Integer = 0 To Samples.Count - 1
                Dim x As Single = Width - 1 - i * Grid
                e.Graphics.DrawLine(GridPen, x, 0, x, Bottom)
                Line.Add(New PointF(x, Bottom - Math.Max(0, Math.Min(100, Samples(i))) * Bottom / 100))
            Next
            If Line.Count > 1 Then e.Graphics.DrawLines(LinePen, Line.ToArray())
        End Using
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then RefreshTimer.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
