''' <summary>
''' One test for each thing the program does, then the rules they rest on, each through the
''' program as run.sh starts it. The sidebar stand-in is docked at x 1770 to 1920 of the
''' 1920x1080 screen.
''' </summary>
Public Class Jobs
    Implements IClassFixture(Of Desktop), IDisposable

    Private ReadOnly started As New List(Of Process)
    Private program As Process

    Public Sub Dispose() Implements IDisposable.Dispose
        [End](started)
    End Sub

    Private Sub StartProgram(Optional sidebar As Boolean = True)
        program = Desktop.StartProgram(started, sidebar)
    End Sub

    Private Function OpenMenu(x As Integer, y As Integer) As Boolean
        Click(x, y, 3)
        Return WaitFor(AddressOf MenuActive)
    End Function

    ''' <summary>Hides the sidebar with the Hide item of the menu opened on it.</summary>
    Private Sub HideByMenu()
        Assert.True(OpenMenu(1850, 500))
        Choose("Hide")
        Assert.True(WaitFor(Function() Not Mapped()))
    End Sub

    <Fact>
    Public Sub StartUndocksAndShowsNothingOfItsOwn()
        StartProgram()
        Assert.True(WaitFor(Function() Not Strut()))
        Assert.True(Mapped())
        Assert.True(WaitFor(Function() Not TrayIcon()))
        ' The main form lies at the top left; with its opacity 0 the desktop shows through.
        Assert.True(WaitFor(Function() Pixel(60, 10) = Pixel(900, 900)))
    End Sub

    <Fact>
    Public Sub PointerLeftOfSidebarHidesIt()
        StartProgram()
        Move(1000, 500)
        Assert.True(WaitFor(Function() Not Mapped()))
    End Sub

    <Fact>
    Public Sub PointerWithin4PixelsOfRightEdgeShowsIt()
        StartProgram()
        Move(1000, 500)
        Assert.True(WaitFor(Function() Not Mapped()))
        Move(1915, 500)
        Assert.False(WaitFor(AddressOf Mapped, 1000))
        Move(1916, 500)
        Assert.True(WaitFor(AddressOf Mapped))
        ' After the Hide item the pointer shows it too, and the tray icon goes.
        HideByMenu()
        Move(1916, 500)
        Assert.True(WaitFor(AddressOf Mapped))
        Assert.True(WaitFor(Function() Not TrayIcon()))
    End Sub

    <Fact>
    Public Sub RightClickAtBottomRightOpensMenuMovedInsideWithHighlight()
        StartProgram()
        Assert.True(OpenMenu(1850, 1050))
        ' Moved left and up by its own size, as it would pass the right and bottom edges.
        Dim block = Item("Block").Value
        Assert.InRange(block.X - 16, 1850 - 120, 1850 - 94)
        Assert.InRange(block.Y + 108, 1050 - 20, 1050)
        Dim undock = Item("UnDock").Value
        Dim normal = Pixel(undock.X + 60, undock.Y + 10)
        Move(undock.X + 60, undock.Y + 10)
        Assert.True(WaitFor(Function() Pixel(undock.X + 60, undock.Y + 10) <> normal))
    End Sub

    <Fact>
    Public Sub BlockKeepsSidebarShownAndTicksItsItem()
        StartProgram()
        Assert.True(OpenMenu(1850, 500))
        Assert.False(Ticked())
        Choose("Block")
        Move(1000, 500)
        Assert.False(WaitFor(Function() Not Mapped(), 1000))
        Assert.True(OpenMenu(1850, 500))
        Assert.True(Ticked())
    End Sub

    <Fact>
    Public Sub UnDockRemovesRetakenEdgeAndShows()
        StartProgram()
        HideByMenu()
        Run("xprop", "-name Sidebar -f _NET_WM_STRUT 32c -set _NET_WM_STRUT 0,150,0,0")
        Assert.True(Strut())
        ClickTrayIcon()
        Assert.True(WaitFor(AddressOf MenuActive))
        Choose("UnDock")
        Assert.True(WaitFor(Function() Not Strut()))
        Assert.True(WaitFor(AddressOf Mapped))
    End Sub

    <Fact>
    Public Sub ShowShowsSidebarAndHidesTrayIcon()
        StartProgram()
        HideByMenu()
        ClickTrayIcon()
        Assert.True(WaitFor(AddressOf MenuActive))
        Choose("Show")
        Assert.True(WaitFor(AddressOf Mapped))
        Assert.True(WaitFor(Function() Not TrayIcon()))
    End Sub

    <Fact>
    Public Sub HideHidesSidebarAndShowsTrayIcon()
        StartProgram()
        HideByMenu()
        Assert.True(WaitFor(AddressOf TrayIcon))
        ' The tray icon is the way back to the menu: right-click opens it only while shown.
        Click(1850, 500, 3)
        Assert.False(WaitFor(AddressOf MenuOpen, 1000))
    End Sub

    <Fact>
    Public Sub TrayIconOpensMenuAtPointer()
        StartProgram()
        HideByMenu()
        Assert.True(WaitFor(AddressOf TrayIcon))
        ClickTrayIcon()
        Assert.True(WaitFor(AddressOf MenuActive))
        ' At the top left the menu passes no edge and stays at the pointer.
        Dim block = Item("Block").Value
        Assert.InRange(block.X - 16, 12, 22)
        Assert.InRange(block.Y, 12, 22)
    End Sub

    <Fact>
    Public Sub ExitShowsSidebarRemovesTrayIconAndEnds()
        StartProgram()
        HideByMenu()
        ClickTrayIcon()
        Assert.True(WaitFor(AddressOf MenuActive))
        Choose("Exit")
        Assert.True(program.WaitForExit(10000))
        Assert.True(Mapped())
        Assert.True(WaitFor(Function() Not TrayIcon()))
    End Sub

    <Fact>
    Public Sub ClickOutsideClosesMenuAndRunsNoItem()
        StartProgram()
        Assert.True(OpenMenu(1850, 500))
        Click(600, 600)
        Assert.True(WaitFor(Function() Not MenuOpen()))
        ' No item ran: the program runs, Block is off so the pointer's move hid the sidebar, and
        ' the tray icon stays hidden.
        Assert.False(program.HasExited)
        Assert.True(WaitFor(Function() Not Mapped()))
        Assert.True(WaitFor(Function() Not TrayIcon()))
    End Sub

    <Fact>
    Public Sub BlockHoldsOffShowingUntilToggledOff()
        StartProgram()
        Assert.True(OpenMenu(1850, 500))
        Choose("Block")
        HideByMenu()
        Move(1919, 500)
        Assert.False(WaitFor(AddressOf Mapped, 1000))
        ClickTrayIcon()
        Assert.True(WaitFor(AddressOf MenuActive))
        Choose("Block")
        Assert.True(WaitFor(AddressOf Mapped))
        Move(1000, 500)
        Assert.True(WaitFor(Function() Not Mapped()))
    End Sub

    <Fact>
    Public Sub WithoutSidebarKeepsRunningAndShownState()
        StartProgram(sidebar:=False)
        Move(1000, 500)
        Move(1919, 500)
        ' Hide finds no window and leaves the state shown, so right-click still opens the menu.
        Assert.True(OpenMenu(1000, 500))
        Choose("Hide")
        Assert.True(WaitFor(AddressOf TrayIcon))
        Assert.True(OpenMenu(1000, 500))
        Assert.False(program.HasExited)
    End Sub
End Class
