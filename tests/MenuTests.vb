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
                    seen = Process.GetProcessesByName("JC00_5").FirstOrDefault()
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
End Class
