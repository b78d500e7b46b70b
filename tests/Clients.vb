' Starts stand-in game clients from stubs/ for a test, reads the stand-ins' log, and puts back
' the settings and processes that a test changed.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public MustInherit Class WithClients
    Implements IDisposable

    ''' <summary>
    ''' Every instance and every started client share this one log file; the shared constructor puts
    ''' its path in BIGCHAT_STUB_LOG, which processes started later inherit.
    ''' </summary>
    Protected Shared ReadOnly Log As String = IO.Path.Combine(IO.Path.GetTempPath(), "bigchat-stub.log")
    Friend Shared ReadOnly Settings As Global.BigChat.My.MySettings = Global.BigChat.My.MySettings.Default
    ''' <summary>
    ''' Captured when the instance is built, before the test body changes any setting; Dispose
    ''' writes the three values back in this order.
    ''' </summary>
    Private ReadOnly saved As Object() = {Settings.TopMost, Settings.Location, Settings.Dock}
    Private ReadOnly clients As New List(Of Process)
    Private form As frmMain

    Shared Sub New()
        Environment.SetEnvironmentVariable("BIGCHAT_STUB_LOG", Log)
    End Sub

    Protected Function ShownForm() As frmMain
        ' Emptying the log first leaves LogText holding only what is written from this form's
        ' start on, so lines a client wrote before this call are gone.
        IO.File.WriteAllText(Log, "")
        form = New frmMain
        form.Show()
        Return form
    End Function

    Protected Function StartClient(Optional name As String = "moac") As Process
        Dim exe = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/moac"))
        If name <> "moac" Then
            ' A copy under another file name gives the started process a different name; an
            ' existing copy is overwritten.
            Dim copy = IO.Path.Combine(IO.Path.GetTempPath(), "bigchat-clients", name)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(copy))
            IO.File.Copy(exe, copy, True)
            exe = copy
        End If
        Dim p = Process.Start(exe)
        clients.Add(p)
        Return p
    End Function

    Protected Function LogText() As String
        Return IO.File.ReadAllText(Log)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        form?.Dispose()
        For Each p In clients
            p.Kill()
            p.WaitForExit()
        Next
        Settings.TopMost = saved(0)
        Settings.Location = saved(1)
        Settings.Dock = saved(2)
    End Sub
End Class
