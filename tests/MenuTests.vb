Imports Xunit

Public Class MenuTests
    <Fact>
    Public Sub Trivial()
        Assert.Equal("", System.Windows.Forms.Application.StartupPath & "|" & Environment.CurrentDirectory & "|" & System.Threading.Thread.CurrentThread.GetApartmentState().ToString)
    End Sub
End Class
