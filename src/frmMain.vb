' Shows a live DWM thumbnail of one region of another process's main window inside this borderless
' form, and lets the user pick that process from a menu, drag the form, maximize it and optionally
' dock it to the chosen window. The selected process is held in AltPP, and every path that changes
' it or the form's size ends by calling doThumb, which replaces the single registered thumbnail in
' thumb. WndProc and the maximize menu share restoreLoc, which is read from and written back to
' My.Settings.Location. Mouse-wheel turns and the end of each drag are passed back to the chosen
' process's window.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Public Class frmMain
    ''' <summary>
    ''' The currently chosen source process, or Nothing when the "Someone" entry is selected.
    ''' </summary>
    Dim AltPP As Process = Nothing
    Public MoveForm As Boolean
    Public MoveForm_MousePosition As Point

    'thumbnail
    Dim thumb As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' Sequential layout lets this structure be passed ByRef to DwmUpdateThumbnailProperties. Each
    ''' member takes effect only when its flag is set in dwFlags.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure DWM_THUMBNAIL_PROPERTIES

        Public dwFlags As DwmThumbnailFlags
        Public rcDestination As Rectangle
        Public rcSource As Rectangle
        Public opacity As Byte
        Public fVisible As Boolean
        Public fSourceClientAreaOnly As Boolean
    End Structure
    <FlagsAttribute>
    Enum DwmThumbnailFlags As UInt32
        DWM_TNP_RECTDESTINATION = &H1
        DWM_TNP_RECTSOURCE = &H2
        DWM_TNP_OPACITY = &H4
        DWM_TNP_VISIBLE = &H8
        DWM_TNP_SOURCECLIENTAREAONLY = &H10
    End Enum
    Public Declare Function DwmRegisterThumbnail Lib "dwmapi.dll" (ByVal Dest As IntPtr, ByVal Src As IntPtr, ByRef Thumb As IntPtr) As Integer
    Public Declare Function DwmUpdateThumbnailProperties Lib "dwmapi.dll" (ByVal hThumbnail As IntPtr, ByRef props As DWM_THUMBNAIL_PROPERTIES) As Integer
    Public Declare Function DwmUnregisterThumbnail Lib "dwmapi.dll" (ByVal Thumb As IntPtr) As Integer

    'close function
    Private Const MF_BYCOMMAND = &H0
    Private Const WM_SYSCOMMAND = &H112
    Private Const SC_SIZE As Integer = &HF000&
    Private Const SC_MAXIMIZE As Integer = &HF030&
    Private Const SC_CLOSE As Integer = &HF060&
    Private Const SC_RESTORE As Integer = &HF120&
    ''' <summary>
    ''' Read once, when the form's fields are initialized, and reused by mangleSysMenu.
    ''' </summary>
    Dim hSysMenu As IntPtr = GetSystemMenu(Me.Handle, 0)
    Public Enum WindowStyles As Long
        WS_BORDER = &H800000L 'The window has a thin-line border.
        WS_CAPTION = &HC00000L 'The window has a title bar (includes the WS_BORDER style).
        WS_CHILD = &H40000000L 'The window is a child window. 
        WS_CLIPCHILDREN = &H2000000L 'Clips child windows relative to each other
        WS_CLIPSIBLINGS = &H4000000L 'Clips sibling windows relative to each other
        WS_DISABLED = &H8000000L 'The window is initially disabled.
        WS_DLGFRAME = &H400000L 'The window has a border of a style typically used with dialog boxes.
        WS_GROUP = &H20000L 'The window is the first control of a group of controls.
        WS_HSCROLL = &H100000L 'The window has a horizontal scroll bar.
        WS_MAXIMIZE = &H1000000L 'The window is initially maximized.
        WS_MAXIMIZEBOX = &H10000L 'The window has a maximize button.
        WS_MINIMIZE = &H20000000L 'The window is initially minimized.
        WS_MINIMIZEBOX = &H20000L 'The window has a minimize button.
        WS_OVERLAPPED = &H0L 'The window is an overlapped window.
        WS_OVERLAPPEDWINDOW = &HCF0000L 'The window is an overlapped window.
        WS_POPUP = &H80000000L 'The window is a pop-up window.
        WS_POPUPWINDOW = &H80880000L 'The window is a pop-up window.
        WS_SIZEFRAME = &H40000L 'The window has a sizing border.
        WS_SYSMENU = &H80000L 'The window has a window menu on its title bar (WS_CAPTION must also be specified.
        WS_TABSTOP = &H10000L 'The window is a control that can receive the keyboard focus when the user presses the TAB key
        WS_VISIBLE = &H10000000L 'The window is initially visible.
        WS_VSCROLL = &H200000L 'The window has a vertical scroll bar.
    End Enum

    Private Declare Function GetSystemMenu Lib "user32" (ByVal hwnd As Integer, ByVal bRevert As Integer) As Integer
    Private Declare Function ModifyMenuA Lib "user32" (ByVal hMenu As Integer, ByVal uItem As Integer, ByVal fByPos As Integer, ByVal newID As Integer, ByVal lpNewIem As String) As Boolean
    Private Declare Function SetMenuItemBitmaps Lib "user32" (ByVal hMenu As Integer, ByVal uitem As Integer, ByVal fByPos As Integer, ByVal hBitmapUnchecked As Integer, ByVal hBitmapChecked As Integer) As Boolean
    Private Declare Function InsertMenuA Lib "user32" (ByVal hMenu As Integer, ByVal nPosition As Integer, ByVal wFlags As Integer, ByVal uIDNewItem As Integer, ByVal lpNewItem As String) As Boolean
    Private Declare Function RemoveMenu Lib "user32" (ByVal hMenu As Integer, ByVal nPosition As Integer, ByVal wFlags As Integer) As Integer
    Private Declare Function SetMenuDefaultItem Lib "user32" (ByVal hMenu As Integer, ByVal uItem As Integer, ByVal fByPos As Integer) As Boolean

    <DllImport("user32.dll", EntryPoint:="SetWindowLong")>
    Private Shared Function SetWindowLong(ByVal hwnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As UInt32) As Integer
    End Function
    <DllImport("user32.dll", EntryPoint:="GetWindowLong")>
    Private Shared Function GetWindowLong(ByVal hwnd As IntPtr, ByVal nIndex As Integer) As UInt32
    End Function
    <DllImport("user32.dll", EntryPoint:="GetWindowRect")>
    Private Shared Function GetWindowRect(ByVal hWnd As IntPtr, ByRef lpRect As Rectangle) As Boolean
    End Function

    ''' <summary>
    ''' Used only by the mouse-wheel handler, which posts WM_KEYDOWN page keys to the chosen window.
    ''' </summary>
    Private Declare Auto Function SendMessage Lib "user32.dll" (hWnd As IntPtr, Msg As UInt32, wParam As IntPtr, lParam As IntPtr) As Boolean
    Const WM_KEYDOWN As Integer = &H100

    ''' <summary>
    ''' Where the form returns after leaving maximized state; it is saved back to settings when the
    ''' form closes.
    ''' </summary>
    Private restoreLoc As Point = My.Settings.Location

    ''' <summary>
    ''' Each menu entry carries its process in Tag, so the "Someone" entry with Tag Nothing clears
    ''' the selection and unregisters the thumbnail.
    ''' </summary>
    Private Sub SelectAlt_Click(sender As ToolStripMenuItem, e As EventArgs) Handles SomeoneToolStripMenuItem.Click
        AltPP = sender.Tag

        If AltPP IsNot Nothing Then
            doThumb()
        Else
            DwmUnregisterThumbnail(thumb)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list on every opening so it shows only processes running at that moment. Old
    ''' items and their images are disposed before Clear so their handles are released.
    ''' </summary>
    Private Sub SelectAltToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles SelectAltToolStripMenuItem.DropDownOpening
        For Each item As ToolStripItem In SelectAltToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem).ToList()
            item.Image?.Dispose()
            item.Dispose()
        Next
        SelectAltToolStripMenuItem.DropDownItems.Clear()
        SelectAltToolStripMenuItem.DropDownItems.Add(New ToolStripMenuItem("Someone", Nothing, AddressOf SelectAlt_Click) With {.Tag = Nothing, .Checked = AltPP Is Nothing})
        For Each p In listProcesses()
            ' An entry is checked only when its Id equals the selected Id. When nothing is
            ' selected the comparison is Nothing and If() turns it into False.
            SelectAltToolStripMenuItem.DropDownItems.Add(New ToolStripMenuItem(p.Name, p.GetIconImage, AddressOf SelectAlt_Click) With {
                                                         .Tag = p,
                                                         .Checked = If(AltPP?.Id = p.Id, False)})
        Next
    End Sub
    ''' <summary>
    ''' Gathers processes with any of three names and drops those whose main window title starts
    ''' with "Someone". It orders the rest by Name and keeps only those whose window class is one of
    ''' the three listed values.
    ''' </summary>
    Public Function listProcesses() As List(Of Process)
        Dim ps As List(Of Process) = New List(Of Process)
        For Each p In Process.GetProcessesByName("moac").Concat(Process.GetProcessesByName("new")).Concat(Process.GetProcessesByName("Knights of Astonia")).Where(Function(x) Not x.MainWindowTitle.StartsWith("Someone")).OrderBy(Function(x) x.Name)
            If {"MAINWNDMOAC", "MAINWNDASTONIA", ""}.Contains(p.GetWindowClass()) Then
                ps.Add(p)
            End If
        Next
        Return ps
    End Function
    Public Sub MoveForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            MoveForm = True
            MoveForm_MousePosition = e.Location
        End If
    End Sub

    ''' <summary>
    ''' e.Location is relative to the form, so adding the offset from the press point moves the form
    ''' by the drag distance. A press at (10,20) followed by a move reported at (15,18) shifts the
    ''' form by (5,-2).
    ''' </summary>
    Public Sub MoveForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If MoveForm Then
            Me.Location = Me.Location + (e.Location - MoveForm_MousePosition)
        End If
    End Sub

    Public Sub MoveForm_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            MoveForm = False
            ' Returns focus to the chosen window after a drag, provided that process is still
            ' running.
            If AltPP IsNot Nothing AndAlso Not AltPP.HasExited Then AppActivate(AltPP.Id)
        End If
    End Sub

    ''' <summary>
    ''' All five flags are set, so the destination, source region, full opacity, visibility and the
    ''' client-area-only option are all applied.
    ''' </summary>
    Private Sub doThumb()
        Dim props As New DWM_THUMBNAIL_PROPERTIES
        props.dwFlags = DwmThumbnailFlags.DWM_TNP_RECTDESTINATION Or DwmThumbnailFlags.DWM_TNP_RECTSOURCE Or DwmThumbnailFlags.DWM_TNP_OPACITY Or DwmThumbnailFlags.DWM_TNP_VISIBLE Or DwmThumbnailFlags.DWM_TNP_SOURCECLIENTAREAONLY
        props.opacity = 255
        props.fVisible = True
        props.rcSource = New Rectangle(224, 436, 625, 600)
        ' Read as left, top, right and bottom, these values make the thumbnail fill the form from
        ' its top-left corner. doThumb is called again after every size change so the thumbnail
        ' keeps matching the form.
        props.rcDestination = New Rectangle(0, 0, Size.Width, Size.Height)
        props.fSourceClientAreaOnly = True

        ' Unregistering first keeps at most one thumbnail registered. Without it, each call would
        ' leave the previous thumbnail drawn on the form.
        If AltPP IsNot Nothing Then
            DwmUnregisterThumbnail(thumb)
            DwmRegisterThumbnail(Me.Handle, AltPP.MainWindowHandle, thumb)
            DwmUpdateThumbnailProperties(thumb, props)
        End If
    End Sub

    ''' <summary>
    ''' Index -16 is GWL_STYLE. OR-ing in WS_SYSMENU and WS_MINIMIZEBOX gives the borderless form a
    ''' window menu; the menu's Close item is then relabelled and made the default, and its Size
    ''' item is removed.
    ''' </summary>
    Public Sub mangleSysMenu()
        SetWindowLong(Me.Handle, -16, GetWindowLong(Me.Handle, -16) Or WindowStyles.WS_SYSMENU Or WindowStyles.WS_MINIMIZEBOX)
        If hSysMenu <> 0 Then
            ModifyMenuA(hSysMenu, SC_CLOSE, MF_BYCOMMAND, SC_CLOSE, "&Close")
            SetMenuItemBitmaps(hSysMenu, SC_CLOSE, MF_BYCOMMAND, 5, IntPtr.Zero)
            SetMenuDefaultItem(hSysMenu, SC_CLOSE, MF_BYCOMMAND)
            RemoveMenu(hSysMenu, SC_SIZE, MF_BYCOMMAND)
        End If
    End Sub
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            Case WM_SYSCOMMAND
                Select Case m.WParam
                    ' The base handler runs first so the state change happens, and then the
                    ' position is forced back to restoreLoc and the thumbnail is resized. Return
                    ' skips the second base call at the end.
                    Case SC_RESTORE, SC_MAXIMIZE
                        MyBase.WndProc(m)
                        Me.Location = restoreLoc
                        doThumb()
                        Return
                End Select
        End Select
        MyBase.WndProc(m)
    End Sub


    ''' <summary>
    ''' A source is chosen automatically only when exactly one matching process exists, and docking
    ''' starts only in that case.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ps = listProcesses()
        If ps.Count = 1 Then
            AltPP = ps(0)
            If My.Settings.Dock Then
                doDock()
                tmrDock.Enabled = True
            End If
        End If

        mangleSysMenu()
        doThumb()
    End Sub

    Private Sub QuitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QuitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub TopMostToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TopMostToolStripMenuItem.Click
        My.Settings.TopMost = Not My.Settings.TopMost
    End Sub

    Private Sub SettingsToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles SettingsToolStripMenuItem.DropDownOpening
        MaximizeToolStripMenuItem.Checked = Me.WindowState = FormWindowState.Maximized
        DockToolStripMenuItem.Checked = My.Settings.Dock
    End Sub

    ''' <summary>
    ''' The setting and the timer are toggled together so the form follows the window only while
    ''' docking is on.
    ''' </summary>
    Private Sub DockToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DockToolStripMenuItem.Click
        My.Settings.Dock = Not My.Settings.Dock
        tmrDock.Enabled = My.Settings.Dock
    End Sub

    ''' <summary>
    ''' GetWindowRect fills the Rectangle fields in RECT order, so r.Height holds the bottom edge. A
    ''' window with left 100 and bottom 800 places this form at (102, 797).
    ''' </summary>
    Private Sub doDock()
        If AltPP IsNot Nothing AndAlso Not AltPP.HasExited Then
            Dim r As Rectangle
            GetWindowRect(AltPP.MainWindowHandle, r)
            Me.Location = New Point(r.Left + 2, r.Height - 3)
        End If
    End Sub


    ''' <summary>
    ''' Maximizing clears the Dock setting without stopping the timer, and this check keeps ticks
    ''' from moving the form in that state.
    ''' </summary>
    Private Sub tmrDock_Tick(sender As Object, e As EventArgs) Handles tmrDock.Tick
        If My.Settings.Dock Then doDock()
    End Sub

    Private Sub frmMain_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseWheel
        ' A positive delta sends PageUp and any other delta sends PageDown to the chosen window.
        If AltPP IsNot Nothing AndAlso Not AltPP.HasExited Then SendMessage(AltPP.MainWindowHandle, WM_KEYDOWN, If(e.Delta > 0, Keys.PageUp, Keys.PageDown), 0)
    End Sub

    ''' <summary>
    ''' Toggles between normal and maximized. Before maximizing it saves restoreLoc so it can return
    ''' there later, and it finishes by resizing the thumbnail.
    ''' </summary>
    Private Sub MaximizeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MaximizeToolStripMenuItem.Click
        If Me.WindowState = FormWindowState.Normal Then
            restoreLoc = Me.Location
            For Each scr As Screen In Screen.AllScreens
                If scr.Bounds.Contains(MousePosition) Then
                    ' MaximizedBounds is taken relative to the screen's own bounds. With a
                    ' 40-pixel bar at the top of a screen whose top is 0, the working area top of
                    ' 40 gives y = 40 and the working area's height.
                    Me.MaximizedBounds = New Rectangle(scr.WorkingArea.Left - scr.Bounds.Left, scr.WorkingArea.Top - scr.Bounds.Top, scr.WorkingArea.Width, scr.WorkingArea.Height)
                    Me.Location = scr.WorkingArea.Location
                    Me.WindowState = FormWindowState.Maximized
                    Exit For
                End If
            Next
            ' Docking is switched off so the dock timer does not pull the maximized form away.
            My.Settings.Dock = False
        Else
            Me.Location = restoreLoc
            Me.WindowState = FormWindowState.Normal
        End If
        doThumb()
    End Sub

    ''' <summary>
    ''' A double-click does the same as the Maximize menu item.
    ''' </summary>
    Private Sub frmMain_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        MaximizeToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>
    ''' The location is recorded only in normal state, so closing while maximized keeps the earlier
    ''' restore point.
    ''' </summary>
    Private Sub frmMain_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        If Me.WindowState = FormWindowState.Normal Then
            restoreLoc = Me.Location
        End If
    End Sub
    ''' <summary>
    ''' Persists the restore point so the next start reads it into restoreLoc.
    ''' </summary>
    Private Sub frmMain_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        My.Settings.Location = restoreLoc
    End Sub
End Class
