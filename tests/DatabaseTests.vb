Imports Xunit
Imports JB00

' The member lookup and balances every part starts with, through the commonApp module as a program
' compiles it (here 001_JB00's).
Public Class DatabaseTests
    ''' <summary>
    ''' Empty member and branch arguments load member 00001 of year 2026; member 00001 with branch 2
    ''' loads that branch's fields, and branch 9 makes the lookup return 1.
    ''' </summary>
    <Fact>
    Public Sub MemberLookupFirstRowAndBranch()
        If RanInProgramFolder(Me) Then Return
        objKaiinn = New clsKaiinn
        Assert.Equal(0, fnApp_GetKaiinnInfo("", ""))
        Assert.Equal("00001", objKaiinn.KaiinnNo)
        Assert.Equal(2026, objKaiinn.Nen)
        Assert.Equal(0, fnApp_GetKaiinnInfo("00001", "2"))
        Assert.Equal(1, objKaiinn.Div)
        Assert.Equal("商号2", objKaiinn.Syougou)
        Assert.Equal(1, fnApp_GetKaiinnInfo("00001", "9"))
    End Sub

    <Fact>
    Public Sub CashBalanceBeforeADate()
        If RanInProgramFolder(Me) Then Return
        Journal(20260110, 1100, 5501, 50000)
        Journal(20260120, 5900, 1100, 12000)
        Journal(20260301, 1100, 5501, 7000)
        Execute("UPDATE MST_KAMOKU SET KAMOKU_KISYUZAN = 1000 WHERE KAIINN_SNO = 1 AND MKAMOKU_CD = 1100")
        objKaiinn = New clsKaiinn : objKamoku = New clsKamoku
        fnApp_GetKaiinnInfo("", "")
        Dim kari, kasi, zan As Decimal
        ' Only rows dated before 20260301 count: cash debits 50000 and credits 12000, and the
        ' balance includes the opening 1000 set above (1000 + 50000 − 12000 = 39000), while the
        ' 7000 of 3/1 is left out.
        Assert.Equal(0, fnApp_ZenZan("1", "1100", "20260301", kari, kasi, zan, 0))
        Assert.Equal(50000D, kari)
        Assert.Equal(12000D, kasi)
        Assert.Equal(39000D, zan)
    End Sub
End Class
