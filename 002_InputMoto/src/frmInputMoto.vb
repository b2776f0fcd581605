' Lets a user review and edit the journal entries of one account as a ledger in a FarPoint Spread
' grid, and writes the edits back to a Jet database through OLE DB. The user picks the year,
' branch number, month/day range and account in cmdConf_Click. When the account uses
' counterparties, the user also picks one counterparty or all of them in cmdConfAite_Click.
' fnDataSelect then loads the matching DAT_SIWAKE entries one per row, with a running balance.
' Grid events keep the hidden columns, change flags and balances current and check each row as it
' is left, while fnSaveData re-checks touched rows, then deletes the range and reinserts every row
' in one transaction. The selection state used by both loading and saving (commonApp.objKaiinn,
' commonApp.objKamoku, pubKamokuZan, the date boxes and lblMKamokuCD) must not change in between,
' so the selection inputs stay locked while a ledger is shown.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports InputMoto.InputMoto_common
Imports InputMoto.Spread
Imports InputMoto.KamokuCheck
Imports InputMoto.common

Public Class frmInputMoto

    ''' <summary>
    ''' Set to 1 by any grid change or typed character (sprdMoto_Change, sprdMoto_KeyPress) and
    ''' reset to 0 after a successful save, a reload or a cancel. FormClosing, cmdCancel_Click and
    ''' cmdCancelAite_Click read it to decide whether to offer saving first.
    ''' </summary>
    Public gChangeItemF As Integer '変更チェック。データに変更があった場合１
    ''' <summary>
    ''' Form-wide rather than per row. Set when column 1 changes and consumed when that cell is
    ''' left, or at save by the first flagged row that clears its dependent codes.
    ''' </summary>
    Public gChangeKamokuCodeF As Integer '科目コードの変更チェック。科目コードに変更があった場合１
    ''' <summary>
    ''' This form only resets it to 0, after each load in cmdConf_Click and cmdConfAite_Click;
    ''' nothing here sets it to 1 or reads it.
    ''' </summary>
    Public gChangeZeikubunCodeF As Integer


    ''' <summary>
    ''' Balance direction of the ledger account, copied from the account master's ZanKubun in
    ''' cmdConf_Click. With 0, debits raise the balance and credits lower it; any other value
    ''' reverses both. CalcZan, fnDataSelect and fnInsertSiwake all follow this rule.
    ''' </summary>
    Private pubKamokuZan As Integer
    ''' <summary>
    ''' Copied from the account master together with pubKamokuZan in cmdConf_Click; nothing in this
    ''' form reads it.
    ''' </summary>
    Private pubKamokuYobi4 As Integer

    ''' <summary>
    ''' Checks that counterparty code AitesakiCD is registered in MST_AITESAKI under the ledger
    ''' account MKamokuCD for the current member and branch. Returns 0 when at least one row
    ''' matches, 1 when none does, and -1 after showing the error if the query throws, which also
    ''' happens when AitesakiCD is not numeric and CInt fails inside the Try. cmdConfAite_Click
    ''' calls it before loading a single counterparty's lines.
    ''' </summary>
    Function fnchkAiteSelect(ByVal MKamokuCD As String, ByVal AitesakiCD As String) As Integer

        Dim cn As OleDbConnection = New OleDbConnection
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader

        Dim MySQLStrA As String
        Dim strKamokuCD As String

        strKamokuCD = ""

        '接続文字列設定
        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\aoiro5_h.mdb"

        MySQLStrA = "Select "
        MySQLStrA = MySQLStrA & "KAIINN_NO,"
        MySQLStrA = MySQLStrA & "KAIINN_SNO,"
        MySQLStrA = MySQLStrA & "KAMOKU_CD,"
        MySQLStrA = MySQLStrA & "AITESAKI_CD,"
        MySQLStrA = MySQLStrA & "AITESAKI_NAME,"
        MySQLStrA = MySQLStrA & "KAMOKU_KISYUZAN,"
        MySQLStrA = MySQLStrA & "BIKOU"
        MySQLStrA = MySQLStrA & " From MST_AITESAKI "
        MySQLStrA = MySQLStrA & " Where KAIINN_NO = " & commonApp.objKaiinn.KaiinnNo
        MySQLStrA = MySQLStrA & " And KAIINN_SNO = " & commonApp.objKaiinn.KaiinnSno
        MySQLStrA = MySQLStrA & " And AITESAKI_CD = ?"

        '科目マスタ場合分け 13/07/31
        If commonApp.objKaiinn.Div = 1 And (Microsoft.VisualBasic.Left(MKamokuCD, 2) = "56" Or Microsoft.VisualBasic.Left(MKamokuCD, 2) = "35") Then
            If Microsoft.VisualBasic.Right(MKamokuCD, 2) = "00" Then
                MySQLStrA = MySQLStrA & " And (KAMOKU_CD >= 5500 and KAMOKU_CD <= 5599)"
            Else
                MySQLStrA = MySQLStrA & " And KAMOKU_CD = ?"
                strKamokuCD = "55" & Microsoft.VisualBasic.Right(MKamokuCD, 2)
            End If
        Else
            ' Every other account is matched on its own code; strKamokuCD being non-empty later
            ' tells whether the second marker needs a value.
            MySQLStrA = MySQLStrA & " And KAMOKU_CD = ?"
            strKamokuCD = MKamokuCD
        End If

        MySQLStrA = MySQLStrA & " Order by AITESAKI_CD"

        Try

            '接続文字列を設定
            cn.Open()

            cmd = New OleDbCommand(MySQLStrA, cn)
            ' OLE DB binds the ? markers by position, not by name, so AITESAKI_CD must be added
            ' before KAMOKU_CD to match the SQL. The 5500 to 5599 range case has no second marker,
            ' which is why KAMOKU_CD is added only when strKamokuCD was set.
            cmd.Parameters.AddWithValue("@AITESAKI_CD", CInt(AitesakiCD))
            If strKamokuCD <> "" Then
                cmd.Parameters.AddWithValue("@KAMOKU_CD", CInt(strKamokuCD))
            End If

            rs = cmd.ExecuteReader()

            ' Only the existence of a first row matters; the selected columns are never read.
            If Not rs.Read Then

                '接続を閉じる
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If

                fnchkAiteSelect = 1

                Exit Function

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If

            fnchkAiteSelect = -1

            '終了
            Exit Function

        End Try

        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        fnchkAiteSelect = 0

    End Function

    ''' <summary>
    ''' Validates the grid, then rewrites the ledger account's stored entries for the shown date
    ''' range inside one transaction. fnDeleteSiwake removes every entry in range that touches the
    ''' account, limited to the selected counterparty if there is one, and fnInsertSiwake writes
    ''' each grid row back. Returns 0 after commit, 1 when a row fails validation, and -1 when the
    ''' delete or insert fails and is rolled back. Callers treat any nonzero result as not saved.
    ''' </summary>
    Public Function fnSaveData() As Integer

        Dim strAiteCD As String
        Dim cn As OleDbConnection

        Dim rc As Integer
        Dim erRow As Integer

        Dim fnres As Integer

        Dim objMoto As New clsMotocyouData

        cn = New OleDbConnection

        '接続文字列設定
        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\aoiro5_h.mdb"
        Me.Cursor = Cursors.WaitCursor
        erRow = -1
        ' fnCheckFurikae reports a failing row through erRow, which stays -1 when every checked
        ' row passes. So the row index, not the return value, decides whether saving goes on.
        fnres = fnCheckFurikae(erRow)
        If erRow <> -1 Then

            ' Moves the active cell to column 0 of the failing row, paints its first six columns
            ' red and scrolls it to the middle of the view. The red is cleared when that row is
            ' left again, or after the next successful save.
            sbSetActiveCell(sprdMoto.Sheets(0), sprdMoto.Sheets(0).ActiveRowIndex, sprdMoto.Sheets(0).ActiveColumnIndex, erRow, 0, ColorTranslator.FromOle(RGB(249, 255, 227)))
            sprdMoto.Sheets(0).Cells(erRow, 0, erRow, 5).ForeColor = Color.Red
            sprdMoto.ShowRow(0, erRow, VerticalPosition.Center)
            sprdMoto.Focus()
            Me.Cursor = Cursors.Default

            fnSaveData = 1

            Exit Function

        End If

        ' The combo holds either 'すべて' or 'code:name' items. Val keeps only the leading number, so
        ' a 'code:name' item yields just the code; the other two choices mean no counterparty
        ' filter.
        If cmbAiteCD.Text = "すべて" Or cmbAiteCD.Text = "" Then
            strAiteCD = ""
        Else
            strAiteCD = Val(cmbAiteCD.Text)
        End If

        Me.Cursor = Cursors.WaitCursor

        cn.Open()

        'トランザクション開始
        Dim tran As OleDbTransaction = cn.BeginTransaction()

        ' The delete must come before the insert, in the same transaction. Inserted rows reuse the
        ' serial numbers of the rows just deleted, and a failure in either step rolls both back,
        ' leaving the stored entries as they were.
        rc = fnDeleteSiwake(cn, tran, strAiteCD)

        '***** Update又はInsert失敗
        If rc <> 0 Then

            'ロールバック 
            tran.Rollback()

            Me.Cursor = Cursors.Default

            MessageBox.Show("保存できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            '接続を閉じる
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If

            fnSaveData = -1
            Exit Function

        End If

        ' Runs only after the delete succeeded; a failed insert rolls back the delete as well.
        rc = fnInsertSiwake(cn, tran, strAiteCD)

        '***** Update又はInsert失敗
        If rc <> 0 Then

            'ロールバック 
            tran.Rollback()

            Me.Cursor = Cursors.Default

            MessageBox.Show("保存できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            '接続を閉じる
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If

            fnSaveData = -1
            Exit Function

        End If

        'Commit 
        tran.Commit()


        cn.Close()

        ' After a commit every row matches the database, so red left from earlier failed checks is
        ' reset to black across the whole grid.
        sprdMoto.Sheets(0).Cells(0, 0, sprdMoto.Sheets(0).RowCount - 1, 5).ForeColor = Color.Black

        MessageBox.Show("保存しました。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Me.Cursor = Cursors.Default

        fnSaveData = 0

    End Function

    ''' <summary>
    ''' Recomputes the running balance in column 7 for rows fromRow to toRow. Each row starts from
    ''' the balance of the row above (row 0 starts from the prior-days balance label) and adds or
    ''' subtracts that row's debit (column 3) and credit (column 4) according to pubKamokuZan.
    ''' Example: a prior balance of 10,000 with a debit of 3,000 gives 13,000 when pubKamokuZan is 0
    ''' and 7,000 otherwise. Rows must run in order because each reads the value just written above
    ''' it.
    ''' </summary>
    Public Sub CalcZan(ByVal fromRow As Integer, ByVal toRow As Integer)

        Dim ZenZan As Decimal
        Dim KingakuNet As Decimal

        ' When fromRow is greater than toRow the loop does nothing. LeaveCell passes RowCount - 2,
        ' so the trailing blank entry row gets no balance.
        For i As Integer = fromRow To toRow

            If i = 0 Then
                ZenZan = CDec(lblZenjituZandaka.Text)
            Else
                ZenZan = CDec(NCK(sprdMoto.Sheets(0).Cells(i - 1, 7).Value, "0"))
            End If

            If pubKamokuZan = 0 Then
                KingakuNet = ZenZan + CDec(NCK(sprdMoto.Sheets(0).Cells(i, 3).Value, "0")) - CDec(NCK(sprdMoto.Sheets(0).Cells(i, 4).Value, "0"))
            Else
                KingakuNet = ZenZan - CDec(NCK(sprdMoto.Sheets(0).Cells(i, 3).Value, "0")) + CDec(NCK(sprdMoto.Sheets(0).Cells(i, 4).Value, "0"))
            End If

            sprdMoto.Sheets(0).Cells(i, 7).Value = KingakuNet

        Next

    End Sub

    ''' <summary>
    ''' Runs the save-time checks over every row except the last, which is the blank row kept for
    ''' new entry. A row is checked only when its hidden column 14 is nonzero (typed in since
    ''' loading, or failed a LeaveCell check) and it carries an amount, so untouched rows loaded
    ''' from the database are skipped. For each checked row it refreshes the counter account name,
    ''' clears codes that a changed account or an empty description makes stale, and then applies
    ''' fnCheckMotoRow. The first failing row stops the loop, is returned in erRow, and makes the
    ''' result -1.
    ''' </summary>
    Function fnCheckFurikae(ByRef erRow As Integer) As Integer

        Dim objMoto As New clsMotocyouData
        Dim sh As SheetView

        Dim AitesakiCD As String

        Dim wMsg As String

        Dim chkKamokuCD As Integer

        Dim rc As Integer

        sh = sprdMoto.Sheets(0)

        AitesakiCD = ""
        wMsg = ""

        For i As Integer = 0 To sh.RowCount - 2

            ' SetMotoObj replaces objMoto with a fresh snapshot of the row, so the values read
            ' here come from before the clearing steps below.
            SetMotoObj(i, objMoto)

            If objMoto.LeaveCellFlg <> 0 Then

                If objMoto.金額_借方 <> 0 Or objMoto.金額_貸方 <> 0 Then

                    If objMoto.相手科目コード4 <> "" Then

                        ' A code that fnApp_GetKamokuInfo_Not_Oyakamoku cannot resolve stops the
                        ' save at this row. On success the account is left in commonApp.objKamoku,
                        ' whose name is written to column 2.
                        chkKamokuCD = commonApp.fnApp_GetKamokuInfo_Not_Oyakamoku(lblKaiinnNo.Text, txtSNo.Text, objMoto.相手科目コード4)
                        If chkKamokuCD <> 0 Then

                            MessageBox.Show("科目コードが存在しません", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                            fnCheckFurikae = -1
                            erRow = i
                            Exit Function

                        End If

                        sh.Cells(i, 2).Value = commonApp.objKamoku.Kamoku_Name

                    Else

                        sh.Cells(i, 2).Value = ""

                    End If

                    ' The flag is form-wide, so only the first flagged row that holds a
                    ' counterparty or tax code has its description and linked codes (columns 5, 6,
                    ' 8, 9 and 10) wiped. The flag is then cleared, and later rows keep theirs.
                    If gChangeKamokuCodeF = 1 Then

                        If NCK(sh.Cells(i, 6).Value, "0") <> "0" Or NCK(sh.Cells(i, 8).Value, "0") <> "0" Then

                            sh.Cells(i, 5).Value = ""
                            sh.Cells(i, 6).Value = ""
                            sh.Cells(i, 8).Value = ""
                            sh.Cells(i, 9).Value = ""
                            sh.Cells(i, 10).Value = ""

                            gChangeKamokuCodeF = 0

                        End If

                    End If

                    ' A row without a description cannot keep the counterparty, tax and
                    ' description codes that came with one, so those codes are blanked before
                    ' validation.
                    If objMoto.摘要 = "" Then

                        sh.Cells(i, 6).Value = ""
                        sh.Cells(i, 8).Value = ""
                        sh.Cells(i, 9).Value = ""
                        sh.Cells(i, 10).Value = ""

                    End If

                    ' Re-read after the clearing above so fnCheckMotoRow sees the blanked codes;
                    ' for example, a row that needs a counterparty now fails that check.
                    SetMotoObj(i, objMoto)

                    rc = fnCheckMotoRow(i, objMoto)

                    If rc = -1 Then
                        fnCheckFurikae = -1
                        erRow = i
                        Exit Function
                    End If

                End If

            End If

        Next

        fnCheckFurikae = 0

    End Function

    ''' <summary>
    ''' Inserts one DAT_SIWAKE entry for each grid row whose net amount is nonzero, using the open
    ''' connection and transaction from fnSaveData. Returns -1 on the first failed insert after
    ''' showing the error, otherwise 0. The ledger account and the row's counter account go on the
    ''' debit or credit side according to the sign of the net amount, so every stored amount is
    ''' positive. The AitesakiCD argument is not used; each row stores its own counterparty code.
    ''' </summary>
    Function fnInsertSiwake(ByVal cn As OleDbConnection, ByVal tran As OleDbTransaction, ByVal AitesakiCD As String) As Integer

        Dim ctr As OleDbCommand
        Dim MySQLStrA As String

        Dim denpyoNen As String 'yyyy
        Dim objMoto As New clsMotocyouData

        Dim kari_mKamoku As String
        Dim kasi_mKamoku As String

        Dim KingakuNet As Decimal

        Dim DenpyoTuki As String


        ' The loop includes the trailing blank row; its net amount is 0, so it produces no insert.
        For i As Integer = 0 To sprdMoto.Sheets(0).RowCount - 1

            SetMotoObj(i, objMoto)

            ' With pubKamokuZan 0 the net is debit minus credit, and a positive net puts the
            ' ledger account on the debit side. Other values mirror both the subtraction and the
            ' side choice. In both cases a larger debit column places the ledger account on the
            ' debit side. Example: debit 0 and credit 5,000 put the ledger account on the credit
            ' side, the counter account on the debit side, and store 5,000. Equal debit and credit
            ' net to 0 and are not stored.
            If pubKamokuZan = 0 Then
                KingakuNet = objMoto.金額_借方 - objMoto.金額_貸方
            Else
                KingakuNet = objMoto.金額_貸方 - objMoto.金額_借方
            End If

            If pubKamokuZan = 0 Then
                If KingakuNet >= 0 Then
                    kari_mKamoku = lblMKamokuCD.Text
                    kasi_mKamoku = objMoto.相手科目コード4
                Else
                    kasi_mKamoku = lblMKamokuCD.Text
                    kari_mKamoku = objMoto.相手科目コード4
                    KingakuNet = KingakuNet * (-1)
                End If
            Else
                If KingakuNet >= 0 Then
                    kasi_mKamoku = lblMKamokuCD.Text
                    kari_mKamoku = objMoto.相手科目コード4
                Else
                    kari_mKamoku = lblMKamokuCD.Text
                    kasi_mKamoku = objMoto.相手科目コード4
                    KingakuNet = KingakuNet * (-1)
                End If
            End If

            If KingakuNet <> 0 Then

                MySQLStrA = "Insert Into  DAT_SIWAKE ("
                MySQLStrA = MySQLStrA & "KAIINN_NO,"
                MySQLStrA = MySQLStrA & "KAIINN_SNO,"
                MySQLStrA = MySQLStrA & "DENPYO_NEN,"
                MySQLStrA = MySQLStrA & "DENPYO_TUKI,"
                MySQLStrA = MySQLStrA & "DENPYO_HI,"
                MySQLStrA = MySQLStrA & "DENPYO_DATE,"
                MySQLStrA = MySQLStrA & "DENPYO_SYL,"
                MySQLStrA = MySQLStrA & "KARI_MKAMOKU_CD,"
                MySQLStrA = MySQLStrA & "KARI_KAMOKU_CD,"
                MySQLStrA = MySQLStrA & "KARI_HOJYO_CD,"
                MySQLStrA = MySQLStrA & "KASI_MKAMOKU_CD,"
                MySQLStrA = MySQLStrA & "KASI_KAMOKU_CD,"
                MySQLStrA = MySQLStrA & "KASI_HOJYO_CD,"
                MySQLStrA = MySQLStrA & "DENPYO_KINGAKU,"
                MySQLStrA = MySQLStrA & "DENPYO_TEKIYOU,"
                MySQLStrA = MySQLStrA & "DENPYO_INOUT,"
                MySQLStrA = MySQLStrA & "AITESAKI_CD,"
                MySQLStrA = MySQLStrA & "ZEI_KUBUN_CD,"
                MySQLStrA = MySQLStrA & "TEKIYOU_CD"
                MySQLStrA = MySQLStrA & ") VALUES ("

                MySQLStrA = MySQLStrA & commonApp.objKaiinn.KaiinnNo & ","
                MySQLStrA = MySQLStrA & commonApp.objKaiinn.KaiinnSno & ","

                ' Column 0 holds MM/dd, so Left(2) gives the month and Right(2) the day.
                ' fnApp_ConvNen combines it with the year label and the period start to give the
                ' four-digit year. The three parts concatenate into the yyyyMMdd DENPYO_DATE that
                ' fnDeleteSiwake and fnDataSelect filter on.
                DenpyoTuki = NCK(sprdMoto.Sheets(0).Cells(i, 0).Value, "")

                denpyoNen = Format(CInt(commonApp.fnApp_ConvNen(commonApp.objKaiinn.Kisyunbi, lblNen.Text, DenpyoTuki)), "0000")

                MySQLStrA = MySQLStrA & denpyoNen & ","
                MySQLStrA = MySQLStrA & Microsoft.VisualBasic.Left(DenpyoTuki, 2) & ","
                MySQLStrA = MySQLStrA & Microsoft.VisualBasic.Right(DenpyoTuki, 2) & ","

                MySQLStrA = MySQLStrA & denpyoNen & Microsoft.VisualBasic.Left(DenpyoTuki, 2) & Microsoft.VisualBasic.Right(DenpyoTuki, 2) & ","

                ' Rows loaded from the database keep their serial from hidden column 13. New rows
                ' (serial 0) take the next number after lblRecCount, which starts at the year's
                ' highest serial from fnMaxRecNoSelect and is advanced here, so several new rows
                ' get consecutive numbers.
                If objMoto.伝票シリアル番号 = 0 Then

                    lblRecCount.Text = CInt(lblRecCount.Text) + 1
                    MySQLStrA = MySQLStrA & CInt(lblRecCount.Text) & ","

                Else

                    MySQLStrA = MySQLStrA & objMoto.伝票シリアル番号 & ","

                End If

                ' These six markers take the debit and credit account codes in the order the
                ' parameters are added below, because OLE DB matches them by position.
                MySQLStrA = MySQLStrA & "?,"
                MySQLStrA = MySQLStrA & "?,"
                MySQLStrA = MySQLStrA & "?,"

                MySQLStrA = MySQLStrA & "?,"
                MySQLStrA = MySQLStrA & "?,"
                MySQLStrA = MySQLStrA & "?,"

                MySQLStrA = MySQLStrA & KingakuNet & ","
                MySQLStrA = MySQLStrA & common.VC2(objMoto.摘要) & ","
                MySQLStrA = MySQLStrA & objMoto.入出力区分 & ","
                MySQLStrA = MySQLStrA & objMoto.相手先コード & ","
                MySQLStrA = MySQLStrA & objMoto.税区分コード & ","
                MySQLStrA = MySQLStrA & objMoto.摘要コード
                MySQLStrA = MySQLStrA & ")"

                Try

                    ctr = New OleDbCommand(MySQLStrA, cn)
                    ctr.Transaction = tran
                    ' Each account code is stored whole and also split into its first two digits
                    ' and its last two digits; for 1203 that gives 1203, 12 and 3.
                    ctr.Parameters.AddWithValue("@KARI_MKAMOKU_CD", CInt(kari_mKamoku))
                    ctr.Parameters.AddWithValue("@KARI_KAMOKU_CD", CInt(Microsoft.VisualBasic.Left(kari_mKamoku, 2)))
                    ctr.Parameters.AddWithValue("@KARI_HOJYO_CD", CInt(Microsoft.VisualBasic.Right(kari_mKamoku, 2)))
                    ctr.Parameters.AddWithValue("@KASI_MKAMOKU_CD", CInt(kasi_mKamoku))
                    ctr.Parameters.AddWithValue("@KASI_KAMOKU_CD", CInt(Microsoft.VisualBasic.Left(kasi_mKamoku, 2)))
                    ctr.Parameters.AddWithValue("@KASI_HOJYO_CD", CInt(Microsoft.VisualBasic.Right(kasi_mKamoku, 2)))

                    ctr.ExecuteNonQuery()

                Catch ex As Exception
                    MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    fnInsertSiwake = -1
                    Exit Function

                End Try

            End If

        Next

        fnInsertSiwake = 0

    End Function

    ''' <summary>
    ''' Deletes, inside fnSaveData's transaction, every DAT_SIWAKE entry of the current member and
    ''' branch that is dated within the start and end boxes and has the ledger account on either
    ''' side. A non-empty AitesakiCD narrows the delete to that counterparty. Returns 0 on success,
    ''' or -1 after showing the error. The range is read from the date boxes, which
    ''' SetButtonEnable(False) keeps locked while a ledger is loaded, so it matches the range that
    ''' was shown.
    ''' </summary>
    Function fnDeleteSiwake(ByVal cn As OleDbConnection, ByVal tran As OleDbTransaction, ByVal AitesakiCD As String) As Integer

        Dim cmd As OleDbCommand
        Dim MySQLStrA As String

        Dim strKaisieTuki As String
        Dim strSyuuryouTuki As String

        Dim strDate As String

        strDate = commonApp.fnApp_ConvNen(commonApp.objKaiinn.Kisyunbi, lblNen.Text, txtKaisiTukihi.Text)
        ' The year from fnApp_ConvNen plus the month and day from the MM/dd box give the yyyyMMdd
        ' number compared with DENPYO_DATE.
        strKaisieTuki = Format(CInt(strDate), "0000") & Microsoft.VisualBasic.Left(txtKaisiTukihi.Text, 2) & Microsoft.VisualBasic.Right(txtKaisiTukihi.Text, 2)

        strDate = commonApp.fnApp_ConvNen(commonApp.objKaiinn.Kisyunbi, lblNen.Text, txtSyuuryouTukihi.Text)
        strSyuuryouTuki = Format(CInt(strDate), "0000") & Microsoft.VisualBasic.Left(txtSyuuryouTukihi.Text, 2) & Microsoft.VisualBasic.Right(txtSyuuryouTukihi.Text, 2)

        MySQLStrA = "delete from DAT_SIWAKE"
        MySQLStrA = MySQLStrA & " Where KAIINN_NO = " & commonApp.objKaiinn.KaiinnNo
        MySQLStrA = MySQLStrA & " And KAIINN_SNO = " & commonApp.objKaiinn.KaiinnSno
        MySQLStrA = MySQLStrA & " And DENPYO_DATE >= ?"
        MySQLStrA = MySQLStrA & " And DENPYO_DATE <= ?"
        MySQLStrA = MySQLStrA & " And (KASI_MKAMOKU_CD = ?"
        MySQLStrA = MySQLStrA & " OR KARI_MKAMOKU_CD = ?)"

        If AitesakiCD <> "" Then

            MySQLStrA = MySQLStrA & " And AITESAKI_CD = ?"

        End If

        Try

            cmd = New OleDbCommand(MySQLStrA, cn)
            cmd.Transaction = tran
            ' Values are added in the order of the ? markers: start, end, credit-side account,
            ' debit-side account, then the optional counterparty.
            cmd.Parameters.AddWithValue("@DENPYO_DATE_FROM", CLng(strKaisieTuki))
            cmd.Parameters.AddWithValue("@DENPYO_DATE_TO", CLng(strSyuuryouTuki))
            cmd.Parameters.AddWithValue("@KASI_MKAMOKU_CD", CInt(lblMKamokuCD.Text))
            cmd.Parameters.AddWithValue("@KARI_MKAMOKU_CD", CInt(lblMKamokuCD.Text))
            If AitesakiCD <> "" Then
                cmd.Parameters.AddWithValue("@AITESAKI_CD", CInt(AitesakiCD))
            End If
            cmd.ExecuteNonQuery()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            fnDeleteSiwake = -1

            Exit Function

        End Try

        fnDeleteSiwake = 0

    End Function

    ''' <summary>
    ''' True unlocks the selection inputs (year, branch, date range, account and confirm) and
    ''' disables Cancel and Save. False does the reverse while a ledger is loaded, so the range and
    ''' account that save relies on cannot change under the grid.
    ''' </summary>
    Public Sub SetButtonEnable(ByVal status As Boolean)

        cmbNen.Enabled = status
        txtSNo.Enabled = status
        txtKaisiTukihi.Enabled = status
        txtSyuuryouTukihi.Enabled = status
        cmbKamoku.Enabled = status
        cmdConf.Enabled = status

        cmdCancel.Enabled = Not status
        cmdSave.Enabled = Not (status)

        cmdSave.Enabled = Not (status)

    End Sub

    ''' <summary>
    ''' Copies one grid row into a new clsMotocyouData and hands it back through ByRef, replacing
    ''' the caller's object. Numeric cells are read through NCK with default '0' before conversion.
    ''' The counter account in column 1 is normalised to four digits: a code of up to two characters
    ''' is read as an account with no sub-account, so 5 becomes 0500 and 12 becomes 1200, while
    ''' longer codes are zero-padded, so 123 becomes 0123.
    ''' </summary>
    Public Sub SetMotoObj(ByVal iRow As Integer, ByRef objMoto As clsMotocyouData)

        Dim Kmk As String

        ' Grid columns: 0 month/day, 1 counter account, 2 its name, 3 debit, 4 credit, 5
        ' description, 6 counterparty code, 7 balance, 8 tax code, 9 tax label, 10 description
        ' code, 11 in/out division, 12 stored yyyyMMdd date, 13 serial, 14 row-check flag.
        With sprdMoto.Sheets(0)

            objMoto = New clsMotocyouData
            objMoto.月日 = NCK(.Cells(iRow, 0).Value, "")
            Kmk = NCK(.Cells(iRow, 1).Value, "")
            If Kmk <> "" Then
                If Len(Kmk) <= 2 Then
                    objMoto.相手科目コード4 = Format(CLng(Kmk), "00") & "00"
                Else
                    objMoto.相手科目コード4 = Format(CLng(Kmk), "0000")
                End If
            Else
                objMoto.相手科目コード4 = ""
            End If
            objMoto.金額_借方 = CDec(NCK(.Cells(iRow, 3).Value, "0"))
            objMoto.金額_貸方 = CDec(NCK(.Cells(iRow, 4).Value, "0"))
            objMoto.残高 = CDec(NCK(.Cells(iRow, 7).Value, "0"))
            objMoto.税区分 = NCK(.Cells(iRow, 9).Value, "")
            objMoto.税区分コード = CInt(NCK(.Cells(iRow, 8).Value, "0"))
            objMoto.相手科目 = NCK(.Cells(iRow, 2).Value, "")
            objMoto.相手先コード = CInt(NCK(.Cells(iRow, 6).Value, "0"))
            objMoto.摘要 = NCK(.Cells(iRow, 5).Value, "")
            objMoto.摘要コード = CInt(NCK(.Cells(iRow, 10).Value, "0"))
            objMoto.伝票シリアル番号 = CInt(NCK(.Cells(iRow, 13).Value, "0"))
            objMoto.入出力区分 = CInt(NCK(.Cells(iRow, 11).Value, "0"))
            objMoto.年月日 = CInt(NCK(.Cells(iRow, 12).Value, "0"))

            objMoto.LeaveCellFlg = CInt(NCK(.Cells(iRow, 14).Value, "0"))

        End With

    End Sub

    ''' <summary>
    ''' Validates one row and returns 0 or -1, showing a message for the first failure. A row with
    ''' neither a debit nor a credit passes untouched, so blank and zero rows never block a save.
    ''' The checks run in this order: date present, date valid, counter account different from the
    ''' ledger account and present, counterparty rules, tax rules, and the counterparty filter.
    ''' LeaveCell calls it when a row is left, and fnCheckFurikae calls it at save.
    ''' </summary>
    Function fnCheckMotoRow(ByVal iRow As Integer, ByVal objMoto As clsMotocyouData) As Integer

        Dim chk1Kamoku As Integer
        Dim chkSiyoKamoku As Integer

        Dim wMsg1 As String
        Dim wMsg2 As String

        wMsg1 = ""
        wMsg2 = ""

        If objMoto.金額_借方 <> 0 Or objMoto.金額_貸方 <> 0 Then

            If objMoto.月日 = "" Then

                Beep()
                MessageBox.Show("伝票日付が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                fnCheckMotoRow = -1
                Exit Function

            End If

            ' Any underscore left in the date text fails the row before the date is parsed.
            If InStr(1, objMoto.月日, "_") > 0 Then

                Beep()
                MessageBox.Show("伝票日付が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                fnCheckMotoRow = -1
                Exit Function

            End If

            Dim yyyy As String
            Dim flg As Integer
            Dim strKizuki As String

            ' A date typed without a slash is read as digits MMDD, zero-padded to four, so three
            ' digits mean a one-digit month. A date with a slash is used as typed. Either way the
            ' year from fnApp_ConvNen is put in front and IsDate decides, which rejects a
            ' thirteenth month or a day past the end of the month.
            yyyy = commonApp.fnApp_ConvNen(commonApp.objKaiinn.Kisyunbi, lblNen.Text, objMoto.月日)

            flg = InStr(1, objMoto.月日, "/")

            If flg = 0 Then
                strKizuki = yyyy & "/" & Microsoft.VisualBasic.Left(Format(CInt(objMoto.月日), "0000"), 2) & "/" & Microsoft.VisualBasic.Right(Format(CInt(objMoto.月日), "0000"), 2)
            Else
                '月日でデータをセットしてある場合( mm/dd )
                strKizuki = yyyy & "/" & objMoto.月日
            End If

            If IsDate(strKizuki) = False Then

                Beep()
                MessageBox.Show("伝票日付が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                fnCheckMotoRow = -1
                Exit Function

            End If

            ' The four-digit codes are compared as text, so the counter account must not be the
            ' ledger account itself.
            If lblMKamokuCD.Text = objMoto.相手科目コード4 Then

                Beep()
                MessageBox.Show("元帳の対象となる科目と同一の科目が設定されています。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                fnCheckMotoRow = -1
                Exit Function

            End If

            ' With Out 0, a missing counter account is filled in as 98 in the grid and the check
            ' goes on; with any other Out value it is an error.
            If objMoto.相手科目コード4 = "" Then

                If commonApp.objKaiinn.Out = 0 Then

                    sprdMoto.Sheets(0).Cells(iRow, 1).Value = "98"

                Else

                    Beep()
                    MessageBox.Show("科目が設定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                    fnCheckMotoRow = -1
                    Exit Function

                End If

            End If


            ' As the messages show, 2 from fnchkBothAitesaki means both accounts carry
            ' counterparty settings and the entry is refused. A value of 1 or more means a
            ' counterparty is involved, so the row must hold a counterparty code in column 6.
            chk1Kamoku = KamokuCheck.fnchkBothAitesaki(commonApp.objKaiinn.KaiinnNo, commonApp.objKaiinn.KaiinnSno, lblMKamokuCD.Text, objMoto.相手科目コード4, wMsg1)

            If chk1Kamoku = 2 Then
                MessageBox.Show("借方、貸方の両方の科目に相手先の設定があるため、" & vbCrLf & "仕訳を入力することはできません", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                fnCheckMotoRow = -1
                Exit Function
            ElseIf chk1Kamoku >= 1 And objMoto.相手先コード = 0 Then
                MessageBox.Show("相手先が設定されていません" & vbCrLf & "摘要欄でマウスの右ボタンをクリックし、摘要を設定してください", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                fnCheckMotoRow = -1
                Exit Function
            End If

            ' Tax checks apply only when the member's Zeikubun is not 0. A result of 2 from
            ' fnchkBothSyuusi means both sides are income or expense accounts and is refused. A
            ' result of 1 or more requires a tax code in column 8.
            If commonApp.objKaiinn.Zeikubun <> 0 Then

                chkSiyoKamoku = KamokuCheck.fnchkBothSyuusi(commonApp.objKaiinn.KaiinnNo, commonApp.objKaiinn.KaiinnSno, lblMKamokuCD.Text, objMoto.相手科目コード4, wMsg2)

                If chkSiyoKamoku = 2 Then
                    MessageBox.Show("消費税の課税対象となっているため" & vbCrLf & "借方と貸方の両方が収支科目となる仕訳を設定することはできません", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    fnCheckMotoRow = -1
                    Exit Function

                ElseIf chkSiyoKamoku >= 1 And objMoto.税区分コード = 0 Then

                    MessageBox.Show("消費税の区分が設定されていません" & vbCrLf & "摘要欄でマウスの右ボタンをクリックし、摘要を設定してください", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                    fnCheckMotoRow = -1

                    Exit Function

                End If

            End If

            ' When one counterparty is selected in the combo, every row with an amount must belong
            ' to it, because save deletes and reinserts only that counterparty's entries.
            If Val(cmbAiteCD.Text) <> 0 Then
                If objMoto.相手先コード <> Val(cmbAiteCD.Text) Then
                    Beep()
                    MessageBox.Show("相手先コードが " & cmbAiteCD.Text & " ではありません", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    fnCheckMotoRow = -1
                    Exit Function
                End If
            End If

        End If

        fnCheckMotoRow = 0

    End Function

    ''' <summary>
    ''' Returns the highest DENPYO_SYL among the member's entries from the fiscal year start (the
    ''' year label followed by Kisyunbi as MMDD) to the date from fnApp_KaikeiLastDate. Returns -1
    ''' after showing the error when the query fails. cmdConf_Click puts the result in lblRecCount,
    ''' and fnInsertSiwake numbers new rows from there.
    ''' </summary>
    Function fnMaxRecNoSelect() As Integer

        Dim cn As OleDbConnection = New OleDbConnection
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader

        Dim MySQLStrA As String

        Dim strKaisieHi As String
        Dim strSyuuryouHi As String

        '接続文字列設定
        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\aoiro5_h.mdb"

        strKaisieHi = lblNen.Text & Format(commonApp.objKaiinn.Kisyunbi, "0000")
        strSyuuryouHi = commonApp.fnApp_KaikeiLastDate(CInt(lblNen.Text))

        MySQLStrA = ""
        MySQLStrA = MySQLStrA & "Select MAX(DENPYO_SYL) AS MAX_RECNO"
        MySQLStrA = MySQLStrA & " From DAT_SIWAKE"
        MySQLStrA = MySQLStrA & " Where KAIINN_NO = " & commonApp.objKaiinn.KaiinnNo
        MySQLStrA = MySQLStrA & " And KAIINN_SNO = " & commonApp.objKaiinn.KaiinnSno
        MySQLStrA = MySQLStrA & " And DENPYO_DATE >= " & strKaisieHi
        MySQLStrA = MySQLStrA & " And DENPYO_DATE <= " & strSyuuryouHi

        Try

            '接続文字列を設定
            cn.Open()

            cmd = New OleDbCommand(MySQLStrA, cn)

            rs = cmd.ExecuteReader()

            If Not rs.Read Then

                '接続を閉じる
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If

                fnMaxRecNoSelect = 0

                Exit Function

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If

            fnMaxRecNoSelect = -1

            '終了
            Exit Function

        End Try

        ' MAX over no rows still returns one row holding a null value, whose ToString is empty; it
        ' is read through NCK with default '0' before CInt.
        fnMaxRecNoSelect = CInt(NCK(rs("MAX_RECNO").ToString, "0"))

        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

    End Function

    ''' <summary>
    ''' Fills the grid with the member's entries dated KaisiHiduke to SyuuryouHiduke (both yyyyMMdd)
    ''' that have MKamokuCD on either side; with mode 1 it keeps only counterparty AitesakiCD. Each
    ''' entry becomes one row showing the other side's account, with the amount in the debit or
    ''' credit column depending on which side the ledger account is on, plus a running balance.
    ''' Returns 0, or -1 after showing errors. The grid is emptied first, so a failure leaves only
    ''' the rows read before it.
    ''' </summary>
    Function fnDataSelect(ByVal KaisiHiduke As String,
                          ByVal SyuuryouHiduke As String,
                          ByVal MKamokuCD As String,
                          ByVal AitesakiCD As String,
                          ByVal mode As Integer) As Integer

        Dim cn As OleDbConnection = New OleDbConnection
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader

        Dim MySQLStrA As String
        Dim sh As SheetView

        Dim KariKamoku As String
        Dim KasiKamoku As String

        Dim KingakuNet As Decimal

        sh = sprdMoto.Sheets(0)

        MySQLStrA = "Select "
        MySQLStrA = MySQLStrA & "A.KAIINN_NO,"
        MySQLStrA = MySQLStrA & "A.KAIINN_SNO,"
        MySQLStrA = MySQLStrA & "A.DENPYO_NEN,"
        MySQLStrA = MySQLStrA & "A.DENPYO_TUKI,"
        MySQLStrA = MySQLStrA & "A.DENPYO_HI,"
        MySQLStrA = MySQLStrA & "A.DENPYO_DATE,"
        MySQLStrA = MySQLStrA & "A.DENPYO_SYL,"
        MySQLStrA = MySQLStrA & "A.KARI_MKAMOKU_CD,"
        MySQLStrA = MySQLStrA & "A.KARI_KAMOKU_CD,"
        MySQLStrA = MySQLStrA & "A.KARI_HOJYO_CD,"
        MySQLStrA = MySQLStrA & "A.DENPYO_INOUT,"
        MySQLStrA = MySQLStrA & "B.KAMOKU_NAME AS KAMOKU_NAMEA,"
        MySQLStrA = MySQLStrA & "A.KASI_MKAMOKU_CD,"
        MySQLStrA = MySQLStrA & "A.KASI_KAMOKU_CD,"
        MySQLStrA = MySQLStrA & "A.KASI_HOJYO_CD,"
        MySQLStrA = MySQLStrA & "C.KAMOKU_NAME AS KAMOKU_NAMEB,"
        MySQLStrA = MySQLStrA & "A.DENPYO_KINGAKU,"
        MySQLStrA = MySQLStrA & "A.DENPYO_TEKIYOU,"
        MySQLStrA = MySQLStrA & "A.AITESAKI_CD,"
        MySQLStrA = MySQLStrA & "A.ZEI_KUBUN_CD,"
        MySQLStrA = MySQLStrA & "E.ZEI_KUBUN,"
        MySQLStrA = MySQLStrA & "A.TEKIYOU_CD"
        ' B and C supply the debit and credit account names, while D only limits the entries to
        ' those touching MKamokuCD. All joins are inner, so an entry is listed only when both of
        ' its account rows and its tax category row exist.
        MySQLStrA = MySQLStrA & " From DAT_SIWAKE A,MST_KAMOKU B,MST_KAMOKU C,MST_KAMOKU D,MST_ZEIKUBUN E"
        MySQLStrA = MySQLStrA & " Where A.KAIINN_NO = " & commonApp.objKaiinn.KaiinnNo
        MySQLStrA = MySQLStrA & " And A.KAIINN_SNO = " & commonApp.objKaiinn.KaiinnSno
        MySQLStrA = MySQLStrA & " And A.DENPYO_DATE >= ?"
        MySQLStrA = MySQLStrA & " And A.DENPYO_DATE <= ?"

        '2021.11.26 科目マスタは１つ(kari,kasi両方合わせると重複でデータが表示されてしまう)
        MySQLStrA = MySQLStrA & " And A.KAIINN_NO = B.KAIINN_NO"
        MySQLStrA = MySQLStrA & " And A.KAIINN_SNO = B.KAIINN_SNO"
        MySQLStrA = MySQLStrA & " And A.KARI_MKAMOKU_CD = B.MKAMOKU_CD"
        MySQLStrA = MySQLStrA & " And A.KAIINN_NO = C.KAIINN_NO"
        MySQLStrA = MySQLStrA & " And A.KAIINN_SNO = C.KAIINN_SNO"
        MySQLStrA = MySQLStrA & " And A.KASI_MKAMOKU_CD = C.MKAMOKU_CD"

        MySQLStrA = MySQLStrA & " And A.KAIINN_NO = D.KAIINN_NO"
        MySQLStrA = MySQLStrA & " And A.KAIINN_SNO = D.KAIINN_SNO"
        MySQLStrA = MySQLStrA & " And (A.KASI_MKAMOKU_CD = D.MKAMOKU_CD"
        MySQLStrA = MySQLStrA & " OR A.KARI_MKAMOKU_CD = D.MKAMOKU_CD)"
        MySQLStrA = MySQLStrA & " And D.MKAMOKU_CD = ?"

        If mode = 1 Then
            MySQLStrA = MySQLStrA & " And A.AITESAKI_CD = ?"
        End If

        MySQLStrA = MySQLStrA & " AND A.KAIINN_NO = E.KAIINN_NO"
        MySQLStrA = MySQLStrA & " AND A.ZEI_KUBUN_CD = E.ZEI_KUBUN_CD"

        ' Ordering by date, then serial, is the sequence in which the running balance is
        ' accumulated.
        MySQLStrA = MySQLStrA & " Order By A.DENPYO_DATE,A.DENPYO_SYL"

        sh.RowCount = 0

        '接続文字列設定
        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\aoiro5_h.mdb"

        Try
            '接続文字列を設定
            cn.Open()

            cmd = New OleDbCommand(MySQLStrA, cn)
            ' Added in marker order: start, end, account, and then the counterparty only for mode
            ' 1.
            cmd.Parameters.AddWithValue("@DENPYO_DATE_FROM", CLng(KaisiHiduke))
            cmd.Parameters.AddWithValue("@DENPYO_DATE_TO", CLng(SyuuryouHiduke))
            cmd.Parameters.AddWithValue("@MKAMOKU_CD", CInt(MKamokuCD))
            If mode = 1 Then
                cmd.Parameters.AddWithValue("@AITESAKI_CD", CInt(AitesakiCD))
            End If

            rs = cmd.ExecuteReader()
            While (rs.Read)

                sh.RowCount = sh.RowCount + 1
                ' Month and day are shown as zero-padded MM/dd, the form that fnInsertSiwake later
                ' splits with Left and Right.
                sh.Cells(sh.RowCount - 1, 0).Value = Format(CInt(NCK(rs("DENPYO_TUKI").ToString, "0")), "00") & "/" & Format(CInt(NCK(rs("DENPYO_HI").ToString, "0")), "00")

                ' An account with no sub-account (HOJYO 0) is shown by its two-digit code,
                ' otherwise by its four-digit code. SetMotoObj pads the two-digit form back to
                ' four digits with 00.
                If NCK(rs("KARI_HOJYO_CD").ToString, "0") = "0" Then
                    KariKamoku = Format(CInt(NCK(rs("KARI_KAMOKU_CD").ToString, "0")), "00")
                Else
                    KariKamoku = Format(CInt(NCK(rs("KARI_MKAMOKU_CD").ToString, "0")), "0000")
                End If

                If NCK(rs("KASI_HOJYO_CD").ToString, "0") = "0" Then
                    KasiKamoku = Format(CInt(NCK(rs("KASI_KAMOKU_CD").ToString, "0")), "00")
                Else
                    KasiKamoku = Format(CInt(NCK(rs("KASI_MKAMOKU_CD").ToString, "0")), "0000")

                End If

                KingakuNet = CDec(NCK(rs("DENPYO_KINGAKU").ToString, "0"))

                ' The ledger account is matched as text against lblMKamokuCD. When it is on the
                ' debit side, the amount goes to column 3 and the credit account is shown. When it
                ' is on the credit side, the amount goes to column 4 and the debit account is
                ' shown.
                If NCK(rs("KARI_MKAMOKU_CD").ToString, "0") = lblMKamokuCD.Text Then

                    sh.Cells(sh.RowCount - 1, 3).Value = KingakuNet
                    sh.Cells(sh.RowCount - 1, 1).Value = KasiKamoku
                    sh.Cells(sh.RowCount - 1, 2).Value = NCK(rs("KAMOKU_NAMEB").ToString, "")

                ElseIf NCK(rs("KASI_MKAMOKU_CD").ToString, "0") = lblMKamokuCD.Text Then

                    sh.Cells(sh.RowCount - 1, 4).Value = KingakuNet
                    sh.Cells(sh.RowCount - 1, 1).Value = KariKamoku
                    sh.Cells(sh.RowCount - 1, 2).Value = NCK(rs("KAMOKU_NAMEA").ToString, "")

                Else
                    sh.Cells(sh.RowCount - 1, 4).Value = ""
                    sh.Cells(sh.RowCount - 1, 1).Value = ""
                    sh.Cells(sh.RowCount - 1, 2).Value = ""

                End If


                ' The hidden columns keep what save writes back: in/out division, counterparty,
                ' serial, tax and description codes, and the stored date.
                sh.Cells(sh.RowCount - 1, 11).Value = NCK(rs("DENPYO_INOUT").ToString, "0")

                sh.Cells(sh.RowCount - 1, 6).Value = NCK(rs("AITESAKI_CD").ToString, "0")
                sh.Cells(sh.RowCount - 1, 13).Value = NCK(rs("DENPYO_SYL").ToString, "0")
                sh.Cells(sh.RowCount - 1, 8).Value = NCK(rs("ZEI_KUBUN_CD").ToString, "0")
                sh.Cells(sh.RowCount - 1, 9).Value = NCK(rs("ZEI_KUBUN_CD").ToString, "0") & "：" & NCK(rs("ZEI_KUBUN").ToString, "")

                sh.Cells(sh.RowCount - 1, 10).Value = NCK(rs("TEKIYOU_CD").ToString, "0")

                sh.Cells(sh.RowCount - 1, 5).Value = NCK(rs("DENPYO_TEKIYOU").ToString, "")

                sh.Cells(sh.RowCount - 1, 12).Value = NCK(rs("DENPYO_DATE").ToString, "0")

                ' Column 14 starts at 0, so fnCheckFurikae skips loaded rows until they are typed
                ' in.
                sh.Cells(sh.RowCount - 1, 14).Value = 0

                Dim zenzan As Decimal
                Dim sumKingaku As Decimal

                ' Same running-balance rule as CalcZan, applied as each row arrives; the first row
                ' starts from the prior-days balance label.
                If sh.RowCount = 1 Then
                    zenzan = CDec(NCK(lblZenjituZandaka.Text, "0"))
                Else
                    zenzan = CDec(NCK(sh.Cells(sh.RowCount - 2, 7).Value, "0"))
                End If

                '前日までのデータ(lblZenjituZandaka.Text)+ 今回入力した残高を合計する
                If pubKamokuZan = 0 Then
                    sumKingaku = zenzan + CDec(NCK(sh.Cells(sh.RowCount - 1, 3).Value, "0")) - CDec(NCK(sh.Cells(sh.RowCount - 1, 4).Value, "0"))
                Else
                    sumKingaku = zenzan - CDec(NCK(sh.Cells(sh.RowCount - 1, 3).Value, "0")) + CDec(NCK(sh.Cells(sh.RowCount - 1, 4).Value, "0"))
                End If

                sh.Cells(sh.RowCount - 1, 7).Value = sumKingaku

            End While

        Catch ex As Exception

            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            MessageBox.Show("データを表示できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If

            fnDataSelect = -1

            '終了
            Exit Function

        End Try

        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        fnDataSelect = 0

    End Function

    ''' <summary>
    ''' With unsaved changes the user may save first, and a failed save keeps the form open.
    ''' Answering No closes the form without saving.
    ''' </summary>
    Private Sub frmInputMoto_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If gChangeItemF = 1 Then
            If MessageBox.Show("データが変更されています。保存しますか？", "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then

                Dim rc As Integer

                rc = fnSaveData()

                If rc <> 0 Then
                    e.Cancel = True
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' KeyPreview lets the form see Enter first. Outside the grid and FarPoint combos, Enter moves
    ''' focus to the next control in tab order. Those two controls keep Enter for themselves; the
    ''' grid moves to the next column through its input map.
    ''' </summary>
    Private Sub frmInputMoto_KeyDown(sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Return Then

            Dim driverFlg As Boolean
            driverFlg = False

            If TypeOf Me.ActiveControl Is FarPoint.Win.Spread.FpSpread Or TypeOf Me.ActiveControl Is FarPoint.Win.FpCombo Then
                driverFlg = True
            End If

            If Not driverFlg Then

                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                e.Handled = True

            End If

        End If

    End Sub

    ''' <summary>
    ''' Marks the Enter character as handled so it is not passed on as text.
    ''' </summary>
    Private Sub frmInputMoto_KeyPress(sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        If e.KeyChar = ControlChars.Cr Then

            e.Handled = True

        End If

    End Sub

    ''' <summary>
    ''' Prepares the form: allows only one running instance, loads the member record into
    ''' commonApp.objKaiinn, remaps Enter in the grid, hides the bookkeeping columns, shows member
    ''' details and proposes the default month/day range. The process ends if another instance is
    ''' running or the member record cannot be read.
    ''' </summary>
    Private Sub frmInputMoto_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim im As FarPoint.Win.Spread.InputMap = New FarPoint.Win.Spread.InputMap
        Dim rc As Integer
        Dim msg As String

        Dim kibi As Date
        Dim day1 As Date
        Dim lastDay As Date

        Me.Text = "青色会計ソフトVer5.0<元帳入力>"

        Me.KeyPreview = True

        'Active Formを更新
        InputMoto_common.fMain = Me

        ' Counts processes with this executable's name; more than one means another copy is
        ' already running, and this one ends.
        If Process.GetProcessesByName(
        Process.GetCurrentProcess.ProcessName).Length > 1 Then

            MessageBox.Show("アプリケーションは既に起動されています。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End

        End If

        commonApp.objKaiinn = New clsKaiinn
        commonApp.objKamoku = New clsKamoku

        Me.Cursor = Cursors.WaitCursor

        ' rc 1 means there is no member record and is reported before ending; any other nonzero
        ' result ends the process without a message.
        rc = commonApp.fnApp_GetKaiinnInfo("", "")

        Me.Cursor = Cursors.Default

        If rc = 1 Then

            Beep()
            msg = "会員情報がありません。"

            MessageBox.Show(msg, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End

        ElseIf rc <> 0 Then

            End

        End If

        'Spreadのキー操作を変更する
        im = sprdMoto.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
        ' Enter in the grid, whether or not a cell is being edited, moves to the next column and
        ' wraps to the first column of the next row.
        im.Put(New FarPoint.Win.Spread.Keystroke(System.Windows.Forms.Keys.Return, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextColumnWrap)

        im = sprdMoto.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
        im.Put(New FarPoint.Win.Spread.Keystroke(System.Windows.Forms.Keys.Return, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextColumnWrap)

        '摘要コード、入出力区分、日付、伝票シリアル番号、LeaveCellフラグ を非表示
        sprdMoto.Sheets(0).Columns(10, 14).Visible = False

        '年度
        cmbNen.SelectedIndex = 0

        '会員NO
        lblKaiinnNo.Text = commonApp.objKaiinn.KaiinnNo
        '年度
        lblNen.Text = commonApp.objKaiinn.Nen
        '依頼主
        lblKaiinnSimei.Text = commonApp.objKaiinn.Name

        '消費税
        If commonApp.objKaiinn.Zeikubun = 0 Then
            lblZeikubun.Text = "0:なし"
        ElseIf commonApp.objKaiinn.Zeikubun = 1 Then
            lblZeikubun.Text = "1:簡易"
        ElseIf commonApp.objKaiinn.Zeikubun = 2 Then
            lblZeikubun.Text = "2:一般"
        End If

        ' Kisyunbi holds the period start as the number MMDD. Formatting it to four digits and
        ' splitting it gives MM/dd for the start box.
        txtKaisiTukihi.Text = Microsoft.VisualBasic.Left(Format(commonApp.objKaiinn.Kisyunbi, "0000"), 2) & "/" & Microsoft.VisualBasic.Right(Format(commonApp.objKaiinn.Kisyunbi, "0000"), 2)

        ' The end box gets the day before the period start, so the default range covers the full
        ' year from the start date.
        kibi = DateSerial(commonApp.objKaiinn.Nen, CInt(Microsoft.VisualBasic.Left(Format(commonApp.objKaiinn.Kisyunbi, "0000"), 2)), CInt(Microsoft.VisualBasic.Right(Format(commonApp.objKaiinn.Kisyunbi, "0000"), 2)))
        day1 = DateAdd(DateInterval.Year, 1, kibi)
        lastDay = DateAdd(DateInterval.Day, -1, kibi)

        txtSyuuryouTukihi.Text = Format(Month(lastDay), "00") & "/" & Format(DateAndTime.Day(lastDay), "00")

        txtSNo.Text = "1"

        '会員Noのところ以外編集禁止とする

        SetButtonEnable(True)


        ' The counterparty panel stays disabled until cmdConf_Click finds counterparties for the
        ' chosen account.
        pnlAite.Enabled = False

        sprdMoto.Sheets(0).RowCount = 0
        Me.ActiveControl = txtSNo

    End Sub

    Private Sub txtSNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSNo.Enter
        Call txtSNo.SelectAll() 'テキストボックス全選択
    End Sub

    Private Sub txtSNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSNo.KeyPress
        Call commonApp.fnAppChkTextBox(txtSNo, e, 1, 0)
    End Sub

    Private Sub txtKaisiTukihi_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKaisiTukihi.Enter
        Call txtKaisiTukihi.SelectAll() 'テキストボックス全選択
    End Sub

    Private Sub txtKaisiTukihi_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKaisiTukihi.KeyPress
        Call commonApp.fnAppChkTextBox(txtKaisiTukihi, e, 5, 1)
    End Sub

    Private Sub txtSyuuryouTukihi_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSyuuryouTukihi.Enter
        Call txtSyuuryouTukihi.SelectAll() 'テキストボックス全選択
    End Sub

    Private Sub txtSyuuryouTukihi_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSyuuryouTukihi.KeyPress
        Call commonApp.fnAppChkTextBox(txtSyuuryouTukihi, e, 5, 1)
    End Sub

    ''' <summary>
    ''' Index 0 selects the member's year and any other index the year after. lblNen feeds every
    ''' date conversion and query.
    ''' </summary>
    Private Sub cmbNen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbNen.SelectedIndexChanged

        If cmbNen.SelectedIndex = 0 Then
            lblNen.Text = commonApp.objKaiinn.Nen
        Else
            lblNen.Text = commonApp.objKaiinn.Nen + 1
        End If

    End Sub

    ''' <summary>
    ''' The flags are cleared only after a successful save, so a failed save still triggers the
    ''' unsaved-changes prompt.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        Dim rc As Integer

        ' 保存確認メッセージ
        If MessageBox.Show("データを保存します。よろしいですか？", "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        rc = fnSaveData()

        If rc = 0 Then
            gChangeItemF = 0
            gChangeKamokuCodeF = 0
        End If

    End Sub

    ''' <summary>
    ''' Validates the selection, loads the member, account and counterparty data, and then either
    ''' waits for a counterparty choice or loads the ledger at once. Dates become yyyyMMdd from
    ''' fnApp_ConvNen plus the MM/dd boxes, the account's balance direction goes into pubKamokuZan,
    ''' and lblRecCount gets the year's highest serial. When the account has counterparties, the
    ''' combo is filled and loading is left to cmdConfAite_Click. Otherwise the prior-days balance
    ''' and all entries in range are loaded, and a blank row is added for input.
    ''' </summary>
    Private Sub cmdConf_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdConf.Click

        Dim rc As Integer

        Dim strNen As String

        Dim strKaisieTuki As String
        Dim strSyuuryouTuki As String

        Dim strKaisyuubi As String
        Dim strSyureobi As String

        Dim dt As New DataTable

        Dim intRecCount As Integer

        Dim typKingaku1 As Decimal
        Dim typKingaku2 As Decimal
        Dim intZan As Decimal

        '相手先コンボをクリア
        cmbAiteCD.Items.Clear()
        cmbAiteCD.Text = ""

        '伝票日付 YYYYMMDD
        strNen = Format(CInt(lblNen.Text), "0000") & Format(commonApp.objKaiinn.Kisyunbi, "0000")

        strKaisyuubi = commonApp.fnApp_ConvNen(commonApp.objKaiinn.Kisyunbi, lblNen.Text, txtKaisiTukihi.Text)

        ' The box must contain a slash. Its Validating handler has normally already rewritten
        ' valid digit-only input as MM/dd.
        If IsDate(strKaisyuubi & "/" & txtKaisiTukihi.Text) = False Or InStr(1, txtKaisiTukihi.Text, "/") = 0 Then

            MessageBox.Show("伝票日付の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            txtKaisiTukihi.SelectAll()
            txtKaisiTukihi.Focus()

            Exit Sub

        End If
        ' Zero-padded to MM/dd, the form that Left and Right read below and when the lines load.
        txtKaisiTukihi.Text = Format(CDate(strKaisyuubi & "/" & txtKaisiTukihi.Text), "MM/dd")

        strKaisieTuki = Format(CInt(strKaisyuubi), "0000") & Microsoft.VisualBasic.Left(txtKaisiTukihi.Text, 2) & Microsoft.VisualBasic.Right(txtKaisiTukihi.Text, 2)

        strSyureobi = commonApp.fnApp_ConvNen(commonApp.objKaiinn.Kisyunbi, lblNen.Text, txtSyuuryouTukihi.Text)

        If IsDate(strSyureobi & "/" & txtSyuuryouTukihi.Text) = False Or InStr(1, txtSyuuryouTukihi.Text, "/") = 0 Then

            MessageBox.Show("伝票日付の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            txtSyuuryouTukihi.SelectAll()
            txtSyuuryouTukihi.Focus()

            Exit Sub

        End If
        ' Zero-padded to MM/dd, the form that Left and Right read below and when the lines load.
        txtSyuuryouTukihi.Text = Format(CDate(strSyureobi & "/" & txtSyuuryouTukihi.Text), "MM/dd")

        strSyuuryouTuki = Format(CInt(strSyureobi), "0000") & Microsoft.VisualBasic.Left(txtSyuuryouTukihi.Text, 2) & Microsoft.VisualBasic.Right(txtSyuuryouTukihi.Text, 2)

        ' Both ends are yyyyMMdd numbers, so comparing them as numbers orders them by date.
        If CLng(strKaisieTuki) > CLng(strSyuuryouTuki) Then

            Beep()
            MessageBox.Show("月日の範囲指定が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            txtKaisiTukihi.SelectAll()
            txtKaisiTukihi.Focus()

            Exit Sub

        End If

        '枝番チェック
        If Trim(txtSNo.Text) = "" Then
            MessageBox.Show("枝番が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSNo.SelectAll()
            txtSNo.Focus()
            Exit Sub
        End If

        ' The member record is read again for the typed branch; a nonzero result means that branch
        ' has no data.
        rc = commonApp.fnApp_GetKaiinnInfo(commonApp.objKaiinn.KaiinnNo, txtSNo.Text)
        If rc <> 0 Then
            MessageBox.Show("指定した枝番のデータはありません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSNo.SelectAll()
            txtSNo.Focus()
            Exit Sub
        End If

        '科目チェック
        If cmbKamoku.Text = "" Then

            MessageBox.Show("科目コードを指定してください。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            cmbKamoku.Focus()

            Exit Sub

        End If

        '除法
        If commonApp.objKaiinn.Div = 0 Then
            lblDiv.Text = "0:一般"
        Else
            lblDiv.Text = "1:不動産"
        End If

        '商号
        lblSyougou.Text = commonApp.objKaiinn.Syougou

        '出力
        If commonApp.objKaiinn.Out = 0 Then
            lblOut.Text = "0:簡易"
        Else
            lblOut.Text = "1:複式"
        End If

        '消費税
        If commonApp.objKaiinn.Zeikubun = 0 Then
            lblZeikubun.Text = "0:なし"
        ElseIf commonApp.objKaiinn.Zeikubun = 1 Then
            lblZeikubun.Text = "1:簡易"
        ElseIf commonApp.objKaiinn.Zeikubun = 2 Then
            lblZeikubun.Text = "2:一般"
        End If

        ' A two-character code such as 12 gets 00 appended, giving 1200. Otherwise the first four
        ' characters of a combo item such as '1200(name)' form the code.
        If Len(cmbKamoku.Text) <= 2 Then
            cmbKamoku.Text = cmbKamoku.Text & "00"

        End If

        '科目コードマスタを読み込む
        rc = commonApp.fnApp_GetKamokuInfo_Not_Oyakamoku(commonApp.objKaiinn.KaiinnNo, common.NCK(txtSNo.Text, "0"), Microsoft.VisualBasic.Left(cmbKamoku.Text, 4))

        ' rc 0 loads the account into commonApp.objKamoku, 1 means the account was not found, and
        ' anything else is a read failure.
        If rc = 0 Then
            pubKamokuZan = commonApp.objKamoku.ZanKubun
            pubKamokuYobi4 = commonApp.objKamoku.Yobi4
        Else
            If rc = 1 Then
                MessageBox.Show("科目コードがありません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                cmbKamoku.Focus()

                Exit Sub
            Else
                MessageBox.Show("科目マスタが読み取れません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                cmbKamoku.Focus()

                Exit Sub

            End If

        End If

        lblMKamokuCD.Text = Microsoft.VisualBasic.Left(cmbKamoku.Text, 4)

        ' The tax category button is enabled for Zeikubun 1 only when fnchkSyuusiKamoku returns 1,
        ' and for Zeikubun 2 when it returns 1 or 2.
        rc = KamokuCheck.fnchkSyuusiKamoku(commonApp.objKaiinn.KaiinnNo, commonApp.objKaiinn.KaiinnSno, lblMKamokuCD.Text)

        If commonApp.objKaiinn.Zeikubun = 1 And rc = 1 Then
            cmdZeikbunUp.Enabled = True

        ElseIf commonApp.objKaiinn.Zeikubun = 2 And (rc = 1 Or rc = 2) Then
            cmdZeikbunUp.Enabled = True

        Else
            cmdZeikbunUp.Enabled = False

        End If

        ' lblRecCount becomes the base that fnInsertSiwake increments to number new rows.
        intRecCount = fnMaxRecNoSelect()
        If intRecCount = -1 Then
            MessageBox.Show("データが読み取れません", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        lblRecCount.Text = intRecCount

        '相手先テーブル
        rc = commonApp.fnApp_CreateAiteTable(commonApp.objKaiinn.KaiinnNo, commonApp.objKaiinn.KaiinnSno, lblMKamokuCD.Text, dt)

        If rc = 0 Then

            If dt.Rows.Count > 0 Then

                ' ***
                ' *** 相手先選択コンボにデータセット
                ' ***
                cmbAiteCD.Items.Add("すべて")

                For iCount As Integer = 0 To dt.Rows.Count - 1

                    cmbAiteCD.Items.Add(dt.Rows(iCount)("AITESAKI_CD").ToString & ":" & dt.Rows(iCount)("AITESAKI_NAME").ToString)

                Next

                pnlAite.Enabled = True
                cmbAiteCD.Enabled = True
                cmdConfAite.Enabled = True
                cmdCancelAite.Enabled = False

                SetButtonEnable(False)
                cmdSave.Enabled = False

                cmbAiteCD.SelectedIndex = 0 '一覧一番目を選択

                cmbAiteCD.Focus()

                Exit Sub

            End If

        ElseIf rc = 1 Then

            pnlAite.Enabled = False

        Else
            MessageBox.Show("データエラー", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Exit Sub

        End If

        '前日までの残高を読み込む
        rc = commonApp.fnApp_ZenZan2(commonApp.objKaiinn.KaiinnSno, lblMKamokuCD.Text, strKaisieTuki, strNen, typKingaku1, typKingaku2, intZan, 0, cmbNen.SelectedIndex)
        If rc <> 0 Then
            MessageBox.Show("残高が集計できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        lblZenjituZandaka.Text = Format(intZan, "#,##0")

        '相手先選択で0行データ(すべてを選択)
        rc = fnDataSelect(strKaisieTuki, strSyuuryouTuki, lblMKamokuCD.Text, "", 0)
        If rc = -1 Then
            MessageBox.Show("データが表示できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Exit Sub

        End If

        ' Locks the selection, clears the change flags, and adds the blank trailing row that
        ' sprdMoto_Change keeps at the end.
        SetButtonEnable(False)
        gChangeItemF = 0
        gChangeKamokuCodeF = 0
        gChangeZeikubunCodeF = 0

        '続いて入力可にする
        sprdMoto.Sheets(0).RowCount = sprdMoto.Sheets(0).RowCount + 1
        sprdMoto.Focus()
        sprdMoto.Sheets(0).SetActiveCell(0, 0)

    End Sub

    ''' <summary>
    ''' Shared by both month/day boxes. Digit-only input is zero-padded to four and read as MMDD,
    ''' while input with a slash is used as typed. When the result, with the fiscal year in front,
    ''' is a valid date, the box is rewritten as MM/dd, taken from characters 6 to 10 of yyyy/MM/dd.
    ''' Invalid text is left as it is for cmdConf_Click to reject.
    ''' </summary>
    Private Sub txtKaisiTukihi_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtKaisiTukihi.Validating, txtSyuuryouTukihi.Validating

        Dim yyyy As String
        Dim flg As Integer
        Dim strKizuki As String

        If Trim(sender.Text) <> "" Then
            yyyy = commonApp.fnApp_ConvNen(commonApp.objKaiinn.Kisyunbi, lblNen.Text, sender.Text)
            flg = InStr(1, sender.Text, "/")

            If flg = 0 Then
                strKizuki = Format(Val(sender.Text), "0000")
                strKizuki = yyyy & "/" & Microsoft.VisualBasic.Left(strKizuki, 2) & "/" & Microsoft.VisualBasic.Right(strKizuki, 2)
            Else
                strKizuki = yyyy & "/" & sender.Text
            End If

            If IsDate(strKizuki) = True Then
                sender.Text = Mid(Format(CDate(strKizuki), "yyyy/MM/dd"), 6, 5)
            End If
        End If

    End Sub

    Private Sub txtSyuuryouTukihi_TextChanged(sender As Object, e As System.EventArgs) Handles txtSyuuryouTukihi.TextChanged

    End Sub

    Private Sub cmdEnd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEnd.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Refills the account combo with the branch's accounts from MST_KAMOKU, limited to rows with
    ''' KAMOKU_YOBI5 0 and KAMOKU_HOJYO not 1, in code order. Each item reads 'code(name)', which
    ''' cmdConf_Click cuts to four characters. An empty branch box leaves the list as it is. A
    ''' non-numeric one makes CInt throw inside the Try, which reports that the master cannot be
    ''' read.
    ''' </summary>
    Private Sub txtSNo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSNo.Validating

        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim cn As OleDbConnection = New OleDbConnection
        Dim MySQLStrA As String

        '接続文字列設定
        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\aoiro5_h.mdb"

        If txtSNo.Text = "" Then
            Exit Sub
        End If

        MySQLStrA = ""
        MySQLStrA = MySQLStrA & "Select "
        MySQLStrA = MySQLStrA & "KAIINN_NO,"
        MySQLStrA = MySQLStrA & "KAIINN_SNO,"
        MySQLStrA = MySQLStrA & "MKAMOKU_CD,"
        MySQLStrA = MySQLStrA & "KAMOKU_CD,"
        MySQLStrA = MySQLStrA & "HOJYO_CD,"
        MySQLStrA = MySQLStrA & "KAMOKU_NAME,"
        MySQLStrA = MySQLStrA & "KAMOKU_ZAN,"
        MySQLStrA = MySQLStrA & "KAMOKU_HOJYO,"
        MySQLStrA = MySQLStrA & "KAMOKU_KISYUZAN,"
        MySQLStrA = MySQLStrA & "KAMOKU_INPGNO,"
        MySQLStrA = MySQLStrA & "KAMOKU_TAIGNO,"
        MySQLStrA = MySQLStrA & "KAMOKU_SONGNO,"
        MySQLStrA = MySQLStrA & "KAMOKU_SYUGNO,"
        MySQLStrA = MySQLStrA & "KAMOKU_INPNAME,"
        MySQLStrA = MySQLStrA & "KAMOKU_TAINAME,"
        MySQLStrA = MySQLStrA & "KAMOKU_SONNAME,"
        MySQLStrA = MySQLStrA & "KAMOKU_SYUNAME,"
        MySQLStrA = MySQLStrA & "KAMOKU_YOBI1,"
        MySQLStrA = MySQLStrA & "KAMOKU_YOBI2,"
        MySQLStrA = MySQLStrA & "KAMOKU_YOBI3,"
        MySQLStrA = MySQLStrA & "KAMOKU_YOBI4,"
        MySQLStrA = MySQLStrA & "KAMOKU_YOBI5,"
        MySQLStrA = MySQLStrA & "KAMOKU_ZEIKUBUN"

        MySQLStrA = MySQLStrA & " From MST_KAMOKU "
        MySQLStrA = MySQLStrA & " Where KAIINN_NO = " & commonApp.objKaiinn.KaiinnNo
        MySQLStrA = MySQLStrA & " And KAIINN_SNO = ?"
        MySQLStrA = MySQLStrA & " And KAMOKU_YOBI5 = 0"
        MySQLStrA = MySQLStrA & " And KAMOKU_HOJYO <>1"
        MySQLStrA = MySQLStrA & " order by MKAMOKU_CD"

        Try

            '接続文字列を設定
            cn.Open()

            cmd = New OleDbCommand(MySQLStrA, cn)
            cmd.Parameters.AddWithValue("@KAIINN_SNO", CInt(txtSNo.Text))

            rs = cmd.ExecuteReader()

            cmbKamoku.Items.Clear()
            cmbKamoku.BeginUpdate()

            While (rs.Read)
                ' Accounts with a blank name are left out when Out is 1, and also when Out is 0
                ' except for 9800, which stays listed.
                If ((commonApp.objKaiinn.Out = 1) Or (commonApp.objKaiinn.Out = 0 And rs("MKAMOKU_CD").ToString <> "9800")) And Trim(NCK(rs("KAMOKU_NAME").ToString, "")) = "" Then
                Else
                    cmbKamoku.Items.Add(rs("MKAMOKU_CD").ToString & "(" & NCK(rs("KAMOKU_NAME").ToString, "") & ")")
                End If
            End While

            cmbKamoku.EndUpdate()

        Catch ex As Exception

            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            MessageBox.Show("科目マスタを読み取れません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)


            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If

            Exit Sub

        End Try

        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

    End Sub

    ''' <summary>
    ''' Returns from a loaded ledger to the selection state after optionally saving; a failed save
    ''' keeps the ledger on screen.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        Dim rc As Integer

        'データ変更チェック
        If gChangeItemF = 1 Then
            If MessageBox.Show("データが変更されています。保存しますか？", "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then

                rc = fnSaveData()

                If rc <> 0 Then
                    Exit Sub
                End If

            End If
        End If

        '元帳の行をクリア
        sprdMoto.Sheets(0).RowCount = 0

        SetButtonEnable(True)
        pnlAite.Enabled = False

        lblZenjituZandaka.Text = ""

        cmbKamoku.Focus()

        gChangeItemF = 0
        gChangeKamokuCodeF = 0

    End Sub

    Private Sub txtSNo_TextChanged(sender As Object, e As EventArgs) Handles txtSNo.TextChanged

    End Sub

    ''' <summary>
    ''' Right-clicking the active cell opens a picker: the description dialog for column 5 and the
    ''' account list for column 1. Header clicks are cancelled. A right-click on any other cell is
    ''' also cancelled, so it neither moves the selection nor opens a dialog.
    ''' </summary>
    Private Sub sprdMoto_CellClick(sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprdMoto.CellClick
        Dim mnu As New ContextMenu
        Dim objMoto As New clsMotocyouData

        If e.ColumnHeader = True Then
            e.Cancel = True
            Exit Sub
        End If

        If e.Row < 0 Then
            Exit Sub
        End If

        If e.Button <> System.Windows.Forms.MouseButtons.Right Then
            Exit Sub
        End If

        If e.Row <> sprdMoto.Sheets(0).ActiveRowIndex Or e.Column <> sprdMoto.Sheets(0).ActiveColumnIndex Then
            e.Cancel = True
            Exit Sub
        End If

        SetMotoObj(e.Row, objMoto)

        If sprdMoto.Sheets(0).ActiveColumnIndex = 5 And e.Column = 5 Then
            Dim res As System.Windows.Forms.DialogResult
            Dim dlg As frmTekiyou_Moto

            dlg = New frmTekiyou_Moto

            res = dlg.ShowDialog()

        ElseIf sprdMoto.Sheets(0).ActiveColumnIndex = 1 And e.Column = 1 Then

            Dim dlg As FrmKamokuItiran
            dlg = New FrmKamokuItiran

            dlg.ShowDialog()

        End If

    End Sub

    ''' <summary>
    ''' Every change marks the form as changed; a change in column 1 also marks the account as
    ''' changed for LeaveCell and save, and column 11 is reset to 0. Editing the last row appends a
    ''' new blank row, so the grid always ends with an empty row. CalcZan's callers and
    ''' fnCheckFurikae stop one row short for that reason.
    ''' </summary>
    Private Sub sprdMoto_Change(sender As Object, ByVal e As FarPoint.Win.Spread.ChangeEventArgs) Handles sprdMoto.Change

        gChangeItemF = 1
        If e.Column = 1 Then
            gChangeKamokuCodeF = 1
        End If

        sprdMoto.Sheets(0).Cells(e.Row, 11).Value = "0"

        If e.Row = sprdMoto.Sheets(0).RowCount - 1 Then
            sprdMoto.Sheets(0).RowCount = sprdMoto.Sheets(0).RowCount + 1

        End If

    End Sub

    ''' <summary>
    ''' Removes the key handlers attached in EditModeOn, so they are never attached to the editing
    ''' control more than once.
    ''' </summary>
    Private Sub sprdMoto_EditModeOff(sender As Object, e As EventArgs) Handles sprdMoto.EditModeOff

        Dim hander As KeyEventHandler = AddressOf sprdMoto_KeyDown

        RemoveHandler sprdMoto.EditingControl.KeyDown, hander

        Dim handerPress As KeyPressEventHandler = AddressOf sprdMoto_KeyPress

        RemoveHandler sprdMoto.EditingControl.KeyPress, handerPress

    End Sub

    ''' <summary>
    ''' While a cell is in edit mode, keystrokes go to the editing control instead of the grid, so
    ''' the grid's KeyDown and KeyPress handlers are attached to that control here.
    ''' </summary>
    Private Sub sprdMoto_EditModeOn(sender As Object, e As EventArgs) Handles sprdMoto.EditModeOn

        Dim hander As KeyEventHandler = AddressOf sprdMoto_KeyDown
        AddHandler sprdMoto.EditingControl.KeyDown, hander

        Dim handerPress As KeyPressEventHandler = AddressOf sprdMoto_KeyPress
        AddHandler sprdMoto.EditingControl.KeyPress, handerPress

    End Sub

    ''' <summary>
    ''' Plain Enter is left to the input map, and Shift+Enter jumps to column 0 of the next row. Any
    ''' key other than plain Enter sets hidden column 14 to 1, which marks the row for the save-time
    ''' check. Backspace in the description column drops the codes that came with the description.
    ''' </summary>
    Private Sub sprdMoto_KeyDown(sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles sprdMoto.KeyDown

        Dim sh As SheetView

        sh = sprdMoto.Sheets(0)

        If e.KeyCode = Keys.Return And e.Shift = False Then

            Exit Sub

        ElseIf e.KeyCode = Keys.Return And e.Shift = True Then

            sbSetActiveCell(sh, sh.ActiveRowIndex, sh.ActiveColumnIndex, sh.ActiveRowIndex + 1, 0, ColorTranslator.FromOle(RGB(249, 255, 227)))

        End If

        sh.Cells(sh.ActiveRowIndex, 14).Value = 1

        If sh.ActiveColumnIndex = 5 And e.KeyCode = Keys.Back Then
            sh.Cells(sh.ActiveRowIndex, 10).Value = ""
            sh.Cells(sh.ActiveRowIndex, 6).Value = ""
            sh.Cells(sh.ActiveRowIndex, 8).Value = ""
            sh.Cells(sh.ActiveRowIndex, 9).Value = ""
        End If

    End Sub

    ''' <summary>
    ''' Called for each typed character. In the description column it first drops the linked codes.
    ''' If the row has an amount, it then asks whether the ledger and counter accounts need a tax
    ''' category or a counterparty. When they do, free typing is refused, the text is cleared, and
    ''' the user is told to pick a description with a right-click. Backspace and Enter are ignored.
    ''' </summary>
    Private Sub sprdMoto_KeyPress(sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles sprdMoto.KeyPress
        '１文字入力毎に呼ばれる
        gChangeItemF = 1

        Dim aitesakiCD As String
        Dim aiteCD As String

        Dim KingakuDr As String
        Dim KingakuCr As String

        Dim syusiF As Integer

        Dim aiteF As Integer

        Dim sh As SheetView

        Dim wMsg1 As String
        Dim wMsg2 As String

        Dim searchKamoku As String

        wMsg2 = ""
        wMsg1 = ""

        If e.KeyChar = Microsoft.VisualBasic.vbBack Then
            Exit Sub
        End If

        If e.KeyChar = Microsoft.VisualBasic.vbCr Then
            Exit Sub
        End If

        sh = sprdMoto.Sheets(0)

        '摘要
        If sh.ActiveColumnIndex = 5 Then

            sh.Cells(sh.ActiveRowIndex, 10).Value = ""
            sh.Cells(sh.ActiveRowIndex, 6).Value = ""
            sh.Cells(sh.ActiveRowIndex, 8).Value = ""
            sh.Cells(sh.ActiveRowIndex, 9).Value = ""

            searchKamoku = lblMKamokuCD.Text

            ' Both codes are normalised to four digits as in SetMotoObj (12 becomes 1200, 123
            ' becomes 0123) before the checks.
            If searchKamoku <> "" Then
                If Len(searchKamoku) > 2 Then
                    searchKamoku = Format(CLng(searchKamoku), "0000")
                Else
                    searchKamoku = Format(CLng(searchKamoku), "00") & "00"
                End If
            End If

            aitesakiCD = NCK(sh.Cells(sh.ActiveRowIndex, 1).Value, "")

            If aitesakiCD <> "" Then
                If Len(aitesakiCD) > 2 Then
                    aitesakiCD = Format(CLng(aitesakiCD), "0000")
                Else
                    aitesakiCD = Format(CLng(aitesakiCD), "00") & "00"
                End If
            End If

            Dim tekiyouCD As String
            Dim Tekiyou As String
            tekiyouCD = NCK(sh.Cells(sh.ActiveRowIndex, 10).Value, "0")
            Tekiyou = NCK(sh.Cells(sh.ActiveRowIndex, 5).Value, "")
            aiteCD = NCK(sh.Cells(sh.ActiveRowIndex, 6).Value, "0")
            '税区分
            Dim zeiCD As String
            zeiCD = NCK(sh.Cells(sh.ActiveRowIndex, 8).Value, "0")

            KingakuDr = NCK(sh.Cells(sh.ActiveRowIndex, 3).Value, "0")
            KingakuCr = NCK(sh.Cells(sh.ActiveRowIndex, 4).Value, "0")

            ' Without an amount, syusiF and aiteF stay 0 and typing is allowed.
            If KingakuDr <> "0" Or KingakuCr <> "0" Then

                '2021.10 税区分が無に設定されている場合は摘要入力可能

                syusiF = KamokuCheck.fnchkBothSyuusi(lblKaiinnNo.Text, txtSNo.Text, searchKamoku, aitesakiCD, wMsg2)
                aiteF = KamokuCheck.fnchkBothAitesaki(lblKaiinnNo.Text, txtSNo.Text, searchKamoku, aitesakiCD, wMsg1)

            End If

            ' The tax check blocks typing only when the member's Zeikubun is not 0; the
            ' counterparty check always blocks it.
            If commonApp.objKaiinn.Zeikubun <> 0 And (syusiF = 2 Or syusiF = 1) Then

                MsgBox("税区分の設定が必要なため、摘要は直接入力することはできません" & vbCrLf & "摘要欄でマウスを右クリックして、摘要を選択してください", MsgBoxStyle.Exclamation, "青色会計ソフトVer5.0")

                sh.Cells(sh.ActiveRowIndex, 5).Value = ""

                e.Handled = True

                Exit Sub

            End If

            If aiteF = 2 Or aiteF = 1 Then

                MsgBox("相手先の設定が必要なため、摘要は直接入力することはできません" & vbCrLf & "摘要欄でマウスを右クリックして、摘要を選択してください", MsgBoxStyle.Exclamation, "青色会計ソフトVer5.0")

                sh.Cells(sh.ActiveRowIndex, 5).Value = ""

                e.Handled = True

                Exit Sub

            End If

        End If


    End Sub


    ''' <summary>
    ''' Runs when the cursor leaves a cell. It resolves an account typed in column 1 and drops codes
    ''' that a new account makes invalid. It opens the description dialog when moving from the
    ''' credit column into an empty description, and clears the linked codes when a description is
    ''' erased. It recalculates balances after an amount edit and, when the row changes, validates
    ''' the row being left. A failed account lookup or row check cancels the move, keeping the user
    ''' on the faulty row.
    ''' </summary>
    Private Sub sprdMoto_LeaveCell(sender As Object, e As LeaveCellEventArgs) Handles sprdMoto.LeaveCell

        Dim fn As Integer
        Dim f As frmTekiyou_Moto

        Dim sprdTekiyou As SheetView = New SheetView

        Dim strAiteKamokuCD As String

        Dim syusiF As Integer
        Dim aiteF As Integer

        Dim wMsg1 As String
        Dim wMsg2 As String

        Dim objMoto As New clsMotocyouData

        sprdTekiyou = sprdMoto.Sheets(0)

        wMsg2 = ""
        wMsg1 = ""

        ' A grid holding only the blank entry row has nothing to check.
        If sprdTekiyou.RowCount = 1 Then
            Exit Sub
        End If

        If e.Row < 0 Then
            Exit Sub
        End If

        ' Leaving the row resets any red left from an earlier failure; the red is set again below
        ' if the row still fails.
        If e.Row <> e.NewRow Then

            sprdTekiyou.Cells(e.Row, 0, e.Row, 5).ForeColor = Color.Black

        End If

        SetMotoObj(e.Row, objMoto)

        If e.Column = 1 Then

            '相手科目
            strAiteKamokuCD = NCK(sprdTekiyou.Cells(e.Row, e.Column).Value, "")

            If strAiteKamokuCD <> "" Then
                fn = commonApp.fnApp_GetKamokuInfo_Not_Oyakamoku(lblKaiinnNo.Text, txtSNo.Text, strAiteKamokuCD)

                If fn <> 0 Then
                    MessageBox.Show("科目コードが存在しません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    sprdTekiyou.Cells(e.Row, e.Column).Value = ""
                    sprdTekiyou.Cells(e.Row, e.Column + 1).Value = ""

                    e.Cancel = True

                    Exit Sub

                End If

                sprdTekiyou.Cells(e.Row, e.Column + 1).Value = commonApp.objKamoku.Kamoku_Name

            Else

                sprdTekiyou.Cells(e.Row, e.Column + 1).Value = ""

            End If

            ' Runs only right after column 1 was edited. If the new account needs a tax category
            ' under this member's tax setting or a counterparty, or the row already holds a
            ' counterparty or tax code, the description and its codes are wiped so they are chosen
            ' again. The flag is then cleared so save does not repeat this.
            If gChangeKamokuCodeF = 1 Then

                syusiF = KamokuCheck.fnchkSyuusiKamoku(commonApp.objKaiinn.KaiinnNo, commonApp.objKaiinn.KaiinnSno, strAiteKamokuCD)

                aiteF = KamokuCheck.fnchkAiteAriKamoku(commonApp.objKaiinn.KaiinnNo, commonApp.objKaiinn.KaiinnSno, strAiteKamokuCD)

                If (commonApp.objKaiinn.Zeikubun = 1 And syusiF = 1) _
                    Or (commonApp.objKaiinn.Zeikubun = 2 And syusiF <> 0) _
                    Or aiteF <> 0 _
                    Or NCK(sprdTekiyou.Cells(e.Row, 6).Value, "0") <> "0" _
                    Or NCK(sprdTekiyou.Cells(e.Row, 8).Value, "0") <> "0" Then '消費税区分、相手先の変更

                    sprdTekiyou.Cells(e.Row, 5).Value = ""
                    sprdTekiyou.Cells(e.Row, 6).Value = "" '相手先コード
                    sprdTekiyou.Cells(e.Row, 8).Value = "" '消費税区分コード
                    sprdTekiyou.Cells(e.Row, 9).Value = "" '消費税区分
                    sprdTekiyou.Cells(e.Row, 10).Value = "" '摘要コード

                End If

                gChangeKamokuCodeF = 0

            End If

        ElseIf e.Column = 4 And e.NewColumn = 5 And NCK(sprdTekiyou.Cells(e.Row, 5).Value, "") = "" Then

            f = New frmTekiyou_Moto

            f.ShowDialog()

        ElseIf e.Column = 5 And objMoto.摘要 = "" Then
            '摘要削除の場合、それ以降のセルもクリアする
            sprdTekiyou.Cells(e.Row, 6).Value = "" '相手先コード
            sprdTekiyou.Cells(e.Row, 8).Value = "" '消費税区分コード
            sprdTekiyou.Cells(e.Row, 9).Value = "" '消費税区分
            sprdTekiyou.Cells(e.Row, 10).Value = "" '摘要コード

        End If

        '借方金額、貸方金額 再計算
        If e.Column = 3 Or e.Column = 4 Then

            CalcZan(e.Row, sprdMoto.Sheets(0).RowCount - 2)

        End If

        SetMotoObj(e.Row, objMoto)

        ' The row is checked only when it is left. A failure sets column 14 to -1 so save checks
        ' the row again; a pass sets 0 so save skips it until it is typed in again.
        If e.Row <> e.NewRow Then

            fn = fnCheckMotoRow(e.Row, objMoto)

            If fn = -1 Then

                sprdTekiyou.Cells(e.Row, 0, e.Row, 5).ForeColor = Color.Red

                sprdTekiyou.Cells(e.Row, 14).Value = -1

                sprdMoto.ShowRow(0, e.Row, VerticalPosition.Center)

                e.Cancel = True

                Exit Sub

            End If

            sprdTekiyou.Cells(e.Row, 14).Value = 0

        End If

        ' The IME is turned on for the description column, which takes free text, and off
        ' everywhere else, where codes, dates and amounts are typed.
        If e.NewColumn = 5 Then

            sprdMoto.ImeMode = System.Windows.Forms.ImeMode.On

        Else

            sprdMoto.ImeMode = System.Windows.Forms.ImeMode.Off

        End If

    End Sub

    Private Sub lblOut_Click(sender As Object, e As EventArgs) Handles lblOut.Click

    End Sub

    Private Sub lblDiv_Click(sender As Object, e As EventArgs) Handles lblDiv.Click

    End Sub

    Private Sub Label7_Click(sender As Object, e As EventArgs) Handles Label7.Click

    End Sub

    ''' <summary>
    ''' Loads the ledger for the counterparty chosen in the combo, or for all of them. A specific
    ''' code is first checked with fnchkAiteSelect. The prior balance then comes from
    ''' fnApp_AiteZenZan for one counterparty or from fnApp_ZenZan2 for all, and fnDataSelect runs
    ''' in mode 1 or 0 to match. Afterwards the combo is locked, Cancel and Save are enabled, the
    ''' change flags are cleared and a blank entry row is added.
    ''' </summary>
    Private Sub cmdConfAite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConfAite.Click

        Dim rc As Integer
        Dim strAiteCD As String

        Dim strKaisieTuki As String
        Dim strSyuuryouTuki As String

        Dim strKaisyuubi As String

        Dim typKingaku1 As Decimal
        Dim typKingaku2 As Decimal
        Dim intZan As Decimal
        Dim strDate As String

        ' strKaisyuubi is the fiscal year start as yyyyMMdd, the year label followed by Kisyunbi.
        strKaisyuubi = Format(CInt(lblNen.Text), "0000") & Format(commonApp.objKaiinn.Kisyunbi, "0000")

        If cmbAiteCD.Text = "すべて" Or cmbAiteCD.Text = "" Then

            'データ入力可
            strAiteCD = ""

        Else

            ' Val keeps the leading number of a 'code:name' item. Text that does not start with a
            ' number gives 0, which is refused below.
            strAiteCD = Val(cmbAiteCD.Text)

            rc = fnchkAiteSelect(lblMKamokuCD.Text, strAiteCD)
            If rc = -1 Then
                MessageBox.Show("相手先マスタが読み取れません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            ElseIf rc = 1 Then
                MessageBox.Show("相手コードがありません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                cmbAiteCD.Focus()
                Exit Sub
            End If

        End If

        If strAiteCD = "0" Then

            MessageBox.Show("相手先を選択してください", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cmbAiteCD.Focus()
            Exit Sub
        End If

        ' The range is rebuilt from the date boxes, which cmdConf_Click has already validated and
        ' locked.
        strDate = commonApp.fnApp_ConvNen(commonApp.objKaiinn.Kisyunbi, lblNen.Text, txtKaisiTukihi.Text)
        strKaisieTuki = Format(CInt(strDate), "0000") & Microsoft.VisualBasic.Left(txtKaisiTukihi.Text, 2) & Microsoft.VisualBasic.Right(txtKaisiTukihi.Text, 2)

        strDate = commonApp.fnApp_ConvNen(commonApp.objKaiinn.Kisyunbi, lblNen.Text, txtSyuuryouTukihi.Text)
        strSyuuryouTuki = Format(CInt(strDate), "0000") & Microsoft.VisualBasic.Left(txtSyuuryouTukihi.Text, 2) & Microsoft.VisualBasic.Right(txtSyuuryouTukihi.Text, 2)

        '残高データセット
        If strAiteCD <> "" Then
            rc = commonApp.fnApp_AiteZenZan(lblMKamokuCD.Text, strAiteCD, strKaisieTuki, strKaisyuubi, typKingaku1, typKingaku2, intZan, cmbNen.SelectedIndex)
        Else
            rc = commonApp.fnApp_ZenZan2(commonApp.objKaiinn.KaiinnSno, lblMKamokuCD.Text, strKaisieTuki, strKaisyuubi, typKingaku1, typKingaku2, intZan, 0, cmbNen.SelectedIndex)
        End If

        If rc <> 0 Then
            MessageBox.Show("残高が集計できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        lblZenjituZandaka.Text = Format(intZan, "#,##0")

        '相手先ごとの出力の場合
        If strAiteCD <> "" Then

            rc = fnDataSelect(strKaisieTuki, strSyuuryouTuki, lblMKamokuCD.Text, strAiteCD, 1)

        Else
            '全相手先の場合
            rc = fnDataSelect(strKaisieTuki, strSyuuryouTuki, lblMKamokuCD.Text, strAiteCD, 0)

        End If

        If rc = -1 Then
            MessageBox.Show("データが表示できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub

        End If

        cmbAiteCD.Enabled = False
        cmdConfAite.Enabled = False
        cmdCancelAite.Enabled = True
        cmdSave.Enabled = True

        sprdMoto.Focus()
        sprdMoto.Sheets(0).SetActiveCell(0, 0)

        gChangeItemF = 0
        gChangeKamokuCodeF = 0
        gChangeZeikubunCodeF = 0

        '続いて入力可にする
        sprdMoto.Sheets(0).RowCount = sprdMoto.Sheets(0).RowCount + 1
        sprdMoto.Focus()
        sprdMoto.Sheets(0).SetActiveCell(0, 0)

    End Sub

    ''' <summary>
    ''' Goes back to choosing a counterparty after optionally saving. The selection made in
    ''' cmdConf_Click stays; only the grid and the prior balance are cleared.
    ''' </summary>
    Private Sub cmdCancelAite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelAite.Click
        Dim rc As Integer

        'データ変更チェック
        If gChangeItemF = 1 Then
            If MessageBox.Show("データが変更されています。保存しますか？", "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then

                rc = fnSaveData()

                If rc <> 0 Then
                    Exit Sub
                End If

            End If
        End If

        cmdConfAite.Enabled = True
        cmbAiteCD.Enabled = True
        cmdCancelAite.Enabled = False
        cmdSave.Enabled = False

        sprdMoto.Sheets(0).RowCount = 0

        lblZenjituZandaka.Text = ""

        '相手先選択へ
        cmbAiteCD.Focus()

        gChangeItemF = 0
        gChangeKamokuCodeF = 0

    End Sub

    ''' <summary>
    ''' Opens the tax category dialog modally. cmdConf_Click enables this button only for accounts
    ''' where tax categories apply.
    ''' </summary>
    Private Sub cmdZeikbunUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZeikbunUp.Click

        Dim dlg As frmZeikubun

        dlg = New frmZeikubun

        dlg.ShowDialog()

    End Sub

    Private Sub txtSNo_MouseDown(sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSNo.MouseDown
        txtSNo.SelectAll() 'テキストボックス全選択
    End Sub

    Private Sub txtKaisiTukihi_TextChanged(sender As Object, e As EventArgs) Handles txtKaisiTukihi.TextChanged

    End Sub

    Private Sub txtKaisiTukihi_MouseDown(sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtKaisiTukihi.MouseDown
        txtKaisiTukihi.SelectAll() 'テキストボックス全選択
    End Sub

    Private Sub txtSyuuryouTukihi_MouseDown(sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSyuuryouTukihi.MouseDown
        txtSyuuryouTukihi.SelectAll() 'テキストボックス全選択
    End Sub
End Class
