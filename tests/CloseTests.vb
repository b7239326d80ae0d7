Imports System.IO
Imports System.Net.NetworkInformation
Imports System.Xml.Linq

''' <summary>
''' Button1 ends the process, so the built JaltaNix.exe runs as a child with its own HOME and is
''' used through xdotool on the same X display.
''' </summary>
Public Class CloseTests
    Private Shared Function Run(file As String, arguments As String) As String
        Using p As Process = Process.Start(New ProcessStartInfo(file, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output
        End Using
    End Function

    ''' <summary>
    ''' Starts the program, waits for its window, has xdotool act on it, then clicks X.
    ''' Returns the window's position before X and the program's exit code.
    ''' </summary>
    Private Shared Function UseOnce(home As String, actions As String) As Tuple(Of String, Integer)
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "JaltaNix.exe") & """") With {.UseShellExecute = False}
        info.EnvironmentVariables("HOME") = home
        Using app As Process = Process.Start(info)
            Dim window As String = Run("timeout", "60 xdotool search --sync --maxdepth 1 --name ^JaltaNix$").Trim()
            Run("xdotool", "sleep 2 " & actions.Replace("%w", window))
            Dim geometry As String = Run("xdotool", "getwindowgeometry --shell " & window)
            Dim width As Integer = geometry.Split(ControlChars.Lf).First(Function(l) l.StartsWith("WIDTH=")).Substring(6)
            Run("xdotool", $"mousemove --window {window} {width - 18} 14 click 1")
            If Not app.WaitForExit(30000) Then app.Kill()
            Return Tuple.Create(String.Join(",", geometry.Split(ControlChars.Lf).Where(Function(l) l.StartsWith("X=") OrElse l.StartsWith("Y="))), If(app.HasExited, app.ExitCode, -1))
        End Using
    End Function

    Private Shared Function Saved(home As String, name As String) As String
        Dim config As XDocument = XDocument.Load(Directory.GetFiles(home, "user.config", SearchOption.AllDirectories).Single())
        Return config.Descendants("setting").Single(Function(s) s.Attribute("name").Value = name).Value
    End Function

    <Fact>
    Public Sub Close_SavesPositionAndTabForTheNextStart()
        Dim home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim tab As Integer = Math.Min(1, NetworkInterface.GetAllNetworkInterfaces().Length - 1)

        ' The window opens at (0, 0): drag its title strip by (60, 40), then pick the next tab with the keyboard.
        Dim first = UseOnce(home, "mousemove 100 12 mousedown 1 sleep 0.3 mousemove 130 32 sleep 0.3 mousemove 160 52 sleep 0.3 " &
                                  "mouseup 1 sleep 0.5 mousemove --window %w 10 35 click 1 key Right sleep 0.5")
        Assert.Equal(Tuple.Create("X=60,Y=40", 0), first)
        Assert.Equal({"40", "60", tab.ToString()}, {Saved(home, "x"), Saved(home, "y"), Saved(home, "index")})

        ' The second start opens there with that tab, and closing it again keeps both.
        Assert.Equal(Tuple.Create("X=60,Y=40", 0), UseOnce(home, ""))
        Assert.Equal({"40", "60", tab.ToString()}, {Saved(home, "x"), Saved(home, "y"), Saved(home, "index")})
        Directory.Delete(home, True)
    End Sub
End Class
