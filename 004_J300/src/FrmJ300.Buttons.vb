' Event handlers of the FrmJ300 journal form for its buttons, the transfer grid and the date box.
' They delete a whole date's rows from DAT_SIWAKE, register or overwrite command keys in
' MST_SIWAKE_KEY, fill a transfer row from a stored key, print two grids through a preview dialog,
' and check each grid row as the user leaves it. Grid rows are copied into clsFurikaeData by
' SetFurikaeObj before any check reads them. The member comes from commonApp.objKaiinn, and
' account lookups leave their result in commonApp.objKamoku. The handlers share the flags
' gAccessStatus, gChangeItemF and gChangeKamokuCodeF.
Imports System.Data.OleDb

Partial Public Class FrmJ300
    Inherits System.Windows.Forms.Form

    '-------------------------------
    '   グローバル変数
    '-------------------------------

    '----------------------------------------------------------------------
    ' <機能>
    '   削除ボタンクリック処理
    ' <備考>
    '         
    '----------------------------------------------------------------------
    Private Sub cmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDel.Click
        'データベース接続文字列
        Dim cnDB As New OleDbConnection
        Dim objtrn As OleDbTransaction
        Dim strSQL As String
        Dim strTransDenpyou As String
        Dim intRet As Integer
        Dim cmd As OleDbCommand
        Dim msg As String

        '読み取り専用の場合は、処理を行わない
        If gAccessStatus = 0 Then Exit Sub

        msg = "データを削除します。よろしいですか？"
        ' Answering No leaves before the cursor changes or any connection opens, so nothing has to
        ' be undone.
        If MessageBox.Show(msg, "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        ' The wait cursor is put back on both the success path and the exception path below.
        Me.Cursor = Cursors.WaitCursor

        Dim strDenpyouHiduke As String = Trim(txtDenpyouTukihi.Text)
        ' fnApp_ConvNen works out the voucher year from the fiscal start date, the year label and
        ' the month/day text. The result is bound below as DENPYO_NEN.
        strTransDenpyou = commonApp.fnApp_ConvNen(commonApp.objKaiinn.Kisyunbi, lblNen.Text, strDenpyouHiduke)

        strSQL = ""
        ' The statement removes every DAT_SIWAKE row for this member, sub number and date, so the
        ' whole day's entries go, not just the active grid row.
        strSQL = strSQL & "Delete From DAT_SIWAKE "
        strSQL = strSQL & " Where KAIINN_NO = ?"
        strSQL = strSQL & " And KAIINN_SNO = ?"
        strSQL = strSQL & " And DENPYO_NEN = ?"
        strSQL = strSQL & " And DENPYO_TUKI = ?"
        strSQL = strSQL & " And DENPYO_HI = ?"

        'コネクション作成
        cnDB.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        ' The connection is opened before the Try, so a failure to open is not caught by the
        ' handler below.
        cnDB.Open()
        objtrn = cnDB.BeginTransaction
        Try

            '**************************************************
            '** トランザクション開始
            '**************************************************
            cmd = New OleDbCommand(strSQL, cnDB)
            ' OleDb binds "?" placeholders by position and ignores the parameter names. The five
            ' Add calls must therefore stay in the same order as the Where clause.
            cmd.Transaction = objtrn
            cmd.Parameters.Add("@KAIINN_NO", OleDbType.Double).Value = commonApp.objKaiinn.KaiinnNo
            cmd.Parameters.Add("@KAIINN_SNO", OleDbType.Double).Value = commonApp.objKaiinn.KaiinnSno
            cmd.Parameters.Add("@DENPYO_NEN", OleDbType.Double).Value = strTransDenpyou
            ' Month and day are cut from the trimmed text by position. With "04/15", the form
            ' txtDenpyouTukihi_Validating writes, Left gives "04" and Right gives "15". Both are
            ' converted to Double for the parameter.
            cmd.Parameters.Add("@DENPYO_TUKI", OleDbType.Double).Value = Microsoft.VisualBasic.Left(Trim(txtDenpyouTukihi.Text), 2)
            cmd.Parameters.Add("@DENPYO_HI", OleDbType.Double).Value = Microsoft.VisualBasic.Right(Trim(txtDenpyouTukihi.Text), 2)
            cmd.ExecuteNonQuery()

            ' The delete is committed only if ExecuteNonQuery did not throw. Any exception rolls
            ' it back in the Catch.
            objtrn.Commit()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' The rollback runs after the message box is closed, so the transaction stays open
            ' while the error is shown.
            objtrn.Rollback()
            Me.Cursor = Cursors.Default
            If cnDB.State = ConnectionState.Open Then
                cnDB.Close()
            End If
            Exit Sub
        End Try

        ' The screen is reloaded only after a successful commit. The return value is kept but not
        ' checked.
        intRet = fnInitDisp()

        MessageBox.Show("削除しました", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Me.Cursor = Cursors.Default
        If cnDB.State = ConnectionState.Open Then
            cnDB.Close()  'DB Close
        End If
        Exit Sub

    End Sub

    ''' <summary>
    ''' Column 2 of the transfer grid is shown or hidden to match the checkbox.
    ''' cmdPrintFurikae_Click restores the same column from this checkbox after printing.
    ''' </summary>
    Private Sub chkDispCommad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDispCommad.Click
        If chkDispCommad.Checked = True Then
            Me.sprdFurikae.Sheets(0).Columns(2).Visible = True
        Else
            Me.sprdFurikae.Sheets(0).Columns(2).Visible = False
        End If
    End Sub

    '----------------------------------------------------------------------
    ' <機能>
    '   行削除押下処理
    ' <戻り値> 
    '   なし
    ' <備考>
    '         
    '----------------------------------------------------------------------
    Private Sub cmdDelRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelRow.Click
        Dim i As Integer
        Dim sprd As FarPoint.Win.Spread.SheetView

        ' The checks below run in order. With an empty sheet, RowCount - 1 is -1 and equals
        ' ActiveRowIndex -1, so the first check already exits.
        sprd = Me.sprdFurikae.Sheets(0)

        '最終行かチェック
        If sprd.ActiveRowIndex = sprd.RowCount - 1 Then
            ' The last row of the sheet is never removed. With 5 rows, index 4 is refused and
            ' indexes 0 to 3 can be deleted.
            Exit Sub
        End If

        ' 選択行がない
        If sprd.ActiveRowIndex = -1 Then
            Exit Sub
        End If

        '訂正不可なら処理を行わない
        If Me.cmdKensaku.Enabled = False Then Exit Sub

        '削除処理を行うか確認する
        i = MessageBox.Show("行を削除します。よろしいですか？", "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' Only a Yes answer removes the row and sets gChangeItemF. cmdSort_Click checks that flag
        ' and refuses to sort until the data is saved.
        If i = DialogResult.No Then Exit Sub

        '該当行を削除する
        sprd.Rows.Remove(sprd.ActiveRowIndex, 1)

        'データ更新フラグ
        Me.gChangeItemF = 1
    End Sub


    '----------------------------------------------------------------------
    ' <機能>
    '   コマンド登録ボタン押下
    ' <備考>
    '----------------------------------------------------------------------
    Private Sub cmdCommandTouroku_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCommandTouroku.Click
        Dim strKey As String = ""
        Dim msg As String
        Dim acd As OleDbCommand
        Dim dbcon As OleDbConnection
        Dim dr As OleDbDataReader
        Dim intRet As Integer
        Dim furikaeRow As New clsFurikaeData
        Dim strSQL As String
        Dim strMode As String

        dbcon = New OleDbConnection

        ' Registration works on the active row, so an empty sheet leaves at once.
        If sprdFurikae.Sheets(0).RowCount = 0 Then Exit Sub

        dbcon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        ' The active grid row is copied into furikaeRow. Only command, debit code and credit code
        ' are required here. The LeaveCell path also requires a summary before it offers
        ' registration.
        SetFurikaeObj(sprdFurikae.Sheets(0).ActiveRowIndex, furikaeRow)

        '必須入力チェック
        If furikaeRow.コマンド = "" Then
            intRet = MessageBox.Show("コマンドを入力して下さい", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If furikaeRow.借方4桁コード = "" Then
            intRet = MessageBox.Show("借方科目を入力して下さい", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If furikaeRow.貸方4桁コード = "" Then
            intRet = MessageBox.Show("貸方科目を入力して下さい", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If


        'コマンドキーがすでに登録されていないかチェック
        strSQL = "SELECT "

        ' Only the existence of a matching row is used. No column of the reader is read back.
        strSQL = strSQL & "KAIINN_NO,"
        strSQL = strSQL & "KAIINN_SNO,"
        strSQL = strSQL & "COMMAND,"
        strSQL = strSQL & "KARI_MKAMOKU_CD,"  '借方科目コード
        strSQL = strSQL & "KASI_MKAMOKU_CD,"  '貸方科目コード
        strSQL = strSQL & "DENPYO_TEKIYOU,"  '摘要
        strSQL = strSQL & "AITESAKI_CD,"  '相手先コード
        strSQL = strSQL & "ZEI_KUBUN_CD,"  '税区分
        strSQL = strSQL & "TEKIYOU_CD"

        strSQL = strSQL & " FROM MST_SIWAKE_KEY"

        ' Member number and sub number are bound as positional parameters; the command text is
        ' joined into the SQL through VC2.
        strSQL = strSQL & " Where KAIINN_NO = ? And KAIINN_SNO = ? And "
        ' Existence is decided on the member's COMMAND. The selected columns are not read.
        strSQL = strSQL & "COMMAND =" & VC2(furikaeRow.コマンド)


        Try
            'DBオープン
            dbcon.Open()

            'データ取得
            acd = New OleDbCommand(strSQL, dbcon)
            ' Both values are added under the name "?" because only their order counts. It must
            ' match the KAIINN_NO, KAIINN_SNO order of the Where clause.
            acd.Parameters.AddWithValue("?", commonApp.objKaiinn.KaiinnNo)
            acd.Parameters.AddWithValue("?", commonApp.objKaiinn.KaiinnSno)

            dr = acd.ExecuteReader
            ' Any matching row means the key already exists. The user chooses between overwriting
            ' it (UPDATE) and stopping.
            If dr.Read Then
                msg = "指定されたコマンドは既に存在します。" & vbNewLine & "上書きしますか？"

                intRet = MessageBox.Show(msg, "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If intRet = DialogResult.No Then
                    Exit Sub
                End If
                '登録はUPDATE
                strMode = "UPDATE"
            Else
                ' No match selects INSERT. strMode is always set on this path, because the Catch
                ' exits before the branch below.
                strMode = "INSERT"
            End If

            ' The lookup connection is closed before fnInsertCommand or fnUpdateCommand run, so
            ' those two calls do not share it.
            dbcon.Close()

        Catch ex As Exception
            msg = ex.Message
            intRet = MessageBox.Show(msg, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If dbcon.State = ConnectionState.Open Then
                dbcon.Close()
            End If
            Exit Sub
        End Try


        'INSERT / UPDATE
        If strMode = "INSERT" Then

            ' A return of -1 ends the handler with no success message and no autocomplete refresh.
            intRet = fnInsertCommand(furikaeRow)

            If intRet = -1 Then
                Exit Sub
            Else
                intRet = MessageBox.Show("登録しました。", "青色会計ソフトVer5.0", MessageBoxButtons.OK)
            End If

        ElseIf strMode = "UPDATE" Then
            ' Either successful branch falls through to fnSetCommandAutoComplete, so the command
            ' column offers the new or changed key at once.
            intRet = fnUpdateCommand(furikaeRow)
            If intRet = -1 Then
                Exit Sub
            Else
                intRet = MessageBox.Show("登録しました。", "青色会計ソフトVer5.0", MessageBoxButtons.OK)
            End If
        Else
            Exit Sub
        End If

        'オートコンプリートデータ再設定
        Call J300_common.fnSetCommandAutoComplete()

    End Sub

    ''' <summary>
    ''' The command list opens modally, so this form waits until the list is closed.
    ''' </summary>
    Private Sub cmdCommandList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCommandList.Click
        Dim objCommand As New frmCommandTouroku

        objCommand.ShowDialog()

    End Sub

    Private Sub cmdSortClr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSortClr.Click
        Dim sortInfos(1) As FarPoint.Win.Spread.SortInfo

        ' All rows are sorted ascending on column 14, with column 15 breaking ties.
        sortInfos(0) = New FarPoint.Win.Spread.SortInfo(14, True)
        sortInfos(1) = New FarPoint.Win.Spread.SortInfo(15, True)
        Me.sprdFurikae.ActiveSheet.SortRows(0, Me.sprdFurikae.ActiveSheet.RowCount, sortInfos)

        ' pflgSort is reset after the grid order has been restored.
        J300_common.pflgSort = False

    End Sub

    ''' <summary>
    ''' The account list panel is hidden and both grids get its space back: the daily grid at y 28
    ''' with height 457, the transfer grid at the top with height 500.
    ''' </summary>
    Private Sub cmdCloseItiran_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCloseItiran.Click
        Me.pnlKamokuItiran.Visible = False

        Me.sprdNikkei.Location = New System.Drawing.Point(0, 28)
        Me.sprdNikkei.Height = 457

        Me.sprdFurikae.Location = New System.Drawing.Point(0, 0)
        Me.sprdFurikae.Height = 500

        '日計表もしくは振替伝票にフォーカスを戻す
        If Me.TabControl1.SelectedIndex = 0 Then
            ' Tab 0 holds the daily grid. Any other tab gives focus to the transfer grid.
            Me.sprdNikkei.Focus()
        Else
            Me.sprdFurikae.Focus()
        End If

    End Sub
    ''' <summary>
    ''' This handler shows the command buttons together with column 2, which the Click handler
    ''' toggles from the same checkbox.
    ''' </summary>
    Private Sub chkDispCommad_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDispCommad.CheckedChanged
        Me.cmdCommandList.Visible = chkDispCommad.Checked
        Me.cmdCommandTouroku.Visible = chkDispCommad.Checked

    End Sub

    Private Sub cmdPrintFurikae_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintFurikae.Click
        Dim objZikkoub As New FarPoint.Win.BevelBorder(FarPoint.Win.BevelBorderType.Lowered)
        Dim strGenngou(4) As String
        Dim prn As FarPoint.Win.Spread.PrintInfo
        Dim pdlg As PrintPreviewDialog
        Dim datBefore As DateTime
        Dim datAfter As DateTime
        Dim calBefore As System.Globalization.JapaneseCalendar
        Dim calAfter As System.Globalization.JapaneseCalendar
        Dim intMatsuGen As Integer
        Dim intNen As Integer
        Dim arrGenngou() As String
        '------------------------------------------------


        prn = New FarPoint.Win.Spread.PrintInfo
        pdlg = New PrintPreviewDialog()
        ' The era and the year within the era come from this calendar for 1 January of the year in
        ' lblNen.
        calBefore = New System.Globalization.JapaneseCalendar()

        strGenngou(0) = "明治"
        strGenngou(1) = "大正"
        strGenngou(2) = "昭和"
        strGenngou(3) = "平成"
        strGenngou(4) = "令和"

        arrGenngou = strGenngou
        ' lblNen.Text is converted implicitly to Integer, so it must hold a Western year. Text
        ' that is not numeric throws here.
        intNen = lblNen.Text

        datBefore = New DateTime(intNen, 1, 1)
        ' Only 1 January is used, so a year in which the era changed takes the earlier era. For
        ' 2019 the title reads 平成31年.
        intMatsuGen = calBefore.GetEra(datBefore)

        '印刷中にセルへ入力されないように印刷物にもセルの罫線が表示されるように一時的にセルロックを解除している
        Me.sprdFurikae.Sheets(0).Columns(2).Visible = False
        ' Columns 4 and 6 are unlocked and borders are cleared on columns 4 to 7 only while
        ' printing. The lines after PrintSheet lock them again.
        Me.sprdFurikae.Sheets(0).Columns(4).Locked = False
        Me.sprdFurikae.Sheets(0).Columns(6).Locked = False
        Me.sprdFurikae.Sheets(0).Columns(4, 7).Border = Nothing

        pdlg.Height = 700   ' プレビューの大きさ設定
        pdlg.Width = 1024
        pdlg.StartPosition = FormStartPosition.Manual
        pdlg.DesktopLocation = New System.Drawing.Point(0, 0)
        ' The preview dialog is 1024 by 700 and is placed at the top-left of the screen.
        Me.sprdFurikae.SetPrintPreview(pdlg)

        '上下左右の余白設定
        prn.Margin.Top = 20

        '２段差による改ページ設定
        prn.PrintType = FarPoint.Win.Spread.PrintType.CurrentPage

        'マージン内に印刷する列数設定
        prn.ColStart = 0   ' start index 
        ' Only columns 0 to 7 are printed, so helper columns such as 9 to 15 never appear on
        ' paper.
        prn.ColEnd = 7     ' end index 

        ' Show the grid.
        prn.ShowGrid = True

        ' Show the print dialog box.
        prn.ShowPrintDialog = True

        ' Show the row headers
        prn.ShowRowHeaders = False

        ' Show the color
        prn.ShowColor = False

        'ヘッダー中央ぞろえ
        prn.Centering = FarPoint.Win.Spread.Centering.Horizontal

        ' Set the page header.
        prn.Header = "/r/p // /pc/n"
        ' JapaneseCalendar.GetEra numbers eras from 1 for 明治, so era minus 1 indexes strGenngou,
        ' which holds eras 1 to 5. For example, lblNen 1990 gives era 4 and GetYear 2, so the
        ' heading reads 平成2年.
        prn.Header = prn.Header & "/c/fz" & Chr(34) & "14" & Chr(34) & "振替伝票  (" & arrGenngou(intMatsuGen - 1) & calBefore.GetYear(datBefore) & "年)" & "/n" & "/n" & "/n"

        ' Apply the preset page information.
        Me.sprdFurikae.ActiveSheet.PrintInfo = prn
        ' Preview is set after the PrintInfo is assigned, so PrintSheet opens the preview dialog
        ' registered above instead of printing at once.
        Me.sprdFurikae.ActiveSheet.PrintInfo.Preview = True

        ' Call the Print method.
        Me.sprdFurikae.PrintSheet(Me.sprdFurikae.ActiveSheet)

        'セルロック、罫線を元に戻す
        Me.sprdFurikae.Sheets(0).Columns(4).Locked = True
        Me.sprdFurikae.Sheets(0).Columns(6).Locked = True
        Me.sprdFurikae.Sheets(0).Columns(4).Border = objZikkoub
        Me.sprdFurikae.Sheets(0).Columns(6).Border = objZikkoub
        ' Column 2 is restored from the checkbox, not from its visibility before printing.
        Me.sprdFurikae.Sheets(0).Columns(2).Visible = chkDispCommad.Checked
    End Sub

    ''' <summary>
    ''' The daily grid is printed the same way as the transfer grid, but with a left margin, row
    ''' headers shown and no border.
    ''' </summary>
    Private Sub cmdNikkeiPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNikkeiPrint.Click
        Dim prn As FarPoint.Win.Spread.PrintInfo
        Dim pdlg As PrintPreviewDialog

        prn = New FarPoint.Win.Spread.PrintInfo
        pdlg = New PrintPreviewDialog

        pdlg.Height = 730   ' プレビューの大きさ設定
        pdlg.Width = 1024
        pdlg.DesktopLocation = New System.Drawing.Point(0, 0)
        Me.sprdNikkei.SetPrintPreview(pdlg)

        '上下左右の余白設定
        prn.Margin.Top = 20
        prn.Margin.Left = 30

        '２段差による改ページ設定
        prn.PrintType = FarPoint.Win.Spread.PrintType.CurrentPage

        'マージン内に印刷する列数設定
        prn.ColStart = 0   ' start index 
        ' Columns 0 to 4 of the daily sheet are printed.
        prn.ColEnd = 4     ' end index 

        ' Show the border
        prn.ShowBorder = False

        ' Show the print dialog box.
        prn.ShowPrintDialog = True

        ' Show the row headers
        prn.ShowRowHeaders = True

        ' Show the color
        prn.ShowColor = False

        'ヘッダー中央ぞろえ
        prn.Centering = FarPoint.Win.Spread.Centering.Horizontal

        ' Set the page header.
        prn.Header = "/r/p // /pc/n"

        ' The title is added after the page header set above, followed by two line breaks.
        prn.Header = prn.Header & "/c/fz" & Chr(34) & "14" & Chr(34) & "日計表" & "/n" & "/n"

        ' Apply the preset page information.
        Me.sprdNikkei.ActiveSheet.PrintInfo = prn
        Me.sprdNikkei.ActiveSheet.PrintInfo.Preview = True

        ' Call the Print method.
        Me.sprdNikkei.PrintSheet(Me.sprdNikkei.ActiveSheet)

    End Sub

    ''' <summary>
    ''' Runs when the user leaves a transfer grid cell. It fills or clears dependent cells for the
    ''' column being left, then checks the whole row when the row changes. e.Cancel keeps the cursor
    ''' in place.
    ''' </summary>
    Private Sub sprdFurikae_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles sprdFurikae.LeaveCell
        Dim sprd As New FarPoint.Win.Spread.SheetView
        Dim frmTekiyou As frmTekiyou
        Dim rc As Integer
        Dim strKamoku4KetaCode As String
        Dim strMsg As String = ""
        Dim msg As String = ""
        Dim save_aite As Integer
        Dim k As Integer
        Dim strKey As String
        Dim furikaeRowOld As New clsFurikaeData
        Dim siwakeKey As New clsFurikaeData
        Dim intRtn As Integer
        '========================================================================

        sprd = Me.sprdFurikae.Sheets(0)

        strKey = ""
        msg = ""

        '行がない
        If Me.sprdFurikae.Sheets(0).RowCount = 1 Then Exit Sub

        ' ２重入力？
        If e.Row < 0 Then Exit Sub

        '行の移動があった場合
        If e.Row <> e.NewRow Then
            'リーブした行が赤字になっている場合は黒へ戻す
            sprd.Cells(e.Row, 0, e.Row, 7).ForeColor = System.Drawing.Color.Black
            ' A row that an earlier failed check painted red gets its normal colours back: black
            ' for columns 0 to 7, slate gray for the command column 2.
            sprd.Cells(e.Row, 2, e.Row, 2).ForeColor = System.Drawing.Color.SlateGray
        End If
        ' This snapshot is taken before any edit below. The column 7 and column 2 branches test
        ' the values it holds.
        SetFurikaeObj(e.Row, furikaeRowOld)

        ' Columns 3 and 5 hold the debit and credit account codes. Each account name goes in the
        ' next column, 4 or 6.
        If e.Column = 3 Or e.Column = 5 Then
            strKamoku4KetaCode = common.NCK(sprd.Cells(e.Row, e.Column).Value, "")


            If strKamoku4KetaCode <> "" Then
                ' A return of 0 means the account was found, and its name is then in
                ' commonApp.objKamoku. Any other value clears the code and its name and cancels
                ' leaving the cell.
                rc = commonApp.fnApp_GetKamokuInfo_Not_Oyakamoku(Me.lblKaiinnNo.Text, Me.txtSNo.Text, strKamoku4KetaCode)
                If rc <> 0 Then
                    MessageBox.Show("科目コードが存在しません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    sprd.Cells(e.Row, e.Column).Value = ""
                    sprd.Cells(e.Row, e.Column + 1).Value = ""
                    e.Cancel = True
                    Exit Sub
                End If
                sprd.Cells(e.Row, e.Column + 1).Value = commonApp.objKamoku.Kamoku_Name
            Else
                ' An empty code clears the name beside it, without a lookup.
                sprd.Cells(e.Row, e.Column + 1).Value = ""
            End If

            '科目コードの変更があった場合
            If gChangeKamokuCodeF = 1 Then
                ' The tax and counterpart checks below run only while gChangeKamokuCodeF is 1.
                k = KamokuCheck.fnchkSyuusiKamoku(commonApp.objKaiinn.KaiinnNo, commonApp.objKaiinn.KaiinnSno, strKamoku4KetaCode)
                '相手先有科目
                save_aite = KamokuCheck.fnchkAiteAriKamoku(commonApp.objKaiinn.KaiinnNo, commonApp.objKaiinn.KaiinnSno, strKamoku4KetaCode)
                ' Columns 7 and 9 to 12 are cleared in any of these cases: tax type 1 with k equal
                ' to 1, tax type 2 with any nonzero k, a nonzero counterpart result, or a column 9
                ' or 10 value other than "0". The flag is reset only when clearing happens.
                If (commonApp.objKaiinn.Zeikubun = 1 And k = 1) _
                 Or (commonApp.objKaiinn.Zeikubun = 2 And k <> 0) _
                 Or (save_aite <> 0) _
                 Or common.NCK(sprd.Cells(e.Row, 9).Value, "0") <> "0" _
                 Or common.NCK(sprd.Cells(e.Row, 10).Value, "0") <> "0" Then
                    sprd.Cells(e.Row, 7).Value = ""
                    sprd.Cells(e.Row, 9).Value = ""
                    sprd.Cells(e.Row, 10).Value = ""
                    sprd.Cells(e.Row, 11).Value = ""
                    sprd.Cells(e.Row, 12).Value = ""

                    'フラグをリセット
                    gChangeKamokuCodeF = 0
                End If
            End If


            '摘要が未入力のときだけ摘要画面を表示する
            If e.Column = 5 And e.NewColumn = 7 And common.NCK(sprd.Cells(e.Row, 7).Value, "") = "" Then
                ' The summary dialog opens only when the user moves from the credit code (5)
                ' straight to an empty summary cell (7).
                frmTekiyou = New frmTekiyou
                frmTekiyou.ShowDialog()
            End If

        ElseIf e.Column = 7 And furikaeRowOld.摘要 = "" Then
            ' 摘要がクリアされたら[相手先コード],[税区分]もクリア
            sprd.Cells(e.Row, 9).Value = ""
            ' The test uses the snapshot, so the cells are cleared whenever the summary was empty
            ' when the cell was left.
            sprd.Cells(e.Row, 10).Value = ""
            sprd.Cells(e.Row, 11).Value = ""
            sprd.Cells(e.Row, 12).Value = ""
        ElseIf e.Column = 2 And furikaeRowOld.コマンド <> "" Then

            '振替処理
            rc = fnSelectSiwakeKey(furikaeRowOld.コマンド, siwakeKey)
            ' fnSelectSiwakeKey returns -1 on error, 1 when the command is not found, and 0 when
            ' found, with siwakeKey filled.
            If rc = -1 Then Exit Sub

            If rc = 1 Then

                '入力行が必須項目を満たせば、登録するか確認
                If furikaeRowOld.借方4桁コード <> "" And _
                    furikaeRowOld.貸方4桁コード <> "" And _
                    furikaeRowOld.摘要 <> "" Then

                    ' Registration is offered only when debit code, credit code and summary are
                    ' all filled. Otherwise only a "not found" message appears.
                    strMsg = "該当するコマンドは、見つかりません。" & vbNewLine & _
                             "コマンドを登録しますか？"
                    intRtn = MessageBox.Show(strMsg, "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                    If intRtn = DialogResult.Yes Then
                        ' Here any nonzero return counts as failure. Success also refreshes the
                        ' autocomplete list.
                        rc = fnInsertCommand(furikaeRowOld)
                        If rc <> 0 Then
                            intRtn = MessageBox.Show("登録できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Else
                            intRtn = MessageBox.Show("登録しました。", "青色会計ソフトVer5.0", MessageBoxButtons.OK)
                            'オートコンプリートデータ再設定
                            Call J300_common.fnSetCommandAutoComplete()
                        End If
                    End If
                Else

                    intRtn = MessageBox.Show("該当するコマンドは、見つかりません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

            ElseIf rc = 0 Then
                ' 借方４ケタを取得
                If Microsoft.VisualBasic.Right(siwakeKey.借方4桁コード, 2) = "00" Then
                    ' A code ending in "00" is shown as its first two digits, so "1200" shows as
                    ' "12" and "1234" stays "1234". The name lookup below still uses the full
                    ' four-digit code.
                    sprd.Cells(e.Row, 3).Value = Microsoft.VisualBasic.Left(siwakeKey.借方4桁コード, 2)
                Else
                    sprd.Cells(e.Row, 3).Value = siwakeKey.借方4桁コード
                End If
                ' 借方科目名
                rc = commonApp.fnApp_GetKamokuInfo_Not_Oyakamoku(commonApp.objKaiinn.KaiinnNo, commonApp.objKaiinn.KaiinnSno, siwakeKey.借方4桁コード)
                ' A failed lookup leaves the name blank instead of stopping the fill.
                If rc = 0 Then
                    ' 取得OK
                    sprd.Cells(e.Row, 4).Value = commonApp.objKamoku.Kamoku_Name
                Else
                    sprd.Cells(e.Row, 4).Value = ""
                End If

                ' 貸方４ケタを取得
                If Microsoft.VisualBasic.Right(siwakeKey.貸方4桁コード, 2) = "00" Then
                    sprd.Cells(e.Row, 5).Value = Microsoft.VisualBasic.Left(siwakeKey.貸方4桁コード, 2)
                Else
                    sprd.Cells(e.Row, 5).Value = siwakeKey.貸方4桁コード
                End If
                ' 貸方科目名
                rc = commonApp.fnApp_GetKamokuInfo_Not_Oyakamoku(commonApp.objKaiinn.KaiinnNo, commonApp.objKaiinn.KaiinnSno, siwakeKey.貸方4桁コード)
                If rc = 0 Then
                    ' 取得OK
                    sprd.Cells(e.Row, 6).Value = commonApp.objKamoku.Kamoku_Name
                Else
                    sprd.Cells(e.Row, 6).Value = ""
                End If

                ' 摘要
                sprd.Cells(e.Row, 7).Value = siwakeKey.摘要
                ' 複CHK
                sprd.Cells(e.Row, 12).Value = 0

                ' 税区分、税区分コード、
                sprd.Cells(e.Row, 10).Value = siwakeKey.税区分コード
                ' Column 10 gets the tax code and column 11 the tax type.
                sprd.Cells(e.Row, 11).Value = siwakeKey.税区分

                ' 相手先コード、相手先名
                sprd.Cells(e.Row, 9).Value = siwakeKey.相手先コード

            End If
        End If

        ' The row is read again so that the row check sees the values filled or cleared above, not
        ' the earlier snapshot.
        SetFurikaeObj(e.Row, furikaeRowOld)
        If e.Row <> e.NewRow Then
            '行が変わった
            rc = fnCheckFurikaeRow2(e.Row, furikaeRowOld)

            ' A return of -1 paints columns 0 to 7 red, sets column 13 to -1, scrolls the row to
            ' the centre and cancels the move, so the user stays on the faulty row.
            If rc = -1 Then
                '入力した行を赤字にする
                sprd.Cells(e.Row, 0, e.Row, 7).ForeColor = System.Drawing.Color.Red
                ' Column 13 is the row's error mark. It is set to -1 on failure and to 0 once the
                ' row passes.
                sprd.Cells(e.Row, 13).Value = -1

                '該当行を表示する
                sprdFurikae.ShowRow(0, e.Row, FarPoint.Win.Spread.VerticalPosition.Center)

                'フィルター中ならフィルターを解除
                If cmdstr = "0" Then
                    ' When cmdstr is "0", every filtered column from 0 to 13 is reset, so the
                    ' faulty row cannot stay hidden by a filter.
                    Dim i As Integer
                    For i = 0 To 13

                        If sprdFurikae.ActiveSheet.RowFilter.IsFiltered(i) Then
                            sprdFurikae.ActiveSheet.AutoFilterReset(i)
                        End If
                    Next
                End If
                e.Cancel = True
                Exit Sub
            Else
                '入力してない行フラグを0にする
                sprd.Cells(e.Row, 13).Value = 0
            End If
        End If

        'アクティブ行の色を変更
        sprd.Cells(0, 0, sprd.RowCount - 1, sprd.ColumnCount - 1).ResetBackColor()
        ' All back colours are reset before the target cell is highlighted, so only one cell is
        ' highlighted at a time. This runs only when leaving the cell was not cancelled earlier.
        sprd.Cells(e.NewRow, e.NewColumn).BackColor = System.Drawing.ColorTranslator.FromOle(RGB(249, 255, 227))

        '日英FTを制御
        If e.NewColumn = 7 Then
            'IME　ON
            sprdFurikae.ImeMode = Windows.Forms.ImeMode.On
        Else
            'IME　off
            sprdFurikae.ImeMode = Windows.Forms.ImeMode.Off
        End If


    End Sub


    '----------------------------------------------------------------------
    ' <機能>
    '   伝票日付の入力補助
    ' <備考>
    '----------------------------------------------------------------------
    Private Sub txtDenpyouTukihi_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDenpyouTukihi.Validating
        Dim intCnt As Integer
        Dim strDenpyouHiduke As String
        Dim strDate As String

        ' An empty date is left as it is and passes validation.
        If Trim(txtDenpyouTukihi.Text) = "" Then Exit Sub

        ' The year is worked out the same way cmdDel_Click does, so the checked date and the
        ' deleted date agree.
        strDenpyouHiduke = commonApp.fnApp_ConvNen(commonApp.objKaiinn.Kisyunbi, Me.lblNen.Text, Me.txtDenpyouTukihi.Text)

        intCnt = InStr(1, txtDenpyouTukihi.Text, "/")
        If intCnt = 0 Then
            ' Text without a slash is read as digits padded to four. "415" becomes "0415", then
            ' "yyyy/04/15".
            strDate = Format(Val(txtDenpyouTukihi.Text), "0000")

            strDate = strDenpyouHiduke & "/" & Microsoft.VisualBasic.Left(strDate, 2) & "/" & Microsoft.VisualBasic.Right(strDate, 2)
        Else
            ' Text with a slash is appended as typed, so "4/5" becomes "yyyy/4/5".
            strDate = strDenpyouHiduke & "/" & txtDenpyouTukihi.Text
        End If

        If IsDate(strDate) = True Then
            ' A valid date is rewritten as "MM/dd" by taking 5 characters from position 6 of
            ' "yyyy/MM/dd", so "4/5" becomes "04/05". An invalid date keeps its text and does not
            ' cancel validation.
            txtDenpyouTukihi.Text = Mid(Format(CDate(strDate), "yyyy/MM/dd"), 6, 5)
        End If

    End Sub

    Private Sub TabPage1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage1.Click

    End Sub

    Private Sub cmdSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSort.Click
        Dim frmSort As frmSort

        ' Sorting is refused while gChangeItemF is 1, which cmdDelRow_Click sets after removing a
        ' row.
        If Me.gChangeItemF = 1 Then
            MessageBox.Show("データが変更されています。" & vbNewLine & "[保存]ボタンをクリックして、保存をしなおしてから並べ替えを行って下さい。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        frmSort = New frmSort
        frmSort.ShowDialog()
    End Sub

    Private Sub Panel2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint

    End Sub

    Private Sub txtSNo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSNo.MouseDown
        ' A mouse click selects the whole sub number, so typing replaces it.
        Me.txtSNo.SelectAll()

    End Sub

    Private Sub txtSNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSNo.TextChanged

    End Sub

    Private Sub txtDenpyouTukihi_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDenpyouTukihi.TextChanged

    End Sub

    Private Sub txtDenpyouTukihi_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtDenpyouTukihi.MouseDown
        ' A mouse click selects the whole date text, so a new month and day replace it instead of
        ' being appended.
        Me.txtDenpyouTukihi.SelectAll()
    End Sub

    Private Sub sprdKamokuItiran_CellClick(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprdKamokuItiran.CellClick

    End Sub
End Class
