Imports Xunit

' The partner ledgers (JI00, started with "0" 売掛帳, "1" 買掛帳, "2" 銀行勘定帳), each printed through its form's own
' button on journal rows entered here: per partner the opening balance, each row's balance, the month and the running
' totals in REP_06, and the pages in printed/.
Public Class PartnerLedgerTests
    ' 売掛帳 from 02/01: 得意先1 brought forward (10,000 + January), 得意先2 on its own; sales in, receipts out.
    <Fact>
    Public Sub ReceivablesPerPartner()
        If RanInProgramFolder(Me, "0") Then Return
        Execute("UPDATE MST_AITESAKI SET KAMOKU_KISYUZAN = 10000 WHERE KAIINN_SNO = 1 AND AITESAKI_CD = 2")
        Journal(20260110, 1601, 5501, 50000, aite:=2)
        Journal(20260125, 1201, 1601, 30000, aite:=2)
        Journal(20260205, 1601, 5501, 20000, aite:=2)
        Journal(20260215, 1601, 5501, 7000, aite:=3)
        Journal(20260301, 1100, 1601, 12000, aite:=2)
        Dim form As New JI00.frmJI00
        form.Show()
        form.txtKaisiTukihi.Text = "02/01"
        form.cmdPrint.PerformClick()
        Assert.Equal(30000D, CDec(Scalar("SELECT DISTINCT KURIKOSI FROM REP_06 WHERE AITESAKI_CD = 2")))
        Assert.Equal("2:0:20000:0:50000 2:2:20000:0:50000 2:3:20000:0:50000 2:0:0:12000:38000 2:2:0:12000:38000 2:3:20000:12000:38000 " &
                     "3:0:7000:0:7000 3:2:7000:0:7000 3:3:7000:0:7000",
                     Rows("AITESAKI_CD||':'||KFLG||':'||NYUUKIN||':'||SYUKKINN||':'||ZANDAKA", "1"))
        Dim pages = Printed()
        Assert.Contains("売　　掛　　帳", pages)
        Assert.Contains("38,000", pages)
    End Sub

    ' 買掛帳: a purchase raises the credit balance, a payment lowers it.
    <Fact>
    Public Sub PayablesPerPartner()
        If RanInProgramFolder(Me, "1") Then Return
        Journal(20260115, 5700, 3401, 40000, aite:=4)
        Journal(20260228, 3401, 1201, 25000, aite:=4)
        Dim form As New JI00.frmJI00
        form.Show()
        form.cmdPrint.PerformClick()
        Assert.Equal("0:0:40000:40000 2:0:40000:40000 3:0:40000:40000 0:25000:0:15000 2:25000:0:15000 3:25000:40000:15000",
                     Rows("KFLG||':'||NYUUKIN||':'||SYUKKINN||':'||ZANDAKA", "AITESAKI_CD = 4"))
        Assert.Contains("買　　掛　　帳", Printed())
    End Sub

    ' 銀行勘定帳: the bank account picked from the list the branch fills in; a deposit, then a charge.
    <Fact>
    Public Sub BankAccountPicked()
        If RanInProgramFolder(Me, "2") Then Return
        Journal(20260105, 1201, 1100, 100000, aite:=1)
        Journal(20260120, 5900, 1201, 3000, aite:=1)
        Dim form As New JI00.frmJI00
        form.Show()
        form.txtSNo.Focus()
        form.txtKaisiTukihi.Focus()
        Assert.Equal({"1200(当座預金)", "1400(その他の預金)"}, form.cmbKamoku.Items.Cast(Of String).ToArray())
        form.cmbKamoku.SelectedIndex = 0
        form.cmdPrint.PerformClick()
        Assert.Equal("0:100000:0:100000 0:0:3000:97000 2:100000:3000:97000 3:100000:3000:97000",
                     Rows("KFLG||':'||NYUUKIN||':'||SYUKKINN||':'||ZANDAKA", "KAMOKU_HOJYO_CD = 1201"))
        Assert.Contains("97,000", Printed())
    End Sub

    ' With the year starting on 01/21, a row of 2027/01/10 falls in the accounting month 12 of 2026: its month total
    ' is looked up there, as the first month's is.
    <Fact>
    Public Sub MonthTotalsInTheAccountingYear()
        If RanInProgramFolder(Me, "0") Then Return
        Execute("UPDATE MST_KAIINN SET KAIINN_KISYUBI = 121")
        Journal(20261215, 1601, 5501, 1000, aite:=2)
        Journal(20270110, 1601, 5501, 2000, aite:=2)
        Dim form As New JI00.frmJI00
        form.Show()
        form.cmdPrint.PerformClick()
        Assert.Equal("11月 計:1000 12月 計:2000", Rows("trim(AITE_NAME)||':'||NYUUKIN", "KFLG = 2"))
        Assert.Equal("1000 3000", Rows("NYUUKIN", "KFLG = 3"))
    End Sub

    ' Empty dates or branch are refused with the program's messages, and nothing is written.
    <Fact>
    Public Sub EmptyDatesOrBranchRefused()
        If RanInProgramFolder(Me, "0") Then Return
        Journal(20260110, 1601, 5501, 50000, aite:=2)
        Dim form As New JI00.frmJI00
        form.Show()
        For Each box In {form.txtKaisiTukihi, form.txtSyuuryouTukihi, form.txtSNo}
            Dim text = box.Text
            box.Text = ""
            form.cmdPrint.PerformClick()
            box.Text = text
        Next
        Assert.Equal({"開始月日が指定されていません。", "終了月日が指定されていません。", "枝番が指定されていません。"}, Dialogs.Messages.ToArray())
        Assert.Equal(0L, CLng(Scalar("SELECT COUNT(*) FROM REP_06")))
    End Sub

    ' The chosen columns of REP_06's rows in SYLAL_NO order, one word per row.
    Private Function Rows(columns As String, where As String) As String
        Return CStr(Scalar("SELECT group_concat(r, ' ') FROM (SELECT " & columns & " AS r FROM REP_06 WHERE " & where & " ORDER BY SYLAL_NO)"))
    End Function

    ' The text of the newest file the ledger printed.
    Private Function Printed() As String
        Return IO.File.ReadAllText(IO.Directory.GetFiles(IO.Path.Combine(Folder, "printed"), "*_補助元帳.txt").Max())
    End Function
End Class
