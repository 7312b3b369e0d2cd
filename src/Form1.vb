' Lets the cursor hide and show the window of class SideBar_AppBarWindow. On load that window's
' screen rectangle is recorded and its appbar registration is removed. A GetMouse polling thread
' then reports cursor moves and right-clicks, which are marshalled onto the form's thread. Moving
' to the right screen edge restores the window, and moving left of the recorded rectangle
' minimizes it. A right-click over it, or a tray icon click, opens the popupmnu dialog, and the
' chosen index toggles blocking, undocks, shows, hides to the tray or exits.
Imports System.Threading
Imports System.Runtime.InteropServices

Partial Public Class Form1

    ''' <summary>
    ''' Looks the window up by class name only; passing Nothing as the title matches any title, and
    ''' a zero handle means no such window exists.
    ''' </summary>
    Public Declare Function FindWindow Lib "user32" Alias "FindWindowA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpClassName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpWindowName As String) As IntPtr
    ''' <summary>
    ''' Aliased to ShowWindowAsync, so the request is posted without waiting on the target window's
    ''' thread.
    ''' </summary>
    Public Declare Function ShowWindow Lib "user32" Alias "ShowWindowAsync" (ByVal Handle As IntPtr, ByVal swCommand As Integer) As IntPtr
    Public Declare Function SHAppBarMessage Lib "shell32.dll" (ByVal dwMessage As Integer, ByRef pData As APPBARDATA) As IntPtr
    Public Declare Function GetWindowRect Lib "user32" (ByVal hWnd As IntPtr, ByRef rect As RECT) As IntPtr

    ''' <summary>
    ''' Field order matches the Win32 RECT, because GetWindowRect fills it by position.
    ''' </summary>
    Public Structure RECT
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Structure

    ''' <summary>
    ''' Passed ByRef to SHAppBarMessage, so the field order must stay as declared; cbSize is filled
    ''' from Marshal.SizeOf in UnDock.
    ''' </summary>
    Public Structure APPBARDATA
        Public cbSize As Integer
        Public hwnd As IntPtr
        Public uCallbackMessage As IntPtr
        Public uEdge As Integer
        Public rc As RECT
        Public lParam As String
    End Structure

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private SW_SHOWNORMAL As Integer = 1
    Private SW_FORCEMINIMIZE As Integer = 11
    Private ABM_REMOVE As Integer = 1
    ''' <summary>
    ''' Shared state: rc is set only in UnDock and serves as the left boundary in both mouse
    ''' handlers, while hwnd is looked up again on every show or hide.
    ''' </summary>
    Private sidebar As New APPBARDATA
    ''' <summary>
    ''' True while the window is believed shown; it changes only when FindWindow actually finds the
    ''' window.
    ''' </summary>
    Private HideShow As Boolean = True
    ''' <summary>
    ''' Created with the form, so polling starts before Load runs.
    ''' </summary>
    Private WithEvents Mouse As New GetMouse
    ''' <summary>
    ''' When set, cursor moves neither show nor hide the window; menu item 0 toggles it.
    ''' </summary>
    Private blockX As Boolean
    Private popup_open As Boolean
    Private new_Menu As popupmnu

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.nIcon.Visible = False
        UnDock()
    End Sub

    Private Sub Form1_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Me.nIcon.Visible = False
        ' End stops the whole process, including the polling thread, whose loop is never told to
        ' stop.
        Show_W()
        End
    End Sub

    Private Sub Mouse_moved(ByVal X As Integer, ByVal Y As Integer) Handles Mouse.moved
        ' The event arrives on the polling thread. It is handled on the form's own thread, since
        ' Show_W and the menu items change the tray icon, which hangs when done from another.
        If Me.InvokeRequired Then
            ' Invoke is synchronous, so the polling thread waits here while this method re-enters
            ' on the form's thread.
            Me.Invoke(New Action(Of Integer, Integer)(AddressOf Mouse_moved), X, Y)
            Exit Sub
        End If
        If blockX Then
            Exit Sub
        End If
        ' With a screen right edge of 1920, X from 1916 to 1919 restores a hidden window;
        ' otherwise, a shown window is minimized once X falls below rc.left.
        If (X >= Screen.PrimaryScreen.Bounds.Right - 4) And Not HideShow Then
            Show_W()
        ElseIf X < sidebar.rc.left And HideShow Then
            Hide_W()
        End If
    End Sub

    Private Sub Mouse_RMouseClick(ByVal X As Integer, ByVal Y As Integer) Handles Mouse.RMouseClick
        ' As with moves, the menu opens on the form's own thread, and the polling thread waits
        ' until it closes.
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Integer, Integer)(AddressOf Mouse_RMouseClick), X, Y)
            Exit Sub
        End If
        ' The menu opens only while the window is shown and the click lands at or right of its
        ' recorded left edge.
        If HideShow And X >= sidebar.rc.left Then
            OpenMenu(X, Y)
        End If
    End Sub

    Private Sub nIcon_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles nIcon.Click
        OpenMenu(Cursor.Position.X, Cursor.Position.Y)
    End Sub

    Private Sub OpenMenu(ByVal X As Integer, ByVal Y As Integer)
        ' ShowDialog blocks, and this flag stops a tray click from opening a second menu
        ' meanwhile.
        If popup_open Then Exit Sub
        popup_open = True
        new_Menu = New popupmnu
        ' RePos adjusts X and Y ByRef so the menu opens left of or above the cursor near an edge:
        ' with right 1920, X 1850 and width 120, 70 < 120 gives X 1730.
        RePos(X, Y, new_Menu.Size)
        new_Menu.Location = New Point(X, Y)
        new_Menu.blockX = blockX
        new_Menu.ShowDialog()
        popup_open = False
        ' An index of -1 (menu dismissed) matches no case, so nothing changes.
        Select Case new_Menu.index
            Case 0
                blockX = Not blockX
                ' Showing after the toggle keeps the window from staying minimized while moves are
                ' ignored.
                Show_W()
            Case 1
                UnDock()
                Show_W()
            Case 2
                Show_W()
            Case 3
                ' The tray icon gives a way back to the menu while the window is hidden; Show_W
                ' hides the icon again.
                Me.nIcon.Visible = True
                Hide_W()
            Case 4
                Me.Close()
        End Select
        new_Menu.Dispose()

    End Sub

    Private Sub RePos(ByRef curx As Integer, ByRef cury As Integer, ByVal cursz As Drawing.Size)
        If (Screen.PrimaryScreen.Bounds.Right - curx) < cursz.Width Then
            curx = (curx - cursz.Width)
        End If
        If (Screen.PrimaryScreen.Bounds.Bottom - cury) < cursz.Height Then
            cury = (cury - cursz.Height)
        End If
    End Sub

    Private Sub UnDock()
        sidebar.hwnd = FindWindow("SideBar_AppBarWindow", Nothing)
        ' The shell requires cbSize to equal the marshalled size of the structure.
        sidebar.cbSize = Marshal.SizeOf(sidebar)
        GetWindowRect(sidebar.hwnd, sidebar.rc)
        SHAppBarMessage(ABM_REMOVE, sidebar)
    End Sub

    Private Sub Show_W()
        Me.nIcon.Visible = False
        sidebar.hwnd = FindWindow("SideBar_AppBarWindow", Nothing)
        ' A zero handle leaves HideShow unchanged, so the mouse handlers keep their earlier state.
        If sidebar.hwnd.ToInt32 > 0 Then
            ShowWindow(sidebar.hwnd, SW_SHOWNORMAL)
            HideShow = True
        End If
    End Sub

    Private Sub Hide_W()
        sidebar.hwnd = FindWindow("SideBar_AppBarWindow", Nothing)
        If sidebar.hwnd.ToInt32 > 0 Then
            ShowWindow(sidebar.hwnd, SW_FORCEMINIMIZE)
            HideShow = False
        End If
    End Sub

End Class

''' <summary>
''' Polls the cursor and both mouse buttons every 10 ms on its own thread and raises its events on
''' that thread.
''' </summary>
Friend Class GetMouse
    Private Declare Function GetAsyncKeyState Lib "user32" (ByVal vKey As Integer) As Integer

    Public Event moved(ByVal X As Integer, ByVal Y As Integer)
    Public Event RMouseClick(ByVal X As Integer, ByVal Y As Integer)
    Public Event LMouseClick(ByVal X As Integer, ByVal Y As Integer)
    ''' <summary>
    ''' A new thread defaults to foreground, so it keeps running until closed is set or the process
    ''' ends.
    ''' </summary>
    Private mousethrd As New Thread(AddressOf GetCurrent)
    ''' <summary>
    ''' Seeded with the current position so the first moved event needs a real move.
    ''' </summary>
    Public x As Integer = Cursor.Position.X
    Public y As Integer = Cursor.Position.Y
    ''' <summary>
    ''' Button states from the previous poll, used to detect the press edge.
    ''' </summary>
    Private lolmbtn, lormbtn As Boolean
    Private closed As Boolean

    Public Sub New()
        mousethrd.Start()
    End Sub

    Public Sub Dispose()
        closed = True
    End Sub

    Public Sub GetCurrent()
        Dim tmpx, tmpy As Integer
        While Not closed
            tmpx = Cursor.Position.X
            tmpy = Cursor.Position.Y
            '
            If ((GetAsyncKeyState(1) And &H8000) <> 0) And Not lolmbtn Then
                RaiseEvent LMouseClick(tmpx, tmpy)
            End If
            lolmbtn = ((GetAsyncKeyState(1) And &H8000) <> 0)
            '
            If ((GetAsyncKeyState(2) And &H8000) <> 0) And Not lormbtn Then
                ' Handlers run on this thread, so polling pauses until Form1's handler returns.
                RaiseEvent RMouseClick(tmpx, tmpy)
            End If
            lormbtn = ((GetAsyncKeyState(2) And &H8000) <> 0)
            '
            If (tmpx <> x) Or (tmpy <> y) Then
                RaiseEvent moved(tmpx, tmpy)
                x = tmpx
                y = tmpy
            End If
            ' The 10 ms sleep allows at most about 100 polls per second.
            Thread.Sleep(10)
        End While
    End Sub

End Class
