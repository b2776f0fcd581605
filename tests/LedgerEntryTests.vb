Imports Xunit

' 元帳入力 (002_InputMoto): one account's ledger of branch 1 listed, edited in the grid and saved back to DAT_SIWAKE.
' Cells are written through the sheet as the grid's handlers leave them: a row typed into carries 1 in column 14, and
' typing into the last row adds a blank row under it.
Public Class LedgerEntryTests
    ' 確定 for the account from the day given to the year's end.
    Private Function Ledger(account As String, Optional from As String = "01/01") As InputMoto.frmInputMoto
        Dim form As New InputMoto.frmInputMoto
        form.Show()
        form.txtKaisiTukihi.Text = from
        form.cmbKamoku.Text = account
        form.cmdConf.PerformClick()
        Return form
    End Function

    ' Cash from 02/01: the balance before (opening 1,000 + 50,000 - 12,000), then each entry of the account with the
    ' balance after it; another account's entry is not listed; a blank row waits for a new entry. From 2/1 typed
    ' without padding: the same balance. A pasted date that is no date stays as it is when the box is left.
    <Fact>
    Public Sub ListsEntriesWithRunningBalance()
        If RanInProgramFolder(Me) Then Return
        Execute("UPDATE MST_KAMOKU SET KAMOKU_KISYUZAN = 1000 WHERE KAIINN_SNO = 1 AND MKAMOKU_CD = 1100")
        Journal(20260110, 1100, 5501, 50000)
        Journal(20260120, 5900, 1100, 12000)
        Journal(20260205, 1100, 1601, 30000, aite:=2)
        Journal(20260301, 3200, 1100, 5000)
        Journal(20260310, 5900, 3600, 700)
        Dim form = Ledger("1100", "02/01")
        Dim sh = form.sprdMoto.Sheets(0)
        Assert.Equal("39,000", form.lblZenjituZandaka.Text)
        Assert.Equal(3, sh.RowCount)
        Assert.Equal({"02/05", "1601", "売掛金-01", "30000", "", "69000"}, {0, 1, 2, 3, 4, 7}.Select(Function(c) Convert.ToString(sh.Cells(0, c).Value)))
        Assert.Equal({"03/01", "32", "事業主貸", "", "5000", "64000"}, {0, 1, 2, 3, 4, 7}.Select(Function(c) Convert.ToString(sh.Cells(1, c).Value)))
        form.Close()
        form = Ledger("1100", "2/1")
        Assert.Equal({"02/01", "39,000"}, {form.txtKaisiTukihi.Text, form.lblZenjituZandaka.Text})
        form.cmdCancel.PerformClick()
        form.txtKaisiTukihi.Text = "2a"
        Raise(form.txtKaisiTukihi, "OnValidating", New System.ComponentModel.CancelEventArgs())
        Assert.Equal("2a", form.txtKaisiTukihi.Text)
    End Sub

    ' An account with partners asks for one first (すべて or a code) and then lists that partner's entries.
    <Fact>
    Public Sub PartnerChosenFirst()
        If RanInProgramFolder(Me) Then Return
        Journal(20260205, 1100, 1601, 30000, aite:=2)
        Journal(20260215, 1601, 5501, 20000, aite:=3)
        Dim form = Ledger("1601")
        Dim sh = form.sprdMoto.Sheets(0)
        Assert.Equal(0, sh.RowCount)
        Assert.Equal({"すべて", "2:得意先1", "3:得意先2"}, form.cmbAiteCD.Items.Cast(Of String)())
        form.cmbAiteCD.SelectedIndex = 2
        form.cmdConfAite.PerformClick()
        Assert.Equal(2, sh.RowCount)
        Assert.Equal({"02/15", "5501", "20000", "3", "20000"}, {0, 1, 3, 6, 7}.Select(Function(c) Convert.ToString(sh.Cells(0, c).Value)))
    End Sub

    ' In the current year a partner's opening balance counts in the balance before the first day shown, as the
    ' account's own does, also under an income account.
    <Fact>
    Public Sub PartnerOpeningBalanceOfAnIncomeAccount()
        If RanInProgramFolder(Me) Then Return
        Execute("INSERT INTO MST_AITESAKI VALUES (1, 1, 5501, 5, '得意先5', 1000, '', 0)")
        Journal(20260110, 1601, 5501, 50000, aite:=5)
        Dim form = Ledger("5501", "02/01")
        form.cmbAiteCD.SelectedIndex = 1
        form.cmdConfAite.PerformClick()
        Assert.Equal("51,000", form.lblZenjituZandaka.Text)
    End Sub

    ' 保存 replaces the shown entries: the changed amount is stored on the same entry and shows again on reopening.
    <Fact>
    Public Sub EditedAmountSavedAndReadBack()
        If RanInProgramFolder(Me) Then Return
        Journal(20260110, 1100, 5501, 50000)
        Journal(20260120, 5900, 1100, 12000)
        Dim form = Ledger("1100")
        form.sprdMoto.Sheets(0).Cells(0, 3).Value = 55000D
        form.cmdSave.PerformClick()
        Assert.Equal({"データを保存します。よろしいですか？", "保存しました。"}, Dialogs.Messages)
        Assert.Equal("1 1100 5501 55000|2 5900 1100 12000", Scalar("SELECT GROUP_CONCAT(DENPYO_SYL || ' ' || KARI_MKAMOKU_CD || ' ' || KASI_MKAMOKU_CD || ' ' || DENPYO_KINGAKU, '|') FROM (SELECT * FROM DAT_SIWAKE ORDER BY DENPYO_SYL)"))
        form.Close()
        Assert.Equal(55000D, CDec(Ledger("1100").sprdMoto.Sheets(0).Cells(0, 3).Value))
    End Sub

    ' A row added at the end, its description and tax class from the description dialog, is saved as a new entry with
    ' the next serial of the year (after another account's entry too).
    <Fact>
    Public Sub NewRowSavedWithNewSerial()
        If RanInProgramFolder(Me) Then Return
        Journal(20260110, 1100, 5501, 50000)
        Journal(20260120, 5900, 3600, 800)
        Dim form = Ledger("1100")
        Dim sh = form.sprdMoto.Sheets(0)
        Dim r = sh.RowCount - 1
        sh.Cells(r, 0).Value = "0320"
        sh.Cells(r, 1).Value = "59"
        sh.Cells(r, 4).Value = 3000D
        sh.RowCount += 1
        sh.SetActiveCell(r, 5)
        Dim dialog As New InputMoto.frmTekiyou_Moto
        dialog.Show()
        dialog.txtTekiyou.Text = "tea"
        dialog.cmdOK.PerformClick()
        Assert.Equal({"tea(仕)", "2", "99999", "1"}, {5, 8, 10, 14}.Select(Function(c) Convert.ToString(sh.Cells(r, c).Value)))
        form.cmdSave.PerformClick()
        Assert.Equal("3 20260320 5900 1100 3000 tea(仕) 2 99999", Scalar("SELECT DENPYO_SYL || ' ' || DENPYO_DATE || ' ' || KARI_MKAMOKU_CD || ' ' || KASI_MKAMOKU_CD || ' ' || DENPYO_KINGAKU || ' ' || DENPYO_TEKIYOU || ' ' || ZEI_KUBUN_CD || ' ' || TEKIYOU_CD FROM DAT_SIWAKE WHERE DENPYO_DATE = 20260320"))
    End Sub

    ' A keyed-in row is refused when its counter account is the ledger's own, or lacks the partner or the tax class its
    ' account needs; nothing is written and the changes stay marked unsaved.
    <Fact>
    Public Sub RefusedRows()
        If RanInProgramFolder(Me) Then Return
        Journal(20260110, 1100, 5501, 50000)
        Dim form = Ledger("1100")
        Dim sh = form.sprdMoto.Sheets(0)
        Dim r = sh.RowCount - 1
        sh.Cells(r, 0).Value = "0320"
        sh.Cells(r, 3).Value = 100D
        sh.Cells(r, 14).Value = 1
        sh.RowCount += 1
        form.gChangeItemF = 1
        For Each code In {"11", "1601", "59"}
            sh.Cells(r, 1).Value = code
            form.cmdSave.PerformClick()
        Next
        Assert.Equal({"データを保存します。よろしいですか？", "元帳の対象となる科目と同一の科目が設定されています。",
                      "データを保存します。よろしいですか？", "相手先が設定されていません",
                      "データを保存します。よろしいですか？", "消費税の区分が設定されていません"},
                     Dialogs.Messages.Select(Function(m) m.Split(ChrW(13))(0)))
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM DAT_SIWAKE"))
        Assert.Equal(1, form.gChangeItemF)
    End Sub
End Class
