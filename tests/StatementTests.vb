Imports Xunit

' The statements J600 損益計算書, J700 貸借対照表 and J800 月別収支集計表: each printed through its form's own handler
' from journal rows the test adds; the REP_ rows written are checked against those rows, and the printed pages.
Public Class StatementTests
    ' 損益計算書, January and February: 概算利益 per month for the general branch (sales 300,000, cost 120,000,
    ' expense 30,000, family salary 50,000 in February) and for the real-estate branch.
    <Fact>
    Public Sub ProfitAndLossByMonth()
        If RanInProgramFolder(Me) Then Return
        Journal(20260110, 1601, 5501, 300000)
        Journal(20260115, 5700, 3401, 120000)
        Journal(20260120, 5900, 1100, 30000)
        Journal(20260228, 8800, 1100, 50000)
        Journal(20260105, 1200, 5501, 200000, 2)
        Journal(20260120, 6100, 1200, 40000, 2)
        Dim f As New J600.FrmJ600
        f.Show()
        f.txtTuki.Text = "01" : f.txtTuki2.Text = "02"
        f.cmdPrint.PerformClick()
        Assert.Equal(300000D, CDec(Scalar("SELECT ZANDAKA FROM REP_03 WHERE DENPYO_TUKI_F = 1 AND KAMOKU = '売上'")))
        Assert.Equal(150000D, CDec(Scalar("SELECT ZANDAKA FROM REP_03 WHERE DENPYO_TUKI_F = 1 AND LAYOUT_FLG = 9")))
        Assert.Equal(100000D, CDec(Scalar("SELECT ZANDAKA FROM REP_03 WHERE DENPYO_TUKI_F = 2 AND LAYOUT_FLG = 9")))
        Assert.Contains("令和08年2月1日 ～ 令和08年2月28日", Printed("損益計算書"))
        f.txtSNo.Text = "2"
        f.cmdPrint.PerformClick()
        Assert.Equal(160000D, CDec(Scalar("SELECT ZANDAKA FROM REP_03 WHERE DENPYO_TUKI_F = 1 AND LAYOUT_FLG = 9")))
        Assert.Equal("令和 令和", Scalar("SELECT GROUP_CONCAT(DISTINCT NENGOU_F || ' ' || NENGOU_T) FROM REP_03"))
        Assert.Empty(Dialogs.Messages)
    End Sub

    ' 貸借対照表 for the year: six right-hand accounts against five left-hand ones, the last (所得金額) balancing
    ' the sides at the profit 150,000.
    <Fact>
    Public Sub BalanceSheetForTheYear()
        If RanInProgramFolder(Me) Then Return
        Journal(20260105, 1100, 5300, 500000)
        Journal(20260110, 1601, 5501, 300000)
        Journal(20260115, 5700, 3401, 120000)
        Journal(20260120, 5900, 1100, 30000)
        Dim f As New J700.frmJ700
        f.Show()
        f.optNen.PerformClick()
        f.cmdPrint.PerformClick()
        Assert.Equal(150000D, CDec(Scalar("SELECT ZAN_02 FROM REP_04 WHERE NAME_02 = '所得金額'")))
        Assert.Equal(770000D, CDec(Scalar("SELECT ZAN_01 FROM REP_04 WHERE NAME_01 = '合    計'")))
        Assert.Equal(770000D, CDec(Scalar("SELECT ZAN_02 FROM REP_04 WHERE NAME_02 = '合    計'")))
        Assert.Contains("所得金額", Printed("貸借対照表"))
    End Sub

    ' 月別収支集計表: the half-years' 概算利益 (month, half total, running total), with and without the sub-accounts.
    <Fact>
    Public Sub MonthlySummaryInTwoHalves()
        If RanInProgramFolder(Me) Then Return
        Journal(20260110, 1601, 5501, 300000)
        Journal(20260120, 5900, 1100, 30000)
        Journal(20260228, 8800, 1100, 50000)
        Journal(20260715, 1100, 5502, 80000)
        Dim f = J800.My.MyProject.Forms.frmJ800
        f.Show()
        f.cmdPrint.PerformClick()
        Assert.Equal("220000|220000", Scalar("SELECT KINGAKUMT || '|' || KINGAKURT FROM REP_05 WHERE KAMOKU = '概算利益' ORDER BY SYLAL_NO LIMIT 1"))
        Assert.Equal("80000|80000|300000", Scalar("SELECT KINGAKU1 || '|' || KINGAKUMT || '|' || KINGAKURT FROM REP_05 WHERE KAMOKU = '概算利益' ORDER BY SYLAL_NO DESC LIMIT 1"))
        Assert.Equal(300000D, CDec(Scalar("SELECT KINGAKU1 FROM REP_05 WHERE KAMOKU = '売上-01'")))
        Dim pages = Printed("月別収支集計表")
        Assert.Contains("令和08年", pages)
        Assert.Contains("12月", pages)
        f.chkHojyo.Checked = False
        f.cmdPrint.PerformClick()
        Assert.Equal(380000D, CDec(Scalar("SELECT KINGAKURT FROM REP_05 WHERE KAMOKU = '売上' ORDER BY SYLAL_NO DESC LIMIT 1")))
    End Sub

    ' An empty branch is refused with the program's message, and nothing is written.
    <Fact>
    Public Sub EmptyBranchRefused()
        If RanInProgramFolder(Me) Then Return
        Dim f As New J700.frmJ700
        f.Show()
        f.optNen.PerformClick()
        f.txtSNo.Text = ""
        f.cmdPrint.PerformClick()
        Assert.Equal({"枝番が指定されていません。"}, Dialogs.Messages)
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM REP_04"))
    End Sub

    ' The newest page file the report printed under the given title.
    Private Function Printed(title As String) As String
        Dim files = IO.Directory.GetFiles(IO.Path.Combine(Folder, "printed"), "*_" & title & ".txt")
        Array.Sort(files)
        Return IO.File.ReadAllText(files(files.Length - 1))
    End Function
End Class
