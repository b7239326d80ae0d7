Imports System.Net.NetworkInformation
Imports System.Reflection

''' <summary>
''' A test adapter whose IPv4 byte counters the test sets.
''' </summary>
Public Class TestInterface
    Inherits NetworkInterface
    ''' <summary>
    ''' The same statistics object is returned on every call, so SetBytes changes reach any
    ''' reference taken earlier.
    ''' </summary>
    Private ReadOnly Stats As New TestStatistics

    Public Sub SetBytes(received As Long, sent As Long)
        Stats.Received = received
        Stats.Sent = sent
    End Sub

    Public Overrides Function GetIPv4Statistics() As IPv4InterfaceStatistics
        Return Stats
    End Function

    Private Class TestStatistics
        Inherits IPv4InterfaceStatistics
        ''' <summary>
        ''' Plain fields that the two byte properties return and SetBytes writes.
        ''' </summary>
        Public Received, Sent As Long
        Public Overrides ReadOnly Property BytesReceived As Long
            Get
                Return Received
            End Get
        End Property
        Public Overrides ReadOnly Property BytesSent As Long
            Get
                Return Sent
            End Get
        End Property
        ''' <summary>
        ''' Read-only auto overrides that are never assigned, so each one returns 0.
        ''' </summary>
        Public Overrides ReadOnly Property IncomingPacketsDiscarded As Long
        Public Overrides ReadOnly Property IncomingPacketsWithErrors As Long
        Public Overrides ReadOnly Property IncomingUnknownProtocolPackets As Long
        Public Overrides ReadOnly Property NonUnicastPacketsReceived As Long
        Public Overrides ReadOnly Property NonUnicastPacketsSent As Long
        Public Overrides ReadOnly Property OutgoingPacketsDiscarded As Long
        Public Overrides ReadOnly Property OutgoingPacketsWithErrors As Long
        Public Overrides ReadOnly Property OutputQueueLength As Long
        Public Overrides ReadOnly Property UnicastPacketsReceived As Long
        Public Overrides ReadOnly Property UnicastPacketsSent As Long
    End Class
End Class

Public Class InterfaceStatisticsTests
    ''' <summary>
    ''' Runs a control's 100 ms tick once, as its timer would.
    ''' </summary>
    Public Shared Sub Tick(control As InterfaceStatistics)
        ' Disabling the real timer first keeps it from firing between the test's manual ticks, so
        ' the handler sees only the counters the test set.
        control.Timer1.Enabled = False
        ' Timer.OnTick is protected; invoking it raises Tick and runs the control's handler just
        ' as a timer expiry would.
        GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control.Timer1, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub LiveGraphs_SetTrackersToPercentOfRecentPeakAndReportRates()
        Dim nic As New TestInterface
        Using control As New InterfaceStatistics With {.ni = nic}
            control.CreateControl()
            Dim reports As New List(Of String)
            ' The event's second and third arguments are collected in order, so reports holds the
            ' sent value and then the received value for each tick.
            AddHandler control.XchangeX, Sub(iam, sent, received) reports.AddRange({sent, received})

            ' The first tick only takes the counters.
            nic.SetBytes(9000, 9000)
            ' This tick reports "0 b" for both directions.
            Tick(control)
            nic.SetBytes(10000, 9400)
            ' The deltas are 1000 received and 400 sent. Divided by the peak of 1 and scaled by
            ' 100, they give 100000 and 40000, so Tracker1 shows received, Tracker2 shows sent,
            ' and values above 100 are stored as they are.
            Tick(control)
            ' With no stored sample yet the peak rounds up to 1.
            Assert.Equal(100000.0, control.Tracker1.Value)
            Assert.Equal(40000.0, control.Tracker2.Value)

            nic.SetBytes(10600, 9700)
            Tick(control)
            ' 600 of the peak 1000 rounded up to 2000; 300 of 400 rounded up to 500.
            Assert.Equal(30.0, control.Tracker1.Value)
            Assert.Equal(60.0, control.Tracker2.Value)
            ' After the two zeros, each reported size is ten times the per-tick delta: 400 and
            ' 1000, then 300 and 600.
            Assert.Equal({"0 b", "0 b", InterfaceStatistics.FormatFileSize(4000), InterfaceStatistics.FormatFileSize(10000),
                          InterfaceStatistics.FormatFileSize(3000), InterfaceStatistics.FormatFileSize(6000)}, reports)
        End Using
    End Sub

    <Fact>
    Public Sub Rules_FormatFileSizeAndRounding()
        ' The unit changes at each factor of 1024 and stops at Gb, so 2 TiB still reads 2048 Gb.
        Assert.Equal("512 b", InterfaceStatistics.FormatFileSize(512))
        Assert.Equal("2 Kb", InterfaceStatistics.FormatFileSize(2048))
        Assert.Equal("3 Mb", InterfaceStatistics.FormatFileSize(3L * 1024 * 1024))
        Assert.Equal("5 Gb", InterfaceStatistics.FormatFileSize(5L * 1024 * 1024 * 1024))
        Assert.Equal("2048 Gb", InterfaceStatistics.FormatFileSize(2L * 1024 * 1024 * 1024 * 1024))

        Using control As New InterfaceStatistics
            ' Max of 0 being 1 keeps the divisor nonzero on the first graph tick, as the 100000 in
            ' the graph test shows, while Min of 8000000 falling to 0 marks the lower edge of the
            ' rounding.
            Assert.Equal(4000, control.get_Max(3456))
            Assert.Equal(3000, control.get_Min(3456))
            Assert.Equal(1, control.get_Max(0))
            Assert.Equal(0, control.get_Min(8000000))
        End Using
    End Sub
End Class
