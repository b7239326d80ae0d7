Imports System.Net.NetworkInformation
Imports System.Reflection

''' <summary>
''' Each test builds its own Frmmain and disposes it with Using. Input reaches the handlers through
''' Raise, so no real mouse, keyboard or message loop is needed.
''' </summary>
Public Class FrmmainTests
    ''' <summary>
    ''' Calls a component's protected or private On... method, which raises the event as a user's
    ''' action would.
    ''' </summary>
    Private Shared Sub Raise(target As Object, method As String, e As EventArgs)
        ' NonPublic finds the protected On... members that the control inherits from its WinForms
        ' base types. The single array element becomes the method's one argument, and any
        ' exception it throws arrives wrapped in a TargetInvocationException.
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    ''' <summary>
    ''' Paints onto a light bitmap of the given size and returns its summed brightness.
    ''' </summary>
    Private Shared Function PaintedBrightness(target As Control, size As Size) As Double
        Using bmp As New Bitmap(size.Width, size.Height), g As Graphics = Graphics.FromImage(bmp)
            ' A light background means darker glass lowers the sum.
            g.Clear(Color.Gainsboro)
            ' Calling OnPaint directly runs the control's Paint handlers against the bitmap's
            ' Graphics, so the glass is drawn without the control being shown.
            Raise(target, "OnPaint", New PaintEventArgs(g, New Rectangle(Point.Empty, size)))
            Dim sum As Double
            For x As Integer = 0 To size.Width - 1
                For y As Integer = 0 To size.Height - 1
                    ' GetBrightness gives 0 to 1 per pixel, so the sum lies between 0 and width ×
                    ' height; the tests only compare sums.
                    sum += bmp.GetPixel(x, y).GetBrightness()
                Next
            Next
            Return sum
        End Using
    End Function

    <Fact>
    Public Sub Start_OpensOneTabPerAdapterAndSelectsSavedIndex()
        Dim nics() As NetworkInterface = NetworkInterface.GetAllNetworkInterfaces()
        ' The saved tab index is set before construction, because the form selects it when it
        ' starts; here it is the last valid index.
        JaltaNix.My.MySettings.Default.index = nics.Length - 1
        Using f As New Frmmain
            f.Show()
            Assert.Equal(nics.Select(Function(n) n.Name), f.TabControl1.TabPages.Cast(Of TabPage).Select(Function(p) p.Text))
            ' Each page's first control is an InterfaceStatistics bound to the adapter in the same
            ' position, so pages and adapters match one to one and in order.
            Assert.Equal(nics.Select(Function(n) n.Id), f.TabControl1.TabPages.Cast(Of TabPage).Select(Function(p) CType(p.Controls(0), InterfaceStatistics).ni.Id))
            Assert.Equal(nics.Length - 1, f.TabControl1.SelectedIndex)
            ' The top-right corner stays square; the bottom-left one is rounded off.
            Assert.True(f.Region.IsVisible(f.ClientSize.Width - 2, 1))
            Assert.False(f.Region.IsVisible(1, f.ClientSize.Height - 2))
        End Using
        ' An index one past the last page must fall back to the first tab rather than fail.
        JaltaNix.My.MySettings.Default.index = nics.Length
        Using f As New Frmmain
            f.Show()
            Assert.Equal(0, f.TabControl1.SelectedIndex)
        End Using
        ' Reset so that later tests and the next start open on the first tab.
        JaltaNix.My.MySettings.Default.index = 0
    End Sub

    <Fact>
    Public Sub StatusStrip_ShowsOnlyTheSelectedTabsReport()
        Using f As New Frmmain
            f.Show()
            ' The test needs at least two adapters, since tab 1 serves as the unselected page.
            f.TabControl1.SelectedIndex = 0
            Dim nic As New TestInterface
            nic.SetBytes(5000, 300)
            Dim other As InterfaceStatistics = f.TabControl1.TabPages(1).Controls(0)
            other.ni = nic
            ' A tick on an unselected page must leave both status labels at "0".
            InterfaceStatisticsTests.Tick(other)
            Assert.Equal("0", f.ToolStripStatusLabel4.Text)
            Assert.Equal("0", f.ToolStripStatusLabel2.Text)

            Dim selected As InterfaceStatistics = f.TabControl1.TabPages(0).Controls(0)
            selected.ni = nic
            ' After the first tick takes the counters, the second sees 5000 more received and 300
            ' more sent. The labels show ten times the per-tick difference: 50000 received in
            ' label 4 and 3000 sent in label 2.
            InterfaceStatisticsTests.Tick(selected)
            nic.SetBytes(10000, 600)
            InterfaceStatisticsTests.Tick(selected)
            Assert.Equal(InterfaceStatistics.FormatFileSize(50000), f.ToolStripStatusLabel4.Text)
            Assert.Equal(InterfaceStatistics.FormatFileSize(3000), f.ToolStripStatusLabel2.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Drag_LeftButtonOnTitleStripMovesForm()
        Using f As New Frmmain
            f.Show()
            Dim start As Point = f.Location
            ' A right-button press and move must not move the form.
            Raise(f.MbPanel1, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 40, 10, 0))
            Raise(f.MbPanel1, "OnMouseMove", New MouseEventArgs(MouseButtons.Right, 0, 60, 30, 0))
            Assert.Equal(start, f.Location)

            ' A right-button release does not end a left-button drag.
            Raise(f.MbPanel1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 40, 10, 0))
            Raise(f.MbPanel1, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 40, 10, 0))
            ' The left move from (40, 10) to (45, 17) moves the form by the pointer's offset, (5,
            ' 7).
            Raise(f.MbPanel1, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 45, 17, 0))
            Raise(f.MbPanel1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 45, 17, 0))
            ' After the left release, a buttonless move to (90, 90) must not move the form any
            ' further.
            Raise(f.MbPanel1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 90, 90, 0))
            Assert.Equal(New Point(start.X + 5, start.Y + 7), f.Location)

            ' Label1 drags the form too: a press at (0, 0) and a move to (3, 4) add (3, 4), for
            ' (8, 11) in total.
            Raise(f.Label1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Raise(f.Label1, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 3, 4, 0))
            Raise(f.Label1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 3, 4, 0))
            Assert.Equal(New Point(start.X + 8, start.Y + 11), f.Location)
        End Using
    End Sub

    <Fact>
    Public Sub Tray_DoubleClickRestoresMinimizedWindow()
        Using f As New Frmmain
            f.Show()
            ' Minimizing and hiding the form puts it in the tray state; the double-click must
            ' restore the normal state and show the form again.
            f.WindowState = FormWindowState.Minimized
            f.Hide()
            Raise(f.NotifyIcon1, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
            Assert.Equal(FormWindowState.Normal, f.WindowState)
            Assert.True(f.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Glass_TitleStripDarkensAtItsOpacity()
        Using f As New Frmmain
            ' The form is never shown. The size is taken once, so both paints cover the same area.
            Dim size As Size = f.MbPanel1.ClientSize
            Assert.Equal(25, f.MbPanel1.Opacity)
            Dim glass As Double = PaintedBrightness(f.MbPanel1, size)
            ' At opacity 0 the strip must paint lighter than at the default 25, because a lower
            ' sum means darker glass.
            f.MbPanel1.Opacity = 0
            Assert.True(glass < PaintedBrightness(f.MbPanel1, size))
        End Using
    End Sub

    <Fact>
    Public Sub Glass_FormPaintsItsGlassWhenOpacityIsRaised()
        Using f As New Frmmain
            ' Rounded is set first, so both paints use the same border style and only the opacity
            ' differs.
            f.BorderStylex = Frmmain.MBBorderStyle.Rounded
            Dim clear As Double = PaintedBrightness(f, f.ClientSize)
            ' Raising the form's own Opacity to 255 must darken the client area compared with the
            ' starting value.
            f.Opacity = 255
            Assert.True(PaintedBrightness(f, f.ClientSize) < clear)
        End Using
    End Sub
End Class
