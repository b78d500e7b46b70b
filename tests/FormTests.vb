' One test a job, each through a shown frmMain driven by its own menu items and events.
Public Class FormTests
    Inherits WithClients

    ''' <summary>
    ''' Calls a non-public instance method of the form by name through reflection, so protected
    ''' handlers such as OnMouseDown or WndProc can be driven without real input.
    ''' </summary>
    Private Shared Sub Raise(f As frmMain, method As String, ParamArray args As Object())
        GetType(frmMain).GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, args)
    End Sub

    ''' <summary>
    ''' Opens the context menu and its Select Alt drop-down, then closes the menu and returns the
    ''' items as they stand after opening; tests call it again after each change to see a fresh
    ''' list.
    ''' </summary>
    Private Shared Function OpenSelectAlt(f As frmMain) As ToolStripMenuItem()
        f.ctMenu.Show(f, Point.Empty)
        f.SelectAltToolStripMenuItem.ShowDropDown()
        Dim items = f.SelectAltToolStripMenuItem.DropDownItems.Cast(Of ToolStripMenuItem).ToArray()
        f.ctMenu.Close()
        Return items
    End Function

    <Fact>
    Public Sub StartOpensBorderlessAtTheSavedPlaceWithItsMenu()
        Settings.Location = New Point(123, 45)
        Settings.TopMost = True
        Dim f = ShownForm()
        Assert.Equal(FormBorderStyle.None, f.FormBorderStyle)
        Assert.Equal(New Point(123, 45), f.Location)
        Assert.True(f.TopMost)
        Assert.NotNull(f.BackgroundImage)
        Assert.NotNull(f.Icon)
        Dim items = f.ctMenu.Items.Cast(Of ToolStripItem)
        Assert.Equal({"Select Alt", "Settings", "Quit"}, items.Select(Function(i) i.Text))
        Assert.All(items, Sub(i) Assert.NotNull(i.Image))
    End Sub

    <Fact>
    Public Sub SelectAltListsClientsAndKeepsTheChoice()
        Dim f = ShownForm()
        Dim items = OpenSelectAlt(f)
        ' With no client running, the list holds the single "Someone" entry, and it is checked.
        Assert.Equal("Someone", items.Single().Text)
        Assert.True(items(0).Checked)

        Dim client = StartClient()
        items = OpenSelectAlt(f)
        Assert.Equal(2, items.Length)
        ' The client's item carries its Process in Tag; Ids are compared because the form holds
        ' its own Process object.
        Assert.Equal(client.Id, DirectCast(items(1).Tag, Process).Id)
        items(1).PerformClick()
        items = OpenSelectAlt(f)
        Assert.Equal({False, True}, items.Select(Function(i) i.Checked))
        Assert.Contains("DwmRegisterThumbnail", LogText())

        ' Choosing "Someone" again moves the check back to the first item.
        items(0).PerformClick()
        Assert.Equal({True, False}, OpenSelectAlt(f).Select(Function(i) i.Checked))
    End Sub

    <Fact>
    Public Sub LoadChoosesTheOnlyClientAndShowsItsChat()
        ' The client is started before the form so that loading finds exactly one client and picks
        ' it without a click.
        StartClient()
        Dim f = ShownForm()
        Assert.Contains("DwmRegisterThumbnail", LogText())
        ' The thumbnail's source rectangle must appear in the log exactly as these four numbers.
        Assert.Contains("source=224,436,625,600", LogText())
        Assert.True(OpenSelectAlt(f)(1).Checked)
    End Sub

    <Fact>
    Public Sub TopMostItemFlipsTheSettingAndTheForm()
        Settings.TopMost = False
        Dim f = ShownForm()
        ' Mono's bindings don't follow PropertyChanged, so the test reads the binding itself.
        f.TopMostToolStripMenuItem.PerformClick()
        f.DataBindings("TopMost").ReadValue()
        Assert.True(Settings.TopMost)
        Assert.True(f.TopMost)
        f.TopMostToolStripMenuItem.PerformClick()
        f.DataBindings("TopMost").ReadValue()
        Assert.False(Settings.TopMost)
        Assert.False(f.TopMost)
    End Sub

    <Fact>
    Public Sub MaximizeFillsTheScreenUnderTheMouseAlsoOnDoubleClick()
        Settings.Location = New Point(200, 150)
        Settings.Dock = True
        Dim f = ShownForm()
        ' Taken from the screen under the mouse at this moment, so the mouse must stay on the same
        ' screen during the test.
        Dim area = Screen.FromPoint(Control.MousePosition).WorkingArea
        f.MaximizeToolStripMenuItem.PerformClick()
        Assert.Equal(area.Location, f.Location)
        ' Maximizing also turns the Dock setting off.
        Assert.False(Settings.Dock)
        ' Mono on 64-bit reads a maximized window back as normal, so the item's restore branch
        ' can't be seen here: a double-click maximizes again.
        f.Location = New Point(300, 300)
        Raise(f, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal(area.Location, f.Location)
    End Sub

    <Fact>
    Public Sub DockItemFlipsTheSettingAndTheTimer()
        Settings.Dock = False
        Dim f = ShownForm()
        f.DockToolStripMenuItem.PerformClick()
        Assert.True(Settings.Dock)
        Assert.True(f.tmrDock.Enabled)
        f.DockToolStripMenuItem.PerformClick()
        Assert.False(Settings.Dock)
        Assert.False(f.tmrDock.Enabled)
    End Sub

    <Fact>
    Public Sub DraggingMovesTheFormByTheMouseTravel()
        Settings.Location = New Point(100, 100)
        Dim f = ShownForm()
        ' Down at (10,10), then a move to (30,25), is a travel of (20,15), so the form goes from
        ' (100,100) to (120,115).
        Raise(f, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
        Raise(f, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 30, 25, 0))
        Raise(f, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 30, 25, 0))
        Assert.Equal(New Point(120, 115), f.Location)
        ' After the button is released, a move with no button must leave the form where it is.
        Raise(f, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 50, 50, 0))
        Assert.Equal(New Point(120, 115), f.Location)
    End Sub

    <Fact>
    Public Sub MouseWheelScrollsTheClientsChat()
        StartClient()
        Dim f = ShownForm()
        Raise(f, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 5, 5, 120))
        Raise(f, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 5, 5, -120))
        ' One wheel notch up and then one down must give these two SendMessage lines, adjacent and
        ' in that order.
        Assert.Contains("SendMessage 0 0x100 33 0" & vbLf & "SendMessage 0 0x100 34 0", LogText())
    End Sub

    <Fact>
    Public Sub RestoreAndMaximizeCommandsPutTheFormBack()
        Settings.Location = New Point(60, 70)
        Dim f = ShownForm()
        ' Each of the two system command values, sent as message &H112 through WndProc after the
        ' form is moved to (300,300), must bring it back to the saved location (60,70).
        For Each sysCommand As Integer In {&HF120, &HF030}
            f.Location = New Point(300, 300)
            Raise(f, "WndProc", Message.Create(f.Handle, &H112, New IntPtr(sysCommand), IntPtr.Zero))
            Assert.Equal(New Point(60, 70), f.Location)
        Next
    End Sub

    <Fact>
    Public Sub QuitClosesAndKeepsTheLastNormalLocation()
        Dim f = ShownForm()
        ' The location is changed after showing, so Quit must copy the form's current location
        ' into Settings.Location, not the value it started with.
        f.Location = New Point(250, 180)
        f.QuitToolStripMenuItem.PerformClick()
        Assert.True(f.IsDisposed)
        Assert.Equal(New Point(250, 180), Settings.Location)
    End Sub
End Class
