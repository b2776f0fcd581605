Imports Xunit

' The cash book (J400) and the ledger (J500), each printed through its form's own button on journal rows
' entered here: the REP_ rows the job wrote carry the balances and totals of those rows, and printed/ gets the pages.
Public Class CashBookLedgerTests
    ' 現金出納帳 from 1/15 (typed so): opening balance, each day's balance, month and cumulative totals of cash only.
    <Fact>
    Public Sub CashBookPrintsBalancesAndTotals()
        If RanInProgramFolder(Me) Then Return
        Execute("UPDATE MST_KAMOKU SET KAMOKU_KISYUZAN = 1000 WHERE KAIINN_SNO = 1 AND MKAMOKU_CD = 1100")
        Journal(20260110, 1100, 5501, 50000)
        Journal(20260120, 5900, 1100, 12000)
        Journal(20260201, 1601, 5501, 80000)
        Journal(20260301, 1100, 5501, 7000)
        Dim form As New J400.FrmJ400
        form.Show()
        form.txtKaisiTukihi.Text = "1/15"
        form.cmdPrint.PerformClick()
        Assert.Equal(51000D, CDec(Scalar("SELECT DISTINCT KURIKOSI FROM REP_01")))
        Assert.Equal("10:0:12000:39000 2:0:12000:39000 3:0:12000:39000 10:7000:0:46000 2:7000:0:46000 3:7000:12000:46000",
                     Rows("REP_01", "KFLG||':'||NYUUKIN||':'||SYUKKINN||':'||ZANDAKA", "KFLG <> 9"))
        Assert.Contains("46,000", Printed("現金出納帳"))
    End Sub

    ' 元帳 from 1/15 to 1231 (typed so): per account its opening balance and, after each month, the cumulative totals.
    <Fact>
    Public Sub LedgerPrintsAccountsWithOpeningBalances()
        If RanInProgramFolder(Me) Then Return
        Execute("UPDATE MST_KAMOKU SET KAMOKU_KISYUZAN = 1000 WHERE KAIINN_SNO = 1 AND MKAMOKU_CD = 1100")
        Journal(20260110, 1100, 5501, 50000)
        Journal(20260120, 5900, 1100, 12000)
        Journal(20260301, 1100, 5501, 7000)
        Dim form As J500.FrmJ500 = J500.My.MyProject.Forms.FrmJ500  ' the instance Rep_02 reads the ledger kind from
        form.Show()
        form.txtKaisiTukihi.Text = "1/15"
        form.txtSyuuryouTukihi.Text = "1231"
        form.cmbKaisiKamoku.Text = "11"
        form.cmdPrint.PerformClick()
        Assert.Equal("11:51000:0:12000:39000 11:51000:7000:12000:46000 55:50000:0:7000:57000 59:0:12000:0:12000",
                     Rows("REP_02", "KAMOKU_CD||':'||KURIKOSI||':'||NYUUKIN||':'||SYUKKINN||':'||ZANDAKA", "KFLG = 3"))
        Dim pages = Printed("元帳")
        Assert.Contains("科目 55 売上", pages)
        Assert.Contains("57,000", pages)
    End Sub

    ' Both refuse to run without a branch, with their message, and write nothing.
    <Fact>
    Public Sub EmptyBranchIsRefused()
        If RanInProgramFolder(Me) Then Return
        Journal(20260110, 1100, 5501, 50000)
        Dim cash As New J400.FrmJ400
        cash.Show()
        cash.txtSno.Text = ""
        cash.cmdPrint.PerformClick()
        Dim ledger As J500.FrmJ500 = J500.My.MyProject.Forms.FrmJ500
        ledger.Show()
        ledger.txtSno.Text = ""
        ledger.cmdPrint.PerformClick()
        Assert.Equal({"枝番が指定されていません。", "枝番が指定されていません。"}, Dialogs.Messages.ToArray())
        Assert.Equal(0L, CLng(Scalar("SELECT (SELECT COUNT(*) FROM REP_01) + (SELECT COUNT(*) FROM REP_02)")))
    End Sub

    ' The chosen columns of a work table's rows in SYLAL_NO order, one word per row.
    Private Function Rows(table As String, columns As String, where As String) As String
        Return CStr(Scalar("SELECT group_concat(r, ' ') FROM (SELECT " & columns & " AS r FROM " & table & " WHERE " & where & " ORDER BY SYLAL_NO)"))
    End Function

    ' The text of the newest file the report of this title printed.
    Private Function Printed(title As String) As String
        Return IO.File.ReadAllText(IO.Directory.GetFiles(IO.Path.Combine(Folder, "printed"), "*_" & title & ".txt").Max())
    End Function
End Class
