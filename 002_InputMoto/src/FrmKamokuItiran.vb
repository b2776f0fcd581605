Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports InputMoto.InputMoto_common
Imports InputMoto.common

''' <summary>
''' The account picker of the ledger grid (right click on the counter account). Its layout is
''' 004_J300's picker (FrmKamokuItiran.Designer.vb, linked); it lists the branch's accounts and
''' writes the picked code ("NN" or "NNSS") into column 1 of fMain.sprdMoto's active row.
''' </summary>
Public Class FrmKamokuItiran

    Private Sub FrmKamokuItiran_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Lists every account the day book may use (KAMOKU_YOBI4 not 0) that has no sub-accounts of
    ''' its own, as J300's picker does without a code to match; the first row is preselected.
    ''' </summary>
    Private Sub FrmKamokuItiran_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim connectDb As OleDb.OleDbConnection = New OleDb.OleDbConnection
        Dim SQL As String
        Dim cm As OleDb.OleDbCommand
        Dim rc As OleDb.OleDbDataReader
        Dim sheetView_SYUKEI As SheetView = sprdList.Sheets(0)
        Dim OutKamokuCD As String

        Me.Text = "青色会計ソフトVer5.0<科目一覧>"
        sheetView_SYUKEI.RowCount = 0

        connectDb.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" + Application.StartupPath + "\aoiro5_h.mdb"

        SQL = "Select KAMOKU_CD,HOJYO_CD,KAMOKU_NAME From MST_KAMOKU"
        SQL = SQL & " Where KAIINN_NO = ? And KAIINN_SNO = ?"
        SQL = SQL & " And KAMOKU_YOBI5 = 0 And KAMOKU_YOBI4 <> 0 And KAMOKU_HOJYO = 0"
        SQL = SQL & " ORDER BY KAMOKU_CD,HOJYO_CD"

        Try
            connectDb.Open()
            cm = New OleDb.OleDbCommand(SQL, connectDb)
            cm.Parameters.AddWithValue("?", CDbl(fMain.lblKaiinnNo.Text))
            cm.Parameters.AddWithValue("?", CDbl(fMain.txtSNo.Text))
            rc = cm.ExecuteReader

            While rc.Read()
                sheetView_SYUKEI.RowCount = sheetView_SYUKEI.RowCount + 1
                ' KAMOKU_CD 5 with HOJYO_CD 0 gives "05", with HOJYO_CD 12 "0512".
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
            If connectDb.State = ConnectionState.Open Then connectDb.Close()
        End Try

        If sheetView_SYUKEI.RowCount > 0 Then
            sheetView_SYUKEI.AddSelection(0, 0, 1, sheetView_SYUKEI.ColumnCount - 1)
            Me.txtInput.Text = NCK(sheetView_SYUKEI.Cells(0, 0).Value, "")
            fnInp_SelectText(Me.txtInput)
        Else
            Me.txtInput.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Writes the code into the active row's counter account and marks the row and the form as
    ''' changed (a value set from code raises no Change, so the flags are set here).
    ''' </summary>
    Private Sub cmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelect.Click
        Dim sh As SheetView = fMain.sprdMoto.Sheets(0)

        sh.Cells(sh.ActiveRowIndex, 1).Value = Me.txtInput.Text
        sh.Cells(sh.ActiveRowIndex, 14).Value = 1
        fMain.gChangeItemF = 1
        fMain.gChangeKamokuCodeF = 1
    End Sub

    Private Sub sprdList_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprdList.CellClick
        Me.txtInput.Text = NCK(sprdList.Sheets(0).Cells(e.Row, 0).Value, "")
        fnInp_SelectText(Me.txtInput)
    End Sub

    Private Sub sprdList_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprdList.CellDoubleClick
        cmdSelect.PerformClick()
    End Sub

    Private Sub sprdList_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles sprdList.LeaveCell
        Me.txtInput.Text = NCK(sprdList.Sheets(0).Cells(e.NewRow, 0).Value, "")
        fnInp_SelectText(Me.txtInput)
    End Sub

End Class
