''' <summary>
''' The desktop that run.sh starts, on the display that the test command gives: openbox and
''' xcompmgr for the class of tests, and for each test the sidebar stand-in, the program and trayer.
''' Results are read from X with xwininfo, xprop and import; the pointer is moved with xdotool.
''' </summary>
Public Class Desktop
    Implements IDisposable

    Public Shared ReadOnly Root As String = IO.Path.GetFullPath(IO.Path.Combine(AppContext.BaseDirectory, "../../../../"))
    Private ReadOnly started As New List(Of Process)

    Public Sub New()
        started.Add(Start("openbox --config-file " & Root & "openbox-rc.xml"))
        WaitFor(Function() Run("xprop", "-root _NET_CLIENT_LIST").Contains("="))
        started.Add(Start("xcompmgr"))
    End Sub

    ''' <summary>Starts the sidebar stand-in, unless left out, the program and the tray; returns the program.</summary>
    Public Shared Function StartProgram(started As List(Of Process), sidebar As Boolean) As Process
        If sidebar Then
            started.Add(Start(Root & "stubs/out/sidebar"))
            WaitFor(AddressOf Mapped)
        End If
        ' The program starts with the pointer over the sidebar, so that each test's first move is one.
        Move(1850, 300)
        Dim clients = Run("xprop", "-root _NET_CLIENT_LIST")
        started.Add(Start("env LD_LIBRARY_PATH=" & Root & "stubs/out mono " & Root & "src/bin/Debug/net48/SidebarHideShow.exe"))
        Dim program = started.Last()
        ' The main form is managed once it is shown, after Form1_Load; then the tray starts.
        WaitFor(Function() Run("xprop", "-root _NET_CLIENT_LIST").Length > clients.Length)
        started.Add(Start("trayer --edge top --align left --widthtype request --height 24"))
        WaitFor(Function() Run("xwininfo", "-name panel").Contains("Width"))
        Return program
    End Function

    Private Shared Function Start(command As String) As Process
        Return Process.Start("bash", {"-c", "exec " & command & " >/dev/null 2>&1"})
    End Function

    Public Shared Sub [End](started As List(Of Process))
        For i = started.Count - 1 To 0 Step -1
            If Not started(i).HasExited Then started(i).Kill()
            started(i).WaitForExit()
        Next
        started.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [End](started)
    End Sub

    Public Shared Function Run(command As String, arguments As String) As String
        Dim info As New ProcessStartInfo(command, arguments) With {.RedirectStandardOutput = True, .RedirectStandardError = True}
        Using p = Process.Start(info)
            p.StandardError.ReadToEndAsync()
            Dim output = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output
        End Using
    End Function

    ''' <summary>Polls the condition every 100 ms until it holds or the time is up.</summary>
    Public Shared Function WaitFor(condition As Func(Of Boolean), Optional milliseconds As Integer = 10000) As Boolean
        Dim watch = Stopwatch.StartNew()
        Do
            If condition() Then Return True
            Thread.Sleep(100)
        Loop While watch.ElapsedMilliseconds < milliseconds
        Return False
    End Function

    Public Shared Sub Move(x As Integer, y As Integer)
        Run("xdotool", $"mousemove {x} {y}")
    End Sub

    ''' <summary>Holds the button long enough for the program's 10 ms polling to see it.</summary>
    Public Shared Sub Click(x As Integer, y As Integer, Optional button As Integer = 1)
        Run("xdotool", $"mousemove {x} {y} sleep 0.2 mousedown {button} sleep 0.1 mouseup {button}")
    End Sub

    Public Shared Function Mapped() As Boolean
        Return Run("xwininfo", "-name Sidebar").Contains("IsViewable")
    End Function

    Public Shared Function Strut() As Boolean
        Return Run("xprop", "-name Sidebar _NET_WM_STRUT").Contains("=")
    End Function

    ''' <summary>The tray holds an icon: trayer's panel is at least one icon wide.</summary>
    Public Shared Function TrayIcon() As Boolean
        Return CInt(Regex.Match(Run("xwininfo", "-name panel"), "Width: (\d+)").Groups(1).Value) >= 24
    End Function

    Public Shared Sub ClickTrayIcon()
        Click(12, 12)
    End Sub

    ''' <summary>The screen position of a menu item's label, 16 px right of the menu's left edge.</summary>
    Public Shared Function Item(label As String) As Drawing.Point?
        Dim m = Regex.Match(Run("xwininfo", "-root -tree"), $"""{label}"": \(\)\s+\S+\s+\+(-?\d+)\+(-?\d+)")
        If Not m.Success Then Return Nothing
        Return New Drawing.Point(CInt(m.Groups(1).Value), CInt(m.Groups(2).Value))
    End Function

    Public Shared Function MenuOpen() As Boolean
        Return Item("Block").HasValue
    End Function

    ''' <summary>The menu is open and active, so that a click outside deactivates it.</summary>
    Public Shared Function MenuActive() As Boolean
        Return Run("xwininfo", "-tree -id " & Run("xdotool", "getactivewindow").Trim()).Contains("""Block""")
    End Function

    ''' <summary>Clicks the item right of its text, where a menu at the right edge lies over the sidebar.</summary>
    Public Shared Sub Choose(label As String)
        Dim p = Item(label).Value
        Click(p.X + 60, p.Y + 10)
        WaitFor(Function() Not MenuOpen())
    End Sub

    ''' <summary>The check box beside the Block label is mapped.</summary>
    Public Shared Function Ticked() As Boolean
        Dim tree = Run("xwininfo", "-root -tree")
        Dim boxes = Regex.Matches(tree.Substring(0, tree.IndexOf("""Block""")), "(0x\w+) \(has no name\): \(\)\s+16x16\+0\+2 ")
        Return Run("xwininfo", "-id " & boxes(boxes.Count - 1).Groups(1).Value).Contains("IsViewable")
    End Function

    Public Shared Function Pixel(x As Integer, y As Integer) As String
        Return Regex.Match(Run("import", $"-window root -crop 1x1+{x}+{y} -depth 8 txt:-"), "#\w{6}").Value
    End Function
End Class
