Imports Xunit

' The rent income lists (JK00) of the real-estate branch 2, each printed through its form's own button on journal rows
' entered here, with a second rent sub-account 5502 and its tenant 借主3: the rows in REP_09 (both ledgers) or REP_092
' (the income breakdown), and the pages in printed/.
Public Class RentIncomeTests
    ' 貸付先別管理台帳: per sub-account and tenant its rent (a refund negative), key money and deposits.
    <Fact>
    Public Sub LedgerPerTenant()
        If RanInProgramFolder(Me) Then Return
        SecondSubAccount()
        Journal(20260131, 1200, 5501, 80000, 2, 1)
        Journal(20260315, 5501, 1200, 10000, 2, 1)
        Journal(20260210, 1200, 5600, 120000, 2, 2)
        Journal(20260331, 1100, 5502, 50000, 2, 3)
        Print(Sub(f) f.optKasituke.Checked = True)
        Assert.Equal("1:5501:80000 1:5501:-10000 2:5600:120000 3:5502:50000", Rows("REP_09", "AITESAKI_CD||':'||KAMOKU_HOJYO_CD||':'||NYUUKIN"))
        Assert.Contains("240,000", Printed("家賃収入管理台帳"))
    End Sub

    ' 月別管理台帳: the rent rows of each sub-account, with the month the description names; the first sub-account
    ' has none this year, and the second is listed all the same.
    <Fact>
    Public Sub LedgerPerMonthAfterAnEmptySubAccount()
        If RanInProgramFolder(Me) Then Return
        SecondSubAccount()
        Journal(20260331, 1100, 5502, 50000, 2, 3)
        Journal(20260430, 1100, 5502, 50000, 2, 3)
        Journal(20260210, 1200, 5600, 120000, 2, 2)
        Execute("UPDATE DAT_SIWAKE SET DENPYO_TEKIYOU = DENPYO_TUKI || '月分家賃'")
        Print(Sub(f) f.optTukibetu.Checked = True)
        Assert.Empty(Dialogs.Messages)
        Assert.Equal("3:5502:50000:3 3:5502:50000:4", Rows("REP_09", "AITESAKI_CD||':'||KAMOKU_HOJYO_CD||':'||NYUUKIN||':'||TEKIYOU_TUKI"))
        Assert.Contains("100,000", Printed("家賃収入管理台帳"))
    End Sub

    ' 不動産所得の収入の内訳: per tenant the year's rent, key money and deposit balance (借主1 brought 200,000
    ' forward), then the totals.
    <Fact>
    Public Sub IncomeBreakdown()
        If RanInProgramFolder(Me) Then Return
        SecondSubAccount()
        Execute("UPDATE MST_AITESAKI SET KAMOKU_KISYUZAN = 200000 WHERE KAIINN_SNO = 2 AND AITESAKI_CD = 1")
        Journal(20260131, 1200, 5501, 80000, 2, 1)
        Journal(20260228, 1200, 5501, 80000, 2, 1)
        Journal(20260315, 5501, 1200, 10000, 2, 1)
        Journal(20260210, 1200, 5600, 120000, 2, 2)
        Journal(20260210, 1200, 3500, 240000, 2, 2)
        Journal(20260331, 1100, 5502, 50000, 2, 3)
        Print(Sub(f) f.optUtiwake.Checked = True)
        Assert.Equal("0:1:150000:0:200000 0:2:0:120000:240000 0:3:50000:0:0 1:0:200000:120000:440000",
                     Rows("REP_092", "KFLG||':'||AITESAKI_CD||':'||TINTAI_NEN||':'||REIKIN||':'||HOSYOUKIN"))
        Assert.Contains("440,000", Printed("不動産所得の収入の内訳"))
    End Sub

    ' A second rent sub-account after 5501, with its own tenant.
    Private Sub SecondSubAccount()
        Execute("INSERT INTO MST_KAMOKU (KAIINN_NO, KAIINN_SNO, MKAMOKU_CD, KAMOKU_CD, HOJYO_CD, KAMOKU_NAME, KAMOKU_ZAN, KAMOKU_HOJYO, KAMOKU_KISYUZAN, KAMOKU_YOBI1, KAMOKU_YOBI4, KAMOKU_YOBI5, KAMOKU_ZEIKUBUN) " &
                "VALUES (1, 2, 5502, 55, 2, '収入55-02', 1, 0, 0, 2, 1, 0, 1)")
        Execute("INSERT INTO MST_AITESAKI VALUES (1, 2, 5502, 3, '借主3', 0, '住所4', NULL)")
    End Sub

    ' Prints the report kind chosen for branch 2 through the form's print button.
    Private Sub Print(choose As Action(Of JK00.frmJK00))
        Dim form As New JK00.frmJK00
        form.Show()
        form.txtSNo.Text = "2"
        choose(form)
        form.cmdPrint.PerformClick()
    End Sub

    ' The chosen columns of a work table's rows in SYLAL_NO order, one word per row.
    Private Function Rows(table As String, columns As String) As String
        Return CStr(Scalar("SELECT group_concat(r, ' ') FROM (SELECT " & columns & " AS r FROM " & table & " ORDER BY SYLAL_NO)"))
    End Function

    ' The text of the newest file the report of this title printed.
    Private Function Printed(title As String) As String
        Return IO.File.ReadAllText(IO.Directory.GetFiles(IO.Path.Combine(Folder, "printed"), "*_" & title & ".txt").Max())
    End Function
End Class
