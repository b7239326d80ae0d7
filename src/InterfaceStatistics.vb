' Polls a network interface's IPv4 byte counters on a timer and turns each tick's change into one
' received sample and one sent sample. Each sample is drawn on a tracker as a percentage of a
' rounded peak of the recent samples. It is also stored in a fixed-size ring buffer and passed to
' listeners through XchangeX as formatted text. Load sizes both buffers, and the tick needs them
' sized. stopprocess halts the timer and drops the interface.
Imports System.Net.NetworkInformation

Public Class InterfaceStatistics
    Public Property ni As NetworkInterface
    Private Property Stats As IPv4InterfaceStatistics
    ''' <summary>
    ''' Ring buffer of per-tick differences with datawidth + 1 slots, since ReDim takes an upper
    ''' bound.
    ''' </summary>
    Private bytesReceived() As Integer
    Private bytesSent() As Integer
    ''' <summary>
    ''' Next write slot in bytesReceived; t_bytesSent plays the same part for bytesSent.
    ''' </summary>
    Dim t_bytesReceived As Integer
    Dim t_bytesSent As Integer
    Dim datawidth As Integer
    Dim startfirst As Boolean
    Private Property lastbyteReceived As Long
    Private Property lastbyteSent As Long
    Public Event XchangeX(ByVal Iam As Control, ByVal sent As String, ByVal received As String)

    ''' <summary>
    ''' The setter wraps the cursor to 0 once it passes the upper bound, then writes and advances.
    ''' The getter reads the slot just written.
    ''' </summary>
    Private Property lastspeedReceived As Long
        Get
            Return bytesReceived(t_bytesReceived - 1)
        End Get
        Set(value As Long)
            If t_bytesReceived > UBound(bytesReceived) Then t_bytesReceived = 0
            bytesReceived(t_bytesReceived) = value
            t_bytesReceived += 1
        End Set
    End Property
    Private Property lastspeedSent As Long
        Get
            Return bytesSent(t_bytesSent - 1)
        End Get
        Set(value As Long)
            If t_bytesSent > UBound(bytesSent) Then t_bytesSent = 0
            bytesSent(t_bytesSent) = value
            t_bytesSent += 1
        End Set
    End Property

    Public Sub stopprocess()
        Timer1.Enabled = False
        ni = Nothing
        Stats = Nothing
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next
        If ni IsNot Nothing Then
            Stats = ni.GetIPv4Statistics
            ' The first tick only takes the counters, so their whole count is not read as one sample.
            If Not startfirst Then
                lastbyteReceived = Stats.BytesReceived
                lastbyteSent = Stats.BytesSent
                startfirst = True
            End If

            ' Abs keeps the sample non-negative if a counter drops below the stored value.
            Dim differenceByteReceived As Long = Math.Abs(Stats.BytesReceived - lastbyteReceived)
            Dim differenceByteSent As Long = Math.Abs(Stats.BytesSent - lastbyteSent)

            With Tracker1
                .LowerRange = 0
                .UpperRange = 0
                ' The sample is scaled against the rounded peak of the buffer. For example, 3500
                ' bytes against a peak of 4200, rounded to 5000, gives 70.
                .Value = differenceByteReceived / get_bytesReceivedMax * 100
            End With
            lastbyteReceived = Stats.BytesReceived
            lastspeedReceived = differenceByteReceived

            With Tracker2
                .LowerRange = 0
                .UpperRange = 0
                .Value = differenceByteSent / get_bytesSentMax * 100
            End With
            lastbyteSent = Stats.BytesSent
            lastspeedSent = differenceByteSent
            RaiseEvent XchangeX(Me, FormatFileSize(differenceByteSent * 10), FormatFileSize(differenceByteReceived * 10))
        End If
    End Sub

    Public Shared Function FormatFileSize(ByVal FileSizeBytes As Long) As String
        Dim d As Decimal = FileSizeBytes
        Dim Suffixes As String() = {"b", "Kb", "Mb", "Gb"}
        Dim Index As Integer = 0

        ' Divides by 1024, rounding to two places, until the value is at most 1024 or the last
        ' suffix is reached. For example, 1536000 becomes 1500, then 1.46, giving "1.46 Mb".
        While d > 1024
            d = Decimal.Round(d / 1024, 2)
            Index += 1
            If Index >= Suffixes.Length - 1 Then Exit While
        End While

        Return d.ToString & " " & Suffixes(Index)
    End Function

    Public Function get_UpperRange(i As Integer) As Integer
        ' Keeps four fifths of the input, and get_LowerRange keeps one fifth. For example, 100
        ' gives 80 and 20.
        Return CInt(i * 4 / 5)
    End Function
    Public Function get_LowerRange(i As Integer) As Integer
        Return CInt(i * 1 / 5)
    End Function

    Public Function get_bytesReceivedMax() As Integer
        Dim MaxByte As Integer = 0
        For Each Bytes In bytesReceived
            If MaxByte < Bytes Then MaxByte = Bytes
        Next
        Return get_Max(MaxByte)
    End Function
    Public Function get_bytesSentMax()
        Dim MaxByte As Integer = 0
        For Each Bytes In bytesSent
            If MaxByte < Bytes Then MaxByte = Bytes
        Next
        Return get_Max(MaxByte)
    End Function
    Public Function get_bytesReceivedMin() As Integer
        ' The minimum search starts from the rounded maximum, so an all-equal buffer still yields
        ' its own value.
        Dim MinByte As Integer = get_bytesReceivedMax()
        For Each Bytes In bytesReceived
            If MinByte > Bytes Then MinByte = Bytes
        Next
        Return get_Min(MinByte)
    End Function
    Public Function get_bytesSentMin()
        Dim MinByte As Integer = get_bytesSentMax()
        For Each Bytes In bytesSent
            If MinByte > Bytes Then MinByte = Bytes
        Next
        Return get_Min(MinByte)
    End Function
    Public Function get_Max(ByVal i As Integer) As Integer
        Dim Digits As String = i
        ' Raises the leading digit by one and zeros the rest. For example, 4200 gives 5000 and
        ' 9500 gives 10000. An all-zero buffer gives 1, so the percentage division never divides
        ' by zero.
        Digits = (CInt(Mid(Digits, 1, 1)) + 1) * (10 ^ (Len(Digits) - 1))
        Return CInt(Digits)
    End Function
    Public Function get_Min(ByVal i As Integer)
        Dim Digits As String = i
        ' Keeps only the leading digit, so 4200 gives 4000; results above 7000000 are returned as
        ' 0.
        Digits = (CInt(Mid(Digits, 1, 1))) * (10 ^ (Len(Digits) - 1))
        If CInt(Digits) > 7000000 Then Return 0
        Return CInt(Digits)
    End Function

    Private Sub InterfaceStatistics_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        Stats = Nothing
        ni = Nothing
    End Sub

    Private Sub InterfaceStatistics_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' One buffer slot per grid column across the tracker's width.
        datawidth = Tracker1.Width / Tracker1.Grid
        ReDim bytesSent(datawidth)
        ReDim bytesReceived(datawidth)
    End Sub

    Private Sub InterfaceStatistics_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, Me.Width, Me.Height, Border3DStyle.Bump)
    End Sub
End Class
