' The rules that the jobs rest on: which processes are game clients, and what Extensions reads
' of a process.
Public Class RuleTests
    Inherits WithClients

    <Fact>
    Public Sub ListProcessesTakesOnlyTheClientNames()
        Dim wanted = {StartClient("new").Id, StartClient("Knights of Astonia").Id}
        StartClient("moacx")
        Assert.Equal(wanted, ShownForm().listProcesses().Select(Function(p) p.Id))
    End Sub

    <Fact>
    Public Sub ExtensionsReadTheProcess()
        Dim first = StartClient()
        Dim second = StartClient()
        Assert.Equal("", first.Name())
        Assert.Equal(IO.Path.GetFullPath(first.StartInfo.FileName), first.Path())
        Assert.NotNull(first.GetIcon())
        Assert.Same(first.GetIcon(), second.GetIcon())
    End Sub
End Class
