Imports Xunit

Public Class MenuTests
    ' A button of the menu starts its program from the program folder and waits until it ends.
    <Fact>
    Public Sub ButtonStartsItsProgramAndWaits()
        If RanInProgramFolder(Me) Then Return
        Dim menu As New MenuK.frmMenuK
        menu.Show()
        Dim seen As Process = Nothing
        Dim watcher As New Threading.Thread(
            Sub()
                Do While seen Is Nothing
                    seen = Started("JC00_5.exe")
                    Threading.Thread.Sleep(100)
                Loop
                Threading.Thread.Sleep(2000)
                seen.Kill()
            End Sub)
        watcher.Start()
        menu.cmdDataFukkyuu.PerformClick()
        Assert.NotNull(seen)
        Assert.True(seen.HasExited)
    End Sub

    ' The process of this folder whose command line names the program (Mono names started programs after its own binary).
    Private Function Started(program As String) As Process
        For Each p In Process.GetProcesses()
            Dim cmdline = "/proc/" & p.Id & "/cmdline"
            If IO.File.Exists(cmdline) AndAlso IO.File.ReadAllText(cmdline).Contains(program) AndAlso
                Mono.Unix.UnixPath.ReadLink("/proc/" & p.Id & "/cwd") = Folder Then Return p
        Next
        Return Nothing
    End Function
End Class
