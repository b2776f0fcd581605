Imports System.IO
Imports FarPoint.Win.Spread
Imports Xunit

' 仕訳入力 (004_J300, menu argument "1"): the day book (日計表) and the transfer slips (振替伝票) of branch 1, saved
' together into DAT_SIWAKE. Keys go to the grids as a user types them; a dialog the job opens is answered where it
' shows. Branch 1 keeps double entry (複式) and general tax (一般) unless a test says otherwise.
Public Class JournalEntryTests
    ' 確定 for the day (range 年), with the day book tab open and the command column hidden unless asked for.
    Private Function Opened(Optional day As String = "04/15", Optional commands As Boolean = False) As J300.FrmJ300
        J300.My.MySettings.Default.ActiveTab = 0
        J300.My.MySettings.Default.CommandStatus = commands
        Dim form As New J300.FrmJ300
        form.Show()
        form.txtDenpyouTukihi.Text = day
        form.cmdConf.PerformClick()
        Return form
    End Function

    ' A slip typed in the slip grid: an unknown code is refused at once; leaving the credit code opens the
    ' description list, where a typed description is taken; 保存 writes the entry, which shows again on reopening.
    <Fact>
    Public Sub SlipTypedSavedAndReadBack()
        If RanInProgramFolder(Me, "1") Then Return
        Dim form = Opened()
        ShowTab(form, 1)
        Dim grid = form.sprdFurikae, sh = grid.Sheets(0)
        Dim r = sh.RowCount - 1
        sh.SetActiveCell(r, 0)
        TypeIn(grid, "0415")
        TypeIn(grid, "3000")
        TypeIn(grid, "99")
        Assert.Equal("", sh.Cells(r, 3).Value)
        TypeIn(grid, "59")
        WhenShown(Of J300.frmTekiyou)(Sub(t)
                                          t.txtTekiyou.Text = "tea"
                                          t.cmdOK.PerformClick()
                                      End Sub)
        TypeIn(grid, "11")
        Assert.Equal({"経費59", "現金", "tea(仕)"}, {4, 6, 7}.Select(Function(c) Convert.ToString(sh.Cells(r, c).Value)))
        form.cmdUp.PerformClick()
        Assert.Equal({"科目コードが存在しません。", "データを保存します。よろしいですか？", "保存しました。"}, Dialogs.Messages)
        Assert.Equal("20260415 1 5900 59 0 1100 11 0 3000 tea(仕) 2 99999", Scalar("SELECT DENPYO_DATE || ' ' || DENPYO_SYL || ' ' || KARI_MKAMOKU_CD || ' ' || KARI_KAMOKU_CD || ' ' || KARI_HOJYO_CD || ' ' || KASI_MKAMOKU_CD || ' ' || KASI_KAMOKU_CD || ' ' || KASI_HOJYO_CD || ' ' || DENPYO_KINGAKU || ' ' || DENPYO_TEKIYOU || ' ' || ZEI_KUBUN_CD || ' ' || TEKIYOU_CD FROM DAT_SIWAKE"))
        form.Close()
        Dim again = Opened().sprdFurikae.Sheets(0)
        Assert.Equal({"04/15", "3000", "59", "経費59", "11", "現金", "tea(仕)"}, {0, 1, 3, 4, 5, 6, 7}.Select(Function(c) Convert.ToString(again.Cells(0, c).Value)))
    End Sub

    ' Day book amounts: cash received for 売上-01 (its description typed in the list the row opens), on account for
    ' 売上-04 with a partner, and household consumption. Today's cash follows; 振替伝票 shows them as entries, 保存
    ' writes them, and back on the day book they are folded in again. The household entry has no partner.
    <Fact>
    Public Sub DayBookRowsSavedAsEntries()
        If RanInProgramFolder(Me, "1") Then Return
        Journal(20260401, 1100, 5501, 700)
        Dim form = Opened()
        Dim grid = form.sprdNikkei, sh = grid.Sheets(0)
        Assert.Equal("700", form.lblZenGenkinZandaka.Text)
        Dim r = RowOf(sh, "5501")
        sh.SetActiveCell(r, 0)
        TypeIn(grid, "10000")
        Raise(grid, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        WhenShown(Of J300.frmTekiyou)(Sub(t)
                                          t.txtTekiyou.Text = "sales"
                                          t.cmdOK.PerformClick()
                                      End Sub)
        Raise(grid, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal("sales(売)", sh.Cells(r, 4).Value)
        Assert.Equal("10,700", form.lblHonGenkinZandaka.Text)
        Dim k = RowOf(sh, "5504")
        sh.SetActiveCell(k, 1)
        WhenShown(Of J300.FrmKamokuItiran)(Sub(p)
                                               p.txtInput.Text = "1601"
                                               p.cmdSelect.PerformClick()
                                           End Sub)
        TypeIn(grid, "4000")
        WhenShown(Of J300.frmTekiyou)(Sub(t)
                                          t.txtTekiyou.Text = "kake"
                                          t.cmdOK.PerformClick()
                                      End Sub)
        Raise(grid, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal({"売掛金-01", "kake得意先1(売)", "2"}, {3, 4, 10}.Select(Function(c) Convert.ToString(sh.Cells(k, c).Value)))
        form.txtKajiSyouhi.Text = "2000"
        ShowTab(form, 1)
        Dim slips = form.sprdFurikae.Sheets(0)
        Assert.Equal({"11 5501 10000", "1601 5504 4000", "32 5502 2000"},
                     Enumerable.Range(1, 3).Select(Function(i) String.Join(" ", {3, 5, 1}.Select(Function(c) Convert.ToString(slips.Cells(i, c).Value)))))
        form.cmdUp.PerformClick()
        Assert.Equal("1100 5501 10000 sales(売) 0 1|1601 5504 4000 kake得意先1(売) 2 1|3200 5502 2000 (売) 0 1", Scalar("SELECT GROUP_CONCAT(KARI_MKAMOKU_CD || ' ' || KASI_MKAMOKU_CD || ' ' || DENPYO_KINGAKU || ' ' || DENPYO_TEKIYOU || ' ' || AITESAKI_CD || ' ' || ZEI_KUBUN_CD, '|') FROM (SELECT * FROM DAT_SIWAKE WHERE DENPYO_DATE = 20260415 ORDER BY DENPYO_SYL)"))
        form.Close()
        Dim again = Opened()
        Dim book = again.sprdNikkei.Sheets(0)
        Assert.Equal(10000D, CDec(book.Cells(RowOf(book, "5501"), 0).Value))
        Assert.Equal(4000D, CDec(book.Cells(RowOf(book, "5504"), 1).Value))
        Assert.Equal("2,000", again.txtKajiSyouhi.Text)
    End Sub

    ' 保存 refuses a slip whose account is unknown, and one whose account needs a tax class it lacks; nothing is
    ' written and the slip's row turns red.
    <Fact>
    Public Sub RefusedSlips()
        If RanInProgramFolder(Me, "1") Then Return
        Dim form = Opened()
        ShowTab(form, 1)
        Dim sh = form.sprdFurikae.Sheets(0)
        Dim r = sh.RowCount - 1
        Fill(sh, r, 0, "0415", 1, 3000D, 3, "77", 5, "11", 7, "tea", 13, 1)
        sh.RowCount += 1
        form.gChangeItemF = 1
        form.cmdUp.PerformClick()
        sh.Cells(r, 3).Value = "59"
        form.cmdUp.PerformClick()
        Assert.Equal({"データを保存します。よろしいですか？", "借方科目コードが存在しません",
                      "データを保存します。よろしいですか？", "消費税の区分が設定されていません"},
                     Dialogs.Messages.Select(Function(m) m.Split(ChrW(13))(0)))
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM DAT_SIWAKE"))
        Assert.Equal(Color.Red, sh.Cells(r, 0).ForeColor)
    End Sub

    ' 一日分のデータ削除 removes the entries of the header's day only, whatever range is shown. A pasted date that is no
    ' date stays as it is when the box is left. 確定 again for that day alone (range 日), typed 4/15, shows it as 04/15
    ' and empty: the household consumption deleted with it is not kept for saving.
    <Fact>
    Public Sub DayDeleted()
        If RanInProgramFolder(Me, "1") Then Return
        Journal(20260415, 1100, 5501, 1000)
        Journal(20260415, 3200, 5502, 2000)
        Journal(20260416, 1100, 5501, 3000)
        Execute("UPDATE DAT_SIWAKE SET DENPYO_TEKIYOU = '(売)', ZEI_KUBUN_CD = 1")
        Dim form = Opened()
        Assert.Equal(3, form.sprdFurikae.Sheets(0).RowCount - 1)
        Assert.Equal("2,000", form.txtKajiSyouhi.Text)
        form.cmdDel.PerformClick()
        Assert.Equal({"データを削除します。よろしいですか？"}, Dialogs.Messages.Take(1))
        Assert.Equal("20260416", Convert.ToString(Scalar("SELECT GROUP_CONCAT(DENPYO_DATE) FROM DAT_SIWAKE")))
        form.txtDenpyouTukihi.Text = "4a"
        Raise(form.txtDenpyouTukihi, "OnValidating", New System.ComponentModel.CancelEventArgs())
        Assert.Equal("4a", form.txtDenpyouTukihi.Text)
        form.txtDenpyouTukihi.Text = "4/15"
        form.cmbHyoujiHani.SelectedIndex = 0
        form.cmdConf.PerformClick()
        Assert.Equal("04/15", form.txtDenpyouTukihi.Text)
        Assert.Equal("", form.txtKajiSyouhi.Text)
        form.cmdUp.PerformClick()
        Assert.Equal("20260416", Convert.ToString(Scalar("SELECT GROUP_CONCAT(DENPYO_DATE) FROM DAT_SIWAKE")))
    End Sub

    ' コマンド登録 stores the active slip's accounts, description and tax class under its command, beside another
    ' member's same command; the command typed into a new slip fills it, and picked from コマンド一覧 it fills one with
    ' the codes as typed ones, so switching to the day book and back adds no second entry.
    <Fact>
    Public Sub CommandRegisteredAndUsed()
        If RanInProgramFolder(Me, "1") Then Return
        Journal(20260415, 5900, 1100, 3000)
        Journal(20260416, 6100, 1100, 200)
        Execute("UPDATE DAT_SIWAKE SET DENPYO_TEKIYOU = 'tea(仕)', ZEI_KUBUN_CD = 2, TEKIYOU_CD = 99999")
        Execute("INSERT INTO MST_SIWAKE_KEY VALUES (2, 1, 'tea', 8300, 1100, 'other', 0, 0, '', 0)")
        Dim form = Opened(commands:=True)
        ShowTab(form, 1)
        Dim grid = form.sprdFurikae, sh = grid.Sheets(0)
        Dim commands = {"tea", "bus"}
        For i = 0 To 1
            sh.Cells(i, 2).Value = commands(i)
            sh.SetActiveCell(i, 2)
            form.cmdCommandTouroku.PerformClick()
        Next
        Assert.Equal("bus 6100 1100 0 2|tea 5900 1100 0 2", Scalar("SELECT GROUP_CONCAT(COMMAND || ' ' || KARI_MKAMOKU_CD || ' ' || KASI_MKAMOKU_CD || ' ' || AITESAKI_CD || ' ' || ZEI_KUBUN_CD, '|') FROM (SELECT * FROM MST_SIWAKE_KEY WHERE KAIINN_NO = 1 AND KAIINN_SNO = 1 ORDER BY COMMAND)"))
        Assert.Equal("tea 8300", Scalar("SELECT GROUP_CONCAT(COMMAND || ' ' || KARI_MKAMOKU_CD) FROM MST_SIWAKE_KEY WHERE KAIINN_NO = 2"))
        Dim r = sh.RowCount - 1
        sh.SetActiveCell(r, 0)
        TypeIn(grid, "0415")
        TypeIn(grid, "500")
        TypeIn(grid, "tea")
        Assert.Equal({"59", "経費59", "11", "現金", "tea(仕)", "2"}, {3, 4, 5, 6, 7, 10}.Select(Function(c) Convert.ToString(sh.Cells(r, c).Value)))
        ShowTab(form, 0)
        ShowTab(form, 1)
        sh.SetActiveCell(r + 1, 0)
        TypeIn(grid, "0415")
        TypeIn(grid, "700")
        Dim list As New J300.frmCommandTouroku
        list.Show()
        Assert.Equal({"bus", "tea"}, {0, 1}.Select(Function(i) list.sprdCommand.Sheets(0).Cells(i, 0).Value))
        list.sprdCommand.Sheets(0).SetActiveCell(0, 0)
        list.cmdOK.PerformClick()
        Assert.Equal({"bus", "61", "11", "tea(仕)"}, {2, 3, 5, 7}.Select(Function(c) Convert.ToString(sh.Cells(r + 1, c).Value)))
        ShowTab(form, 0)
        ShowTab(form, 1)
        form.cmdUp.PerformClick()
        Assert.Equal("20260415 5900 500|20260415 5900 3000|20260415 6100 700|20260416 6100 200", Scalar("SELECT GROUP_CONCAT(DENPYO_DATE || ' ' || KARI_MKAMOKU_CD || ' ' || DENPYO_KINGAKU, '|') FROM (SELECT * FROM DAT_SIWAKE ORDER BY DENPYO_DATE, KARI_MKAMOKU_CD, DENPYO_KINGAKU)"))
    End Sub

    ' 摘要 list: 追加 adds a description for the slip's debit account (MST_TEKIYOU, with the account's tax class),
    ' and OK puts it into the slip with its code; 修正 and 削除 change and remove one.
    <Fact>
    Public Sub DescriptionAddedThroughTheList()
        If RanInProgramFolder(Me, "1") Then Return
        Execute("INSERT INTO MST_TEKIYOU VALUES (1, 1, 2, 5900, 1, 'old', 2)")
        Dim form = Opened()
        ShowTab(form, 1)
        Dim sh = form.sprdFurikae.Sheets(0)
        Dim r = sh.RowCount - 1
        Fill(sh, r, 0, "0415", 1, 3000D, 3, "59", 5, "11")
        sh.SetActiveCell(r, 7)
        Dim t As New J300.frmTekiyou
        t.Show()
        Dim list = t.sprdTekiyou.Sheets(0)
        Assert.Equal("old", list.Cells(0, 1).Value)
        t.cmdEdit.PerformClick()
        list.Cells(0, 1).Value = "older"
        t.cmdEditConf.PerformClick()
        t.cmdAdd.PerformClick()
        list.Cells(1, 1).Value = "tea"
        t.cmdEditConf.PerformClick()
        t.cmdAdd.PerformClick()
        list.Cells(2, 1).Value = "gone"
        t.cmdEditConf.PerformClick()
        t.cmdDel.PerformClick()
        list.SetActiveCell(1, 0)
        list.AddSelection(1, 0, 1, list.ColumnCount)
        t.pnlTekiyou.BackColor = ColorTranslator.FromOle(RGB(193, 213, 210))
        t.cmdOK.PerformClick()
        Assert.Equal("1 older 2|2 tea 2", Scalar("SELECT GROUP_CONCAT(TEKIYOU_CD || ' ' || TEKIYOU || ' ' || ZEI_KUBUN_CD, '|') FROM (SELECT * FROM MST_TEKIYOU WHERE MKAMOKU_CD = 5900 ORDER BY TEKIYOU_CD)"))
        Assert.Equal({"tea(仕)", "2", "2"}, {7, 10, 12}.Select(Function(c) Convert.ToString(sh.Cells(r, c).Value)))
    End Sub

    ' 検索 lists the year's entries whose description holds the text (and the amount condition), read-only.
    <Fact>
    Public Sub SearchFindsAnEntry()
        If RanInProgramFolder(Me, "1") Then Return
        Journal(20260110, 1100, 5501, 50000)
        Journal(20260120, 5900, 1100, 1200)
        Journal(20260220, 5900, 1100, 800)
        Execute("UPDATE DAT_SIWAKE SET DENPYO_TEKIYOU = 'paper', ZEI_KUBUN_CD = 2 WHERE KARI_MKAMOKU_CD = 5900")
        Dim form = Opened()
        ShowTab(form, 1)
        Dim search As New J300.frmKensaku
        search.Show()
        search.txtTekiyou.Text = "ape"
        search.txtKingaku.Text = "1000"
        search.cmbKingaku.SelectedIndex = 1
        Dim found As String = Nothing
        WhenShown(Of J300.frmKensakuKekka)(Sub(k)
                                               Dim s = k.sprdKensakuKekka.Sheets(0)
                                               found = String.Join("|", Enumerable.Range(0, s.RowCount).Select(Function(i) String.Join(" ", {0, 1, 3, 5, 7}.Select(Function(c) Convert.ToString(s.Cells(i, c).Value)))))
                                               k.cmdClose.PerformClick()
                                           End Sub)
        search.cmdOK.PerformClick()
        Assert.Equal("01/20 1200 59 11 paper", found)
    End Sub

    ' 印刷プレビュー of the slips (headed with the era year, 令和 from 2019) and of the day book, to printed/.
    <Fact>
    Public Sub BothTabsPrinted()
        If RanInProgramFolder(Me, "1") Then Return
        Journal(20260415, 1100, 5501, 1000)
        Execute("UPDATE DAT_SIWAKE SET DENPYO_TEKIYOU = 'sales(売)', ZEI_KUBUN_CD = 1")
        Dim form = Opened()
        ShowTab(form, 1)
        Dim slips = Printed(Sub() form.cmdPrintFurikae.PerformClick())
        Assert.Contains("振替伝票  (令和8年)", slips)
        Assert.Contains("04/15" & vbTab & "1,000" & vbTab & "11" & vbTab & "現金" & vbTab & "5501", slips)
        ShowTab(form, 0)
        Dim book = Printed(Sub() form.cmdNikkeiPrint.PerformClick())
        Assert.Contains("日計表", book)
        Assert.Contains("売上-01" & vbTab & "1,000", book)
    End Sub

    ' 科目一覧表示 shows the chart; a double click on an account puts its code and name into the day book's code cell.
    <Fact>
    Public Sub AccountPanelPicksIntoTheDayBook()
        If RanInProgramFolder(Me, "1") Then Return
        Dim form = Opened()
        form.cmdListDisp.PerformClick()
        Assert.True(form.pnlKamokuItiran.Visible)
        Dim book = form.sprdNikkei.Sheets(0)
        Dim r = RowOf(book, "5504")
        book.SetActiveCell(r, 2)
        Dim panel = form.sprdKamokuItiran.Sheets(0)
        Dim cell = (From i In Enumerable.Range(0, panel.RowCount) From c In Enumerable.Range(0, panel.ColumnCount)
                    Where Convert.ToString(panel.Cells(i, c).Value).StartsWith("1601") Select New Point(c, i)).First()
        ClickCell(form.sprdKamokuItiran, cell.Y, cell.X, 2)
        Assert.Equal({"1601", "売掛金-01"}, {2, 3}.Select(Function(c) Convert.ToString(book.Cells(r, c).Value)))
    End Sub

    ' A single-entry member (簡易): a slip left with no credit account gets the offset account 98 in that slip, and a
    ' day book payment on account with no counter account becomes the entry expense / 98.
    <Fact>
    Public Sub OffsetAccountForSingleEntry()
        If RanInProgramFolder(Me, "1") Then Return
        Execute("UPDATE MST_KAIINN SET KAIINN_OUT = 0 WHERE KAIINN_SNO = 1")
        Journal(20260415, 1100, 5501, 1000)
        Execute("UPDATE DAT_SIWAKE SET DENPYO_TEKIYOU = 'sales(売)', ZEI_KUBUN_CD = 1")
        Dim form = Opened()
        Dim book = form.sprdNikkei.Sheets(0)
        Dim r = RowOf(book, "59")
        Fill(book, r, 1, 500D, 4, "tea(仕)", 11, 2, 12, "2：仕入課税", 13, 99999, 15, 1)
        ShowTab(form, 1)
        Dim grid = form.sprdFurikae, sh = grid.Sheets(0)
        Assert.Equal({"59 98 500"}, Enumerable.Range(0, sh.RowCount).Where(Function(i) Convert.ToString(sh.Cells(i, 1).Value) = "500").
                     Select(Function(i) String.Join(" ", {3, 5, 1}.Select(Function(c) Convert.ToString(sh.Cells(i, c).Value)))))
        Dim n = sh.RowCount - 1
        sh.SetActiveCell(n, 0)
        TypeIn(grid, "0415")
        TypeIn(grid, "300")
        TypeIn(grid, "14")
        Raise(grid, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal("摘要一覧は表示できません", Dialogs.Messages.Last().Split(ChrW(13))(0))
        Raise(grid, "OnKeyDown", New KeyEventArgs(Keys.Down))
        Assert.Equal({"14", "98"}, {3, 5}.Select(Function(c) Convert.ToString(sh.Cells(n, c).Value)))
        Assert.Equal({"11", "5501"}, {3, 5}.Select(Function(c) Convert.ToString(sh.Cells(0, c).Value)))
    End Sub

    ' ---------------------------------------------------------------- helpers

    ' The day book row of an account ("5501", or "59" for a main account), by its hidden code columns 5 and 6.
    Private Function RowOf(sh As SheetView, code As String) As Integer
        Return Enumerable.Range(0, sh.RowCount).First(Function(i) {code, code & "00"}.Contains(Convert.ToString(sh.Cells(i, 5).Value) & Convert.ToString(sh.Cells(i, 6).Value)))
    End Function

    ' Cells of a row as the grid's handlers leave them: column, value, column, value...
    Private Sub Fill(sh As SheetView, row As Integer, ParamArray cells As Object())
        For i = 0 To cells.Length - 1 Step 2
            sh.Cells(row, CInt(cells(i))).Value = cells(i + 1)
        Next
    End Sub

    ' A click on the tab (the form switches the grids' contents only on a click).
    Private Sub ShowTab(form As J300.FrmJ300, index As Integer)
        form.TabControl1.SelectedIndex = index
        Raise(form.TabControl1, "OnClick", EventArgs.Empty)
    End Sub

    ' Keys on the active cell: the first opens its editor, the rest fill it, Enter ends it and moves on.
    Private Sub TypeIn(grid As FpSpread, text As String)
        Raise(grid, "OnKeyPress", New KeyPressEventArgs(text(0)))
        If grid.EditingControl IsNot Nothing Then grid.EditingControl.Text = text
        Raise(If(grid.EditingControl, grid), "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    ' Answers the dialog of this type the job shows next (modal or not) once it is up.
    Private Sub WhenShown(Of T As Form)(answer As Action(Of T))
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                   If f Is Nothing Then Return
                                   timer.Stop()
                                   answer(f)
                               End Sub
        timer.Start()
    End Sub

    Private Function Printed(print As Action) As String
        Dim folder = Path.Combine(Application.StartupPath, "printed")
        Dim before = If(Directory.Exists(folder), Directory.GetFiles(folder), {})
        print()
        Return File.ReadAllText(Directory.GetFiles(folder).Except(before).Single())
    End Function

    ' A click (or double click) on a cell in view, at its place on the grid.
    Private Sub ClickCell(grid As FpSpread, row As Integer, column As Integer, Optional clicks As Integer = 1)
        Dim sh = grid.Sheets(0)
        Dim x = If(sh.RowHeader.Visible, CInt(sh.RowHeader.Columns(0).Width), 0) + CInt(sh.Columns(column).Width) \ 2
        Dim y = If(sh.ColumnHeader.Visible, CInt(sh.ColumnHeader.Rows(0).Height), 0) + CInt(sh.Rows(row).Height) \ 2
        For c = 0 To column - 1
            If sh.Columns(c).Visible Then x += CInt(sh.Columns(c).Width)
        Next
        For i = 0 To row - 1
            If sh.Rows(i).Visible Then y += CInt(sh.Rows(i).Height)
        Next
        Raise(grid, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, clicks, x, y, 0))
    End Sub
End Class
