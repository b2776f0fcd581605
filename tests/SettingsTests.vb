Imports System.IO
Imports FarPoint.Win.Spread
Imports Xunit

' The settings of the chart and the partners, started with the menu's arguments: 補助科目設定 (J200 "1"),
' 売掛/買掛/銀行の設定 (JH00 "2") and 不動産貸付先の設定 (JH00 "3").
Public Class SettingsTests

    ' 確定 for a branch shows its chart with the debit and credit totals; 印刷プレビュー prints it.
    <Fact>
    Public Sub J200ChartOfABranchWithTotals()
        If RanInProgramFolder(Me, "1") Then Return
        Execute("UPDATE MST_KAMOKU SET KAMOKU_KISYUZAN = 100000 WHERE KAIINN_SNO = 1 AND MKAMOKU_CD = 1100")
        Execute("UPDATE MST_KAMOKU SET KAMOKU_KISYUZAN = 40000 WHERE KAIINN_SNO = 1 AND MKAMOKU_CD = 3500")
        Dim f = J200Confirmed("1")
        Dim sh = f.sprdKamokuItiran.Sheets(0)
        Assert.Equal(CLng(Scalar("SELECT COUNT(*) FROM MST_KAMOKU WHERE KAIINN_SNO = 1")), CLng(sh.RowCount))
        Assert.Equal("現金", sh.Cells(0, 2).Value)
        Assert.Equal("100,000", f.lblKariZanKei.Text)
        Assert.Equal("40,000", f.lblKasiZanKei.Text)
        Dim page = Printed(Sub() f.cmdPrint.PerformClick())
        Assert.Contains("科目一覧", page)
        Assert.Contains("11" & vbTab & "00" & vbTab & "現金" & vbTab & "100,000" & vbTab & "0：対象外" & vbTab & "資産", page)
    End Sub

    ' 行追加 under a parent with sub-accounts adds one (not under a parent without); closing with the change
    ' unsaved asks, and Yes saves: MST_KAMOKU gets the sub-account, the parent the sum of its subs and 元入金
    ' the difference of the totals. The rows show again in a new window.
    <Fact>
    Public Sub J200AddSubAccountAndSave()
        If RanInProgramFolder(Me, "1") Then Return
        Execute("UPDATE MST_KAMOKU SET KAMOKU_KISYUZAN = 30000 WHERE KAIINN_SNO = 1 AND MKAMOKU_CD = 1201")
        Dim f = J200Confirmed("1")
        Dim sh = f.sprdKamokuItiran.Sheets(0)
        Dim rows = sh.RowCount
        ClickCell(f.sprdKamokuItiran, RowOf(sh, "11", "00"), 6)
        Assert.Contains("補助科目は作成できません。", Dialogs.Messages)
        Assert.Equal(rows, sh.RowCount)
        Dim parent = RowOf(sh, "12", "00")
        ClickCell(f.sprdKamokuItiran, parent, 6)
        Assert.Equal(rows + 1, sh.RowCount)
        TypeIn(f.sprdKamokuItiran, "2")
        TypeIn(f.sprdKamokuItiran, "当座預金-02")
        ' The menu's argument locks the balance for typing; the value comes as another part would set it.
        sh.Cells(parent + 1, 3).Value = 20000D
        f.Close()
        Assert.Contains("保存されていません。終了前に保存をしますか？", Dialogs.Messages)
        Assert.Contains("保存しました。", Dialogs.Messages)
        Assert.Equal("当座預金-02", Scalar("SELECT KAMOKU_NAME FROM MST_KAMOKU WHERE KAIINN_SNO = 1 AND MKAMOKU_CD = 1202"))
        Assert.Equal(20000D, Kisyuzan(1, 1202))
        Assert.Equal(50000D, Kisyuzan(1, 1200))
        Assert.Equal(1L, Scalar("SELECT KAMOKU_HOJYO FROM MST_KAMOKU WHERE KAIINN_SNO = 1 AND MKAMOKU_CD = 1200"))
        Assert.Equal(50000D, Kisyuzan(1, 5300))
        Dim g = J200Confirmed("1")
        Dim sh2 = g.sprdKamokuItiran.Sheets(0)
        Assert.Equal("当座預金-02", sh2.Cells(RowOf(sh2, "12", "02"), 2).Value)
    End Sub

    ' 行削除 refuses a sub-account with journal rows, one with partners and the general branch's 55 rows, and removes
    ' one without; going back to the branch choice asks to save (No keeps the table), 保存 writes the removal.
    <Fact>
    Public Sub J200DeleteSubAccount()
        If RanInProgramFolder(Me, "1") Then Return
        Execute("INSERT INTO MST_KAMOKU (KAIINN_NO, KAIINN_SNO, MKAMOKU_CD, KAMOKU_CD, HOJYO_CD, KAMOKU_NAME, KAMOKU_ZAN, KAMOKU_HOJYO, KAMOKU_KISYUZAN, KAMOKU_YOBI4, KAMOKU_YOBI5, KAMOKU_ZEIKUBUN) VALUES (1, 1, 1602, 16, 2, '売掛金-02', 0, 0, 0, 4, 0, 0)")
        Journal(20260201, 1601, 5501, 5000)
        Dim f = J200Confirmed("1")
        Dim sh = f.sprdKamokuItiran.Sheets(0)
        Dim rows = sh.RowCount
        sh.SetActiveCell(RowOf(sh, "16", "01"), 2)
        f.cmdDel.PerformClick()
        Assert.Contains("削除しようとしている科目は仕訳データが存在します。削除することはできません。", Dialogs.Messages)
        sh.SetActiveCell(RowOf(sh, "34", "01"), 2)
        f.cmdDel.PerformClick()
        Assert.Contains("削除しようとしている科目は相手先データが存在します。削除することはできません。", Dialogs.Messages)
        sh.SetActiveCell(RowOf(sh, "55", "02"), 2)
        f.cmdDel.PerformClick()
        Assert.Contains("削除することはできません。", Dialogs.Messages)
        Assert.Equal(rows, sh.RowCount)
        sh.SetActiveCell(RowOf(sh, "16", "02"), 2)
        f.cmdDel.PerformClick()
        Assert.Equal(-1, RowOf(sh, "16", "02"))
        Dialogs.Answers.Enqueue(DialogResult.No)
        f.cmdEdabanHenkou.PerformClick()
        Assert.Contains("保存されていません。保存をしますか？", Dialogs.Messages)
        Assert.Equal(0, sh.RowCount)
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM MST_KAMOKU WHERE KAIINN_SNO = 1 AND MKAMOKU_CD = 1602"))
        f.cmdConf.PerformClick()
        sh.SetActiveCell(RowOf(sh, "16", "02"), 2)
        f.cmdDel.PerformClick()
        f.cmdUp.PerformClick()
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM MST_KAMOKU WHERE KAIINN_SNO = 1 AND MKAMOKU_CD = 1602"))
        Assert.Equal(CLng(rows - 1), CLng(Scalar("SELECT COUNT(*) FROM MST_KAMOKU WHERE KAIINN_SNO = 1")))
    End Sub

    ' The 5501, 5502 and 5504 rows are locked for a general branch only.
    <Fact>
    Public Sub J200Locks55RowsOfGeneralBranchesOnly()
        If RanInProgramFolder(Me, "1") Then Return
        Execute("INSERT INTO MST_KAMOKU (KAIINN_NO, KAIINN_SNO, MKAMOKU_CD, KAMOKU_CD, HOJYO_CD, KAMOKU_NAME, KAMOKU_ZAN, KAMOKU_HOJYO, KAMOKU_KISYUZAN, KAMOKU_YOBI4, KAMOKU_YOBI5, KAMOKU_ZEIKUBUN) VALUES (1, 2, 5502, 55, 2, '収入55-02', 1, 0, 0, 1, 0, 1)")
        Dim f = J200Confirmed("1")
        Dim sh = f.sprdKamokuItiran.Sheets(0)
        Assert.True(sh.Cells(RowOf(sh, "55", "02"), 2).Locked)
        f.cmdEdabanHenkou.PerformClick()
        f.txtSNo.Text = "2"
        f.cmdConf.PerformClick()
        Assert.False(sh.Cells(RowOf(sh, "55", "02"), 2).Locked)
    End Sub

    ' "2": 枝番確定 lists the branch's accounts that take partners, 科目コード確定 an account's partners; 新規追加
    ' refuses a code in the grid or in use under another account, each with its message; 保存 writes MST_AITESAKI
    ' and the opening balance of the account and of its parent. The partners show again in a new window.
    <Fact>
    Public Sub JH00AddPartnerAndSave()
        If RanInProgramFolder(Me, "2") Then Return
        Dim f = JH00Confirmed("1", "1601")
        Assert.Equal({"1201(当座預金-01)", "1400(その他の預金)", "1601(売掛金-01)", "3401(買掛金-01)"}, f.cmbKamokuCD.Items.Cast(Of String)())
        Dim sh = f.sprdAitesaki.Sheets(0)
        Assert.Equal({"得意先1", "得意先2"}, {CStr(sh.Cells(0, 1).Value), CStr(sh.Cells(1, 1).Value)})
        Assert.Equal("売掛金の期首残合計", f.lblKisyuzanTitle.Text)
        f.cmdAdd.PerformClick()
        TypeIn(f.sprdAitesaki, "2")
        Assert.Contains("相手先コードが重複しています。", Dialogs.Messages)
        TypeIn(f.sprdAitesaki, "4")
        Assert.Contains("相手先コードが以下のコードと重複しています。" & vbCrLf & "科目コード：3401" & vbCrLf & "相手先コード:4" & vbCrLf & "相手先名：仕入先1", Dialogs.Messages)
        Assert.Equal(0, sh.ActiveColumnIndex)
        TypeIn(f.sprdAitesaki, "5")
        Assert.Equal(1, sh.ActiveColumnIndex)
        TypeIn(f.sprdAitesaki, "得意先3")
        Assert.True(f.cmdSave.Enabled)
        ' The menu's argument locks the balance for typing; the value comes as another part would set it.
        sh.Cells(2, 2).Value = 7000D
        f.cmdSave.PerformClick()
        Assert.Contains("期首残高を更新しました。", Dialogs.Messages)
        Assert.Equal("得意先3", Scalar("SELECT AITESAKI_NAME FROM MST_AITESAKI WHERE KAIINN_SNO = 1 AND KAMOKU_CD = 1601 AND AITESAKI_CD = 5"))
        Assert.Equal(7000D, CDec(Scalar("SELECT KAMOKU_KISYUZAN FROM MST_AITESAKI WHERE KAIINN_SNO = 1 AND AITESAKI_CD = 5")))
        Assert.Equal(7000D, Kisyuzan(1, 1601))
        Assert.Equal(7000D, Kisyuzan(1, 1600))
        f.Close()
        Dim g = JH00Confirmed("1", "1601")
        Assert.Equal({"得意先1", "得意先2", "得意先3"}, {0, 1, 2}.Select(Function(r) CStr(g.sprdAitesaki.Sheets(0).Cells(r, 1).Value)))
        Assert.Equal("7,000", g.lblKisyuzanKei.Text)
    End Sub

    ' 削除 refuses a partner with journal rows and removes one without, which 保存 then drops from MST_AITESAKI; a new
    ' row given a name but no code is removed too.
    <Fact>
    Public Sub JH00DeletePartner()
        If RanInProgramFolder(Me, "2") Then Return
        Journal(20260201, 1601, 5501, 5000, aite:=2)
        Dim f = JH00Confirmed("1", "1601")
        Dim sh = f.sprdAitesaki.Sheets(0)
        sh.SetActiveCell(0, 1)
        f.cmdDel.PerformClick()
        Assert.Contains("削除しようとしている相手先は仕訳データが存在します。" & vbCrLf & "削除することはできません。", Dialogs.Messages)
        Assert.Equal(2, sh.RowCount)
        sh.SetActiveCell(1, 1)
        f.cmdDel.PerformClick()
        Assert.Equal(1, sh.RowCount)
        f.cmdAdd.PerformClick()
        sh.SetActiveCell(1, 1)
        TypeIn(f.sprdAitesaki, "得意先9")
        f.cmdDel.PerformClick()
        Assert.Equal(1, sh.RowCount)
        f.cmdSave.PerformClick()
        Assert.Equal(2L, Scalar("SELECT AITESAKI_CD FROM MST_AITESAKI WHERE KAIINN_SNO = 1 AND KAMOKU_CD = 1601"))
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM MST_AITESAKI WHERE KAIINN_SNO = 1 AND KAMOKU_CD = 1601"))
    End Sub

    ' 科目コードの選択へ戻る asks to save; after No, choosing another account and closing asks nothing and leaves
    ' that account's partners as they are.
    <Fact>
    Public Sub JH00BackWithoutSavingForgetsTheChange()
        If RanInProgramFolder(Me, "2") Then Return
        Dim f = JH00Confirmed("1", "1601")
        f.sprdAitesaki.Sheets(0).SetActiveCell(1, 1)
        f.cmdDel.PerformClick()
        Dialogs.Answers.Enqueue(DialogResult.No)
        f.cmdCancel.PerformClick()
        Assert.Contains("データが保存されていません。" & vbCrLf & "保存しますか？", Dialogs.Messages)
        f.cmbKamokuCD.SelectedIndex = 0
        Dim asked = Dialogs.Messages.Count
        f.Close()
        Assert.Equal(asked, Dialogs.Messages.Count)
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM MST_AITESAKI WHERE KAIINN_SNO = 1 AND KAMOKU_CD = 1201"))
        Assert.Equal(2L, Scalar("SELECT COUNT(*) FROM MST_AITESAKI WHERE KAIINN_SNO = 1 AND KAMOKU_CD = 1601"))
    End Sub

    ' 相手先一覧の表示 lists every partner of the branch (account, code, name) in code order.
    <Fact>
    Public Sub JH00ListOfAllPartners()
        If RanInProgramFolder(Me, "2") Then Return
        Execute("INSERT INTO MST_AITESAKI VALUES (1, 1, 1400, 6, '銀行6', 0, NULL, NULL), (1, 1, 1201, 5, '銀行5', 0, NULL, NULL)")
        Dim f As New JH00.frmJH00
        f.Show()
        f.txtSNo.Text = "1"
        f.cmdEdabanConf.PerformClick()
        Dim seen As New List(Of String)
        Dim ticker As New Timer With {.Interval = 300}
        AddHandler ticker.Tick,
            Sub()
                For Each w In Application.OpenForms.OfType(Of JH00.frmAllAitesaki)().ToList()
                    ticker.Stop()
                    For Each item As ListViewItem In w.lvwAitesaki.Items
                        seen.Add(String.Join(" ", item.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text)))
                    Next
                    w.cmdClose.PerformClick()
                Next
            End Sub
        ticker.Start()
        f.cmdDispAitesaki.PerformClick()
        Assert.Equal({"1201 1 銀行1", "1601 2 得意先1", "1601 3 得意先2", "3401 4 仕入先1", "1201 5 銀行5", "1400 6 銀行6"}, seen)
    End Sub

    ' "3": a general branch is refused, and a real-estate branch without an income account lists nothing and keeps the
    ' branch box; a real-estate branch lists its tenants with remarks; a new tenant is
    ' saved with its balance rolled up into 保証金 (3500); 印刷プレビュー prints code, name, balance and remarks.
    <Fact>
    Public Sub JH00TenantsOfARealEstateBranch()
        If RanInProgramFolder(Me, "3") Then Return
        Dim f As New JH00.frmJH00
        f.Show()
        f.txtSNo.Text = "1"
        f.cmdEdabanConf.PerformClick()
        Assert.Contains("指定された枝番の決算書区分は「一般」です。", Dialogs.Messages)
        Assert.Equal(0, f.cmbKamokuCD.Items.Count)
        Execute("INSERT INTO MST_KAIINN SELECT * FROM MST_KAIINN WHERE KAIINN_SNO = 2; UPDATE MST_KAIINN SET KAIINN_SNO = 3 WHERE rowid = last_insert_rowid()")
        f.txtSNo.Text = "3"
        f.cmdEdabanConf.PerformClick()
        Assert.Equal(0, f.cmbKamokuCD.Items.Count)
        Assert.True(f.txtSNo.Enabled)
        f.txtSNo.Text = "2"
        f.cmdEdabanConf.PerformClick()
        Assert.Equal({"5501(収入55-01)"}, f.cmbKamokuCD.Items.Cast(Of String)())
        f.cmdConf.PerformClick()
        Dim sh = f.sprdAitesaki.Sheets(0)
        Assert.Equal({"借主1", "住所2", "借主2", "住所3"}, {0, 1}.SelectMany(Function(r) {CStr(sh.Cells(r, 1).Value), CStr(sh.Cells(r, 3).Value)}))
        f.cmdAdd.PerformClick()
        TypeIn(f.sprdAitesaki, "3")
        TypeIn(f.sprdAitesaki, "借主3")
        TypeIn(f.sprdAitesaki, "住所4")
        sh.Cells(2, 2).Value = 10000D
        f.cmdSave.PerformClick()
        Assert.Equal("住所4", Scalar("SELECT BIKOU FROM MST_AITESAKI WHERE KAIINN_SNO = 2 AND KAMOKU_CD = 5501 AND AITESAKI_CD = 3"))
        Assert.Equal(10000D, Kisyuzan(2, 3500))
        Dim page = Printed(Sub() f.cmdPrint.PerformClick())
        Assert.Contains("相手先一覧 <5501(収入55-01)>", page)
        Assert.Contains("3" & vbTab & "借主3" & vbTab & "10,000" & vbTab & "住所4", page)
    End Sub

    Private Function J200Confirmed(branch As String) As J200.frmJ200
        Dim f As New J200.frmJ200
        f.Show()
        f.txtSNo.Text = branch
        f.cmdConf.PerformClick()
        Return f
    End Function

    Private Function JH00Confirmed(branch As String, account As String) As JH00.frmJH00
        Dim f As New JH00.frmJH00
        f.Show()
        f.txtSNo.Text = branch
        f.cmdEdabanConf.PerformClick()
        f.cmbKamokuCD.SelectedIndex = f.cmbKamokuCD.Items.Cast(Of String)().ToList().FindIndex(Function(s) s.StartsWith(account))
        f.cmdConf.PerformClick()
        Return f
    End Function

    ' The row of a main code and sub code in J200's chart, or -1.
    Private Function RowOf(sh As SheetView, main As String, hojyo As String) As Integer
        For r = 0 To sh.RowCount - 1
            If CStr(sh.Cells(r, 0).Value) = main AndAlso Format(Val(sh.Cells(r, 1).Value), "00") = hojyo Then Return r
        Next
        Return -1
    End Function

    Private Function Kisyuzan(branch As Integer, code As Integer) As Decimal
        Return CDec(Scalar("SELECT KAMOKU_KISYUZAN FROM MST_KAMOKU WHERE KAIINN_SNO = " & branch & " AND MKAMOKU_CD = " & code))
    End Function

    ' The text of the page the grid printed (to printed/ in the program folder) while print ran.
    Private Function Printed(print As Action) As String
        Dim folder = Path.Combine(Application.StartupPath, "printed")
        Dim before = If(Directory.Exists(folder), Directory.GetFiles(folder), {})
        print()
        Return File.ReadAllText(Directory.GetFiles(folder).Except(before).Single())
    End Function

    ' A left click on a cell in view, at its place on the grid.
    Private Sub ClickCell(grid As FpSpread, row As Integer, column As Integer)
        Dim sh = grid.Sheets(0)
        Dim x = If(sh.RowHeader.Visible, CInt(sh.RowHeader.Columns(0).Width), 0) + CInt(sh.Columns(column).Width) \ 2
        Dim y = If(sh.ColumnHeader.Visible, CInt(sh.ColumnHeader.Rows(0).Height), 0) + CInt(sh.Rows(row).Height) \ 2
        For c = 0 To column - 1
            If sh.Columns(c).Visible Then x += CInt(sh.Columns(c).Width)
        Next
        For r = 0 To row - 1
            If sh.Rows(r).Visible Then y += CInt(sh.Rows(r).Height)
        Next
        Raise(grid, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    ' Keys on the active cell: the first opens its editor (when the cell is not locked), the rest fill it, Enter ends it.
    Private Sub TypeIn(grid As FpSpread, text As String)
        Raise(grid, "OnKeyPress", New KeyPressEventArgs(text(0)))
        If grid.EditingControl IsNot Nothing Then grid.EditingControl.Text = text
        Raise(If(grid.EditingControl, grid), "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub
End Class
