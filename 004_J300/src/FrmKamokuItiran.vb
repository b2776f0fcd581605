' Lets the user pick an account code from a list and writes that code back into the active row of
' the main form's grid. On load, the form reads the account and sub-account codes from the current
' row of the sheet on the main form's selected tab. It then queries the database for matching
' accounts and fills the list grid. Clicking or moving through the list copies that row's code
' into txtInput. The select button or a double click writes txtInput's text into the main form and
' sets its change flags. LoadErrFlg carries a load failure from Load to Shown, where the form is
' disposed.
Imports FarPoint.Win.Spread

Public Class FrmKamokuItiran
    ''' <summary>
    ''' Set in Load when the query fails, and read in the Shown handler to dispose the form once it
    ''' has appeared.
    ''' </summary>
    Private LoadErrFlg As Boolean

    ''------------------------------------------------------------
    ''　機能：キー入力
    ''　戻値：なし
    ''　備考：
    ''------------------------------------------------------------
    Private Sub FrmKamokuItiran_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Enter moves focus to the next control, and marking the key handled keeps the form from
        ' processing it further.
        If e.KeyChar = ControlChars.Cr Then
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True
        End If

    End Sub

    ''------------------------------------------------------------
    ''　機能：初期処理
    ''　戻値：なし
    ''　備考：
    ''------------------------------------------------------------
    Private Sub FrmSerchMaster_pkg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim connectDb As OleDb.OleDbConnection = New OleDb.OleDbConnection
        Dim SQL As String
        Dim cm As OleDb.OleDbCommand
        Dim rc As OleDb.OleDbDataReader
        Dim shrKamokuCd As String
        Dim shrHojoCd As String
        Dim sheetView_SYUKEI As SheetView = New SheetView
        Dim sheetView_KAMOKU As SheetView = New SheetView
        Dim sheetView_KAMOKU_FRI As SheetView = New SheetView
        Dim OutKamokuCD As String
        Me.Text = "青色会計ソフトVer5.0<科目一覧>"
        LoadErrFlg = False

        sheetView_SYUKEI = sprdList.Sheets(0)
        sheetView_KAMOKU = fMain.sprdNikkei.Sheets(0)
        sheetView_KAMOKU_FRI = fMain.sprdFurikae.Sheets(0)

        sheetView_SYUKEI.RowCount = 0
        ' Tab 0 takes the codes from columns 5 and 7 of the sprdNikkei sheet's active row; any
        ' other tab takes them from the sprdFurikae sheet.
        If fMain.TabControl1.SelectedIndex = 0 Then
            shrKamokuCd = NCK(sheetView_KAMOKU.Cells(sheetView_KAMOKU.ActiveRowIndex, 5).Value, "")
            shrHojoCd = NCK(sheetView_KAMOKU.Cells(sheetView_KAMOKU.ActiveRowIndex, 7).Value, "")
        Else
            ' With the cursor in column 3, both codes stay blank, so the query below lists the
            ' member's whole account list instead of mapped accounts.
            If sheetView_KAMOKU_FRI.ActiveColumnIndex = 3 Then
                shrKamokuCd = ""
                shrHojoCd = ""
            Else
                ' In any other column, the combined code held in column 3 of the same row is the
                ' source of the lookup.
                shrKamokuCd = NCK(sheetView_KAMOKU_FRI.Cells(sheetView_KAMOKU_FRI.ActiveRowIndex, 3).Value, "0")

                ' Splits the combined code into account and sub-account parts, for example "5"
                ' gives "05" and "00", "512" is padded to "0512" and gives "05" and "12", and
                ' "1203" gives "12" and "03". CLng expects a numeric string here, and this runs
                ' before the Try block below.
                If Len(shrKamokuCd) <= 2 Then
                    shrKamokuCd = Format(CLng(shrKamokuCd), "00")
                    shrHojoCd = "00"
                Else
                    shrHojoCd = Strings.Right(Format(CLng(shrKamokuCd), "0000"), 2)
                    shrKamokuCd = Strings.Left(Format(CLng(shrKamokuCd), "0000"), 2)
                End If

            End If
        End If

        connectDb.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" + Application.StartupPath + "\aoiro5_h.mdb"

        ' A blank code reads MST_KAMOKU alone, while a code present joins through MST_TAIOU to
        ' list the accounts its ORG code maps to as DST codes.
        If Trim(shrKamokuCd) = "" Then
            SQL = ""
            SQL = SQL & "Select "
            SQL = SQL & "B.KAMOKU_CD,"
            SQL = SQL & "B.HOJYO_CD,"
            SQL = SQL & "B.KAMOKU_NAME"
            SQL = SQL & " From MST_KAMOKU B"
            SQL = SQL & " Where B.KAIINN_NO = " & objKaiinn.KaiinnNo
            SQL = SQL & " And B.KAIINN_SNO = " & objKaiinn.KaiinnSno
            SQL = SQL & " And B.KAMOKU_YOBI5 = 0"
            SQL = SQL & " And B.KAMOKU_YOBI4 <> 0"      '決算科目
            SQL = SQL & " And B.KAMOKU_HOJYO = 0"
            SQL = SQL & " ORDER BY B.KAMOKU_CD,B.HOJYO_CD"
        Else
            ''科目マスタのサーチ
            SQL = ""
            SQL = SQL & "Select "
            SQL = SQL & "B.KAMOKU_CD,"
            SQL = SQL & "B.HOJYO_CD,"
            SQL = SQL & "B.KAMOKU_NAME"
            SQL = SQL & " From MST_TAIOU A,MST_KAMOKU B"
            SQL = SQL & " Where A.KAIINN_NO = " & objKaiinn.KaiinnNo
            SQL = SQL & " And A.KAIINN_SNO = " & objKaiinn.KaiinnSno
            SQL = SQL & " And A.KAMOKU_CD_ORG = " & shrKamokuCd
            SQL = SQL & " And A.HOJYO_CD_ORG = " & shrHojoCd
            SQL = SQL & " And A.KAIINN_NO = B.KAIINN_NO"
            SQL = SQL & " And A.KAIINN_SNO = B.KAIINN_SNO"
            SQL = SQL & " And A.KAMOKU_CD_DST = B.KAMOKU_CD"
            SQL = SQL & " And B.KAMOKU_HOJYO = 0"
            ' When objKaiinn.Div is 0, rows whose MKAMOKU_CD is 5502 are left out.
            If objKaiinn.Div = 0 Then
                SQL = SQL & " And B.MKAMOKU_CD <> 5502"
            End If
            SQL = SQL & " And B.KAMOKU_YOBI5 = 0"
            SQL = SQL & " ORDER BY B.KAMOKU_CD,B.HOJYO_CD"
        End If


        Try
            connectDb.Open()
            cm = New OleDb.OleDbCommand(SQL, connectDb)
            rc = cm.ExecuteReader

            While rc.Read()

                ' Adds one grid row per record, so RowCount - 1 is the row being filled.
                sheetView_SYUKEI.RowCount = sheetView_SYUKEI.RowCount + 1

                ' Builds the displayed code, for example KAMOKU_CD 5 with HOJYO_CD 3 gives "0503",
                ' and HOJYO_CD 0 gives just "05".
                OutKamokuCD = Format(CInt(rc("KAMOKU_CD").ToString), "00")
                If rc("HOJYO_CD").ToString <> "0" Then
                    OutKamokuCD = OutKamokuCD & Format(CInt(rc("HOJYO_CD").ToString), "00")
                End If
                sheetView_SYUKEI.Cells(sheetView_SYUKEI.RowCount - 1, 0).Value = OutKamokuCD
                sheetView_SYUKEI.Cells(sheetView_SYUKEI.RowCount - 1, 1).Value = rc("KAMOKU_NAME").ToString
            End While
            connectDb.Close()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' The form cannot simply be disposed during Load, so the flag defers that to the Shown
            ' handler.
            LoadErrFlg = True
            If connectDb.State = ConnectionState.Open Then connectDb.Close()
            Exit Sub
        End Try

        ' Selects the first row and puts its code into txtInput, because the select handlers write
        ' txtInput's text rather than the grid's selection. An empty result leaves txtInput blank.
        If sheetView_SYUKEI.RowCount > 0 Then
            sheetView_SYUKEI.AddSelection(0, 0, 1, sheetView_SYUKEI.ColumnCount - 1)
            Me.txtInput.Text = NCK(sheetView_SYUKEI.Cells(0, 0).Value, "")
            fnInp_SelectText(Me.txtInput)
        Else
            Me.txtInput.Text = ""
        End If

        ' Normally the connection is already closed inside the Try block, so this check only
        ' guards that path.
        If connectDb.State = ConnectionState.Open Then connectDb.Close()
    End Sub

    Private Sub cmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelect.Click
        Dim sheetView_KAMOKU As SheetView
        Dim sheetView_KAMOKU_FRI As SheetView

        sheetView_KAMOKU = fMain.sprdNikkei.Sheets(0)
        sheetView_KAMOKU_FRI = fMain.sprdFurikae.Sheets(0)

        ' The target depends on the main form's tab and active cell at the moment of the click,
        ' not at load time.
        If fMain.TabControl1.SelectedIndex = 0 Then
            sheetView_KAMOKU.Cells(sheetView_KAMOKU.ActiveRowIndex, 2).Value = Me.txtInput.Text
            ' Marks the row with 1 in column 15 (column 13 on the transfer sheet). Together with
            ' the two form-level flags, this tells the main form that the row changed.
            sheetView_KAMOKU.Cells(sheetView_KAMOKU.ActiveRowIndex, 15).Value = 1
        Else
            ' Writes into whatever column is active, so the column the user started from decides
            ' which code field is replaced.
            sheetView_KAMOKU_FRI.Cells(sheetView_KAMOKU_FRI.ActiveRowIndex, sheetView_KAMOKU_FRI.ActiveColumnIndex).Value = Me.txtInput.Text
            sheetView_KAMOKU_FRI.Cells(sheetView_KAMOKU_FRI.ActiveRowIndex, 13).Value = 1
        End If
        fMain.gChangeItemF = 1
        fMain.gChangeKamokuCodeF = 1
    End Sub
    ''------------------------------------------------------------
    ''　機能：マウス制御
    ''　戻値：
    ''　機能：
    ''------------------------------------------------------------
    Private Sub sprdList_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprdList.CellClick
        ' Keeps txtInput in step with the clicked row's code column, whichever column was clicked.
        Me.txtInput.Text = NCK(sprdList.Sheets(0).Cells(e.Row, 0).Value, "")
        fnInp_SelectText(Me.txtInput)
    End Sub


    ''' <summary>
    ''' Performs the same write-back as the select button and then disposes the form, whereas the
    ''' button leaves this list open.
    ''' </summary>
    Private Sub sprdList_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprdList.CellDoubleClick
        Dim sheetView_KAMOKU As SheetView
        Dim sheetView_KAMOKU_FRI As SheetView

        sheetView_KAMOKU = fMain.sprdNikkei.Sheets(0)
        sheetView_KAMOKU_FRI = fMain.sprdFurikae.Sheets(0)

        If fMain.TabControl1.SelectedIndex = 0 Then
            sheetView_KAMOKU.Cells(sheetView_KAMOKU.ActiveRowIndex, 2).Value = Me.txtInput.Text
            sheetView_KAMOKU.Cells(sheetView_KAMOKU.ActiveRowIndex, 15).Value = 1
        Else
            sheetView_KAMOKU_FRI.Cells(sheetView_KAMOKU_FRI.ActiveRowIndex, sheetView_KAMOKU_FRI.ActiveColumnIndex).Value = Me.txtInput.Text
            sheetView_KAMOKU_FRI.Cells(sheetView_KAMOKU_FRI.ActiveRowIndex, 13).Value = 1
        End If
        fMain.gChangeItemF = 1
        fMain.gChangeKamokuCodeF = 1
        Me.Dispose()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Dispose()
    End Sub

    Private Sub FrmKamokuItiran_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If LoadErrFlg = True Then Me.Dispose()
    End Sub

    ''------------------------------------------------------------
    ''　機能：ｶｰｿﾙ移動後
    ''　戻値：なし
    ''　備考：
    ''------------------------------------------------------------
    Private Sub sprdList_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles sprdList.LeaveCell
        ' Uses e.NewRow, the row the cursor is moving to, so arrow-key movement updates txtInput
        ' the same way as a click.
        Me.txtInput.Text = NCK(sprdList.Sheets(0).Cells(e.NewRow, 0).Value, "")
        fnInp_SelectText(Me.txtInput)
    End Sub

End Class
