' Lets one member, identified by objKaiinn.KaiinnNo and KaiinnSno, edit the counterparties of one
' account code in a four-column grid (code, name, opening balance, remark) and store them in
' MST_AITESAKI. The user enters a branch number, cmdEdabanConf fills cmbKamokuCD with the accounts
' allowed for the mode, cmdConf loads that account's rows into the grid, and edits set
' gChangeItemF. fnSaveData checks the rows, then in one transaction deletes and re-inserts every
' row of the account. In a second transaction it writes the summed opening balance into MST_KAMOKU
' for the account and for its "00" code. The command-line mode in cmdstr, together with
' objKaiinn.Div, decides which accounts are offered, which columns are locked and how many columns
' print.
Imports System.Data.OleDb
Imports System.Drawing.Color

Public Class frmJH00
    ''' <summary>
    ''' Second command-line argument, set once in Load and compared with "0" to "3"; modes "2" and
    ''' "3" lock the opening-balance column, and modes "1" and "3" only accept members whose
    ''' objKaiinn.Div is 1.
    ''' </summary>
    Private cmdstr As String
    ''' <summary>
    ''' Unsaved-changes flag: grid Change and KeyPress events and a row deletion set it to 1, while
    ''' a grid load, a cancel or a fully successful save resets it to 0. FormClosing, cmdCancel and
    ''' cmdSave read it to decide whether to save.
    ''' </summary>
    Private gChangeItemF As Byte
#Region "メソッド"
    ''' <summary>
    ''' Removes every MST_SIWAKE_KEY row of the current member and branch that refers to the
    ''' counterparty code, on its own connection and outside any transaction, so the deletion is
    ''' final even if the grid is never saved; returns 0, or -1 after showing the error.
    ''' </summary>
    Public Function fnDeleteCommand(ByVal AitesakiCD As String) As Integer
        Dim cn As New OleDbConnection
        Dim cmd As OleDbCommand

        ' Every method that opens its own connection builds the same Jet connection string to the
        ' database file in the program's startup folder.
        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        cn.Open()
        Dim strSQL As String

        'コマンドテーブルから削除
        strSQL = "DELETE FROM MST_SIWAKE_KEY "
        ' The code is placed unquoted into the WHERE clause, which is why cmdDel only calls this
        ' method with a non-empty code.
        strSQL = strSQL & " Where KAIINN_NO = " & objKaiinn.KaiinnNo
        strSQL = strSQL & " And KAIINN_SNO = " & objKaiinn.KaiinnSno
        strSQL = strSQL & " And AITESAKI_CD = " & AitesakiCD
        Try
            cmd = New OleDbCommand(strSQL, cn)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' On failure the connection is closed before returning -1, so the caller gets no open
            ' connection back.
            fnDeleteCommand = -1
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            Exit Function
        End Try

        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If
        fnDeleteCommand = 0
    End Function
    ''' <summary>
    ''' Walks the grid from the top and stops at the first row whose code (column 0) or name (column
    ''' 1) is empty, returning -1 with errRow set to that row; an empty grid returns 0. Example:
    ''' codes 1, "", 3 stop at row 1 with errRow = 1.
    ''' </summary>
    Public Function fnCheckData(ByRef errRow As Integer) As Integer
        Dim sv As FarPoint.Win.Spread.SheetView = sprdAitesaki.Sheets(0)
        Dim i As Integer

        For i = 0 To sv.RowCount - 1
            If NCK(sv.Cells(i, 0).Value, "") = "" Then
                MessageBox.Show("コードを入力してください。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Codes of loaded rows and rows passed by the Advance handler are locked, so the
                ' cell is unlocked to let the user type the missing code.
                sv.Cells(i, 0).Locked = False
                errRow = i
                Return -1
            End If
            If NCK(sv.Cells(i, 1).Value, "") = "" Then
                MessageBox.Show("相手先名を入力してください。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Turns IME on to suit the name column, matching the LeaveCell handler, which also
                ' turns IME on for column 1.
                sprdAitesaki.ImeMode = Windows.Forms.ImeMode.[On]
                errRow = i
                Return -1
            End If
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Returns 1 when a row fails fnCheckData (callers then keep the form open), -1 on a database
    ''' failure and 0 on full success. The counterparty rows are committed before the account
    ''' balances are written, so a failure in the second phase leaves the new rows saved while
    ''' MST_KAMOKU keeps its old balances.
    ''' </summary>
    Public Function fnSaveData() As Integer
        Dim cn As New OleDbConnection
        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        cn.Open()
        Dim tran As OleDbTransaction
        ' The transaction begins before validation; if validation fails, the connection is closed
        ' with no statements run in it.
        tran = cn.BeginTransaction()

        ' Filled through the ByRef argument of fnInsertAitesakiMST with the sum of the grid's
        ' balance column, then shown and written to MST_KAMOKU.
        Dim KisyuZanKei As Decimal
        Dim rtn As Integer
        Dim errRow As Integer
        errRow = -1
        rtn = fnCheckData(errRow)
        If rtn <> 0 Then
            ' Always activates the code column of the failing row, even when it was the name that
            ' was missing.
            sprdAitesaki.Sheets(0).SetActiveCell(errRow, 0)
            sprdAitesaki.Focus()
            fnSaveData = 1
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            Exit Function
        End If

        Dim code As String
        ' Combo items are built as code & "(" & name & ")", so the first four characters are the
        ' account code, e.g. "1601(name)" gives "1601".
        code = Microsoft.VisualBasic.Left(cmbKamokuCD.Text, 4)
        Cursor = Cursors.WaitCursor

        '相手先マスタを削除
        rtn = fnDeleteAitesakiMST(cn, tran, code)
        If rtn <> 0 Then
            tran.Rollback()
            MessageBox.Show("保存できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Cursor = Cursors.Default
            fnSaveData = -1
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            Exit Function
        End If

        '相手先マスタに挿入
        rtn = fnInsertAitesakiMST(cn, tran, code, KisyuZanKei)
        If rtn <> 0 Then
            tran.Rollback()
            MessageBox.Show("保存できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Cursor = Cursors.Default
            fnSaveData = -1
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            Exit Function
        End If

        ' Commits the counterparty rows on their own, before the balance update, and closes the
        ' connection.
        tran.Commit()
        cn.Close()

        Dim msg As String

        msg = "相手先データを保存しました。"
        MessageBox.Show(msg, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Information)

        lblKisyuzanKei.Text = Format(KisyuZanKei, "#,##0")

        ' The same connection object is reopened and gets a new transaction for the MST_KAMOKU
        ' updates.
        cn.Open()
        tran = cn.BeginTransaction

        ' A code ending in "00" is the row that fnUpdateKamokuMST_Oyakamoku writes, so only other
        ' codes get their own balance here; "1601" is updated, "1600" is skipped.
        If Microsoft.VisualBasic.Right(code, 2) <> "00" Then
            '科目マスタを更新
            rtn = fnUpdateKamokuMST(cn, tran, code, KisyuZanKei)
            If rtn <> 0 Then
                tran.Rollback()
                MessageBox.Show("期首残高を科目マスタ保存できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Cursor = Cursors.Default
                fnSaveData = -1
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
                Exit Function
            End If
        End If

        '科目マスタを更新
        rtn = fnUpdateKamokuMST_Oyakamoku(cn, tran, code)
        If rtn <> 0 Then
            tran.Rollback()
            MessageBox.Show("期首残高を科目マスタ保存できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Cursor = Cursors.Default
            fnSaveData = -1
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            Exit Function
        Else
            tran.Commit()
            cn.Close()
            Cursor = Cursors.Default

            msg = "期首残高を更新しました。"
            MessageBox.Show(msg, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' The dirty flag is cleared only when both phases succeed.
            gChangeItemF = 0
            fnSaveData = 0
        End If
    End Function
    ''' <summary>
    ''' Looks for a MST_AITESAKI row of the member and branch with this counterparty code under any
    ''' account code, so a code already used by another account (or already saved for this one)
    ''' counts as a duplicate. Returns 0 when none is found, 1 after showing the existing account,
    ''' code and name, and -1 after an error.
    ''' </summary>
    Public Function AitesakiCheck(ByVal AitesakiCD As Integer) As Integer
        Dim cn As New OleDbConnection
        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader

        Dim strSQL As String = "Select * from MST_AITESAKI"
        strSQL = strSQL & "  Where KAIINN_NO=" & objKaiinn.KaiinnNo
        strSQL = strSQL & " and KAIINN_SNO=" & objKaiinn.KaiinnSno
        strSQL = strSQL & " and AITESAKI_CD = " & CStr(AitesakiCD)

        Try
            cn.Open()
            cmd = New OleDbCommand(strSQL, cn)
            dr = cmd.ExecuteReader()
            If Not dr.Read Then
                AitesakiCheck = 0
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
                Exit Function
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            AitesakiCheck = -1
            Exit Function
        End Try

        Dim msg As String

        msg = "相手先コードが以下のコードと重複しています。"
        ' The reader opened inside the Try block is still positioned on the found row, so its
        ' fields are read here before the connection closes.
        msg = msg & Chr(13) & Chr(10) & "科目コード：" & dr.Item("KAMOKU_CD").ToString
        msg = msg & Chr(13) & Chr(10) & "相手先コード:" & dr.Item("AITESAKI_CD").ToString
        msg = msg & Chr(13) & Chr(10) & "相手先名：" & NCK(dr.Item("AITESAKI_NAME").ToString, "")
        MessageBox.Show(msg, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If
        AitesakiCheck = 1
    End Function
    ''' <summary>
    ''' Writes the total into KAMOKU_KISYUZAN of one MST_KAMOKU row inside the caller's transaction
    ''' and leaves the connection open for the caller. For members with Div = 1 a code starting with
    ''' "55" is redirected to "35" plus its last two digits, e.g. "5502" updates MKAMOKU_CD 3502;
    ''' any other code updates itself. Returns 0 or -1.
    ''' </summary>
    Public Function fnUpdateKamokuMST(ByVal cn As OleDbConnection, ByVal tran As OleDbTransaction, _
                                    ByVal MKamokuCD As String, ByVal KisyuZanKei As Decimal) As Integer
        Dim cmd As OleDbCommand
        Dim strSQL As String

        strSQL = "UPDATE MST_KAMOKU SET "
        strSQL = strSQL & "KAMOKU_KISYUZAN = " & KisyuZanKei
        strSQL = strSQL & " Where KAIINN_NO = " & objKaiinn.KaiinnNo
        strSQL = strSQL & " And KAIINN_SNO = " & objKaiinn.KaiinnSno
        If objKaiinn.Div = 1 And Microsoft.VisualBasic.Left(MKamokuCD, 2) = "55" Then
            strSQL = strSQL & " And MKAMOKU_CD =35" & Microsoft.VisualBasic.Right(MKamokuCD, 2)
        Else
            strSQL = strSQL & " And MKAMOKU_CD =" & MKamokuCD
        End If

        Try
            cmd = New OleDbCommand(strSQL, cn)
            cmd.Transaction = tran
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            fnUpdateKamokuMST = -1
            Exit Function
        End Try

        fnUpdateKamokuMST = 0
    End Function
    ''' <summary>
    ''' Sums KAMOKU_KISYUZAN over MST_AITESAKI for the codes from the two-digit prefix &amp; "00" to
    ''' prefix &amp; "99" (prefix "16" gives 1600 to 1699) and writes that sum into the prefix's
    ''' "00" row of MST_KAMOKU, or into 3500 when the prefix is "55", whatever Div is. The SUM
    ''' without GROUP BY yields one row, so the loop body runs once.
    ''' </summary>
    Public Function fnUpdateKamokuMST_Oyakamoku(ByVal cn As OleDbConnection, ByVal tran As OleDbTransaction, _
                                    ByVal MKamokuCD As String) As Integer
        Dim cmd As OleDbCommand
        Dim cn1 As New OleDbConnection
        Dim dr As OleDbDataReader
        Dim strSQL As String

        strSQL = "Select SUM(KAMOKU_KISYUZAN) AS KEI from MST_AITESAKI"
        strSQL = strSQL & "  Where KAIINN_NO=" & objKaiinn.KaiinnNo
        strSQL = strSQL & " and KAIINN_SNO=" & objKaiinn.KaiinnSno
        strSQL = strSQL & " and (KAMOKU_CD >= " & Microsoft.VisualBasic.Left(MKamokuCD, 2) & "00"
        strSQL = strSQL & "and  KAMOKU_CD <=" & Microsoft.VisualBasic.Left(MKamokuCD, 2) & "99)"
        cn1.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        ' The read runs on a separate connection because its reader stays open while the update
        ' executes on the caller's connection; as it is outside the transaction, it sees the rows
        ' committed in the first phase of fnSaveData.
        cn1.Open()

        Try
            cmd = New OleDbCommand(strSQL, cn1)
            dr = cmd.ExecuteReader()

            While dr.Read() = True

                strSQL = "UPDATE MST_KAMOKU SET "
                ' When no rows match, SUM is Null, and DBNull.ToString gives an empty string,
                ' which reaches NCK with "0" as its second argument.
                strSQL = strSQL & "KAMOKU_KISYUZAN = " & NCK(dr.Item("KEI").ToString, "0")
                strSQL = strSQL & " Where KAIINN_NO = " & objKaiinn.KaiinnNo
                strSQL = strSQL & " And KAIINN_SNO = " & objKaiinn.KaiinnSno
                If Microsoft.VisualBasic.Left(MKamokuCD, 2) = "55" Then
                    strSQL = strSQL & " And MKAMOKU_CD =3500"
                Else
                    strSQL = strSQL & " And MKAMOKU_CD =" & Microsoft.VisualBasic.Left(MKamokuCD, 2) & "00"
                End If

                Try
                    cmd = New OleDbCommand(strSQL, cn)
                    cmd.Transaction = tran
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    fnUpdateKamokuMST_Oyakamoku = -1
                    Exit Function
                End Try
            End While
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            fnUpdateKamokuMST_Oyakamoku = -1
            If cn1.State = ConnectionState.Open Then
                cn1.Close()
            End If
            Exit Function
        End Try

        If cn1.State = ConnectionState.Open Then
            cn1.Close()
        End If

        fnUpdateKamokuMST_Oyakamoku = 0
    End Function
    ''' <summary>
    ''' Removes every MST_AITESAKI row of the member, branch and account code inside the caller's
    ''' transaction, so fnInsertAitesakiMST can write the grid back without key clashes; returns 0
    ''' or -1.
    ''' </summary>
    Public Function fnDeleteAitesakiMST(ByVal cn As OleDbConnection, ByVal tran As OleDbTransaction, _
                                        ByVal MKamokuCD As String) As Integer
        Dim cmd As OleDbCommand
        Dim strSQL As String

        '相手先マスタ削除
        strSQL = "Delete From MST_AITESAKI"
        strSQL = strSQL & "  Where KAIINN_NO=" & objKaiinn.KaiinnNo
        strSQL = strSQL & " and KAIINN_SNO=" & objKaiinn.KaiinnSno
        strSQL = strSQL & " and KAMOKU_CD=" & MKamokuCD
        Try
            cmd = New OleDbCommand(strSQL, cn)
            cmd.Transaction = tran
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            fnDeleteAitesakiMST = -1
            Exit Function
        End Try


        fnDeleteAitesakiMST = 0
    End Function
    ''' <summary>
    ''' Issues one INSERT per grid row, top to bottom, in the caller's transaction, and stops at the
    ''' first failure with -1. KisyuZanKei is reset to 0 and grows after each successful insert, so
    ''' balances 1000 and 2500 give 3500; after a failure it holds only a partial sum, which the
    ''' caller discards by rolling back.
    ''' </summary>
    Public Function fnInsertAitesakiMST(ByVal cn As OleDbConnection, ByVal tran As OleDbTransaction, _
                                        ByVal MKamokuCD As String, ByRef KisyuZanKei As Decimal) As Integer
        Dim sv As FarPoint.Win.Spread.SheetView = sprdAitesaki.Sheets(0)
        Dim cmd As OleDbCommand
        Dim i As Integer
        Dim strSQL As String
        KisyuZanKei = 0

        '相手先マスタに挿入
        For i = 0 To sv.RowCount - 1
            strSQL = "Insert Into  MST_AITESAKI ("
            strSQL = strSQL & "KAIINN_NO,"
            strSQL = strSQL & "KAIINN_SNO,"
            strSQL = strSQL & "KAMOKU_CD,"
            strSQL = strSQL & "AITESAKI_CD,"
            strSQL = strSQL & "AITESAKI_NAME,"
            strSQL = strSQL & "KAMOKU_KISYUZAN,"
            strSQL = strSQL & "BIKOU"
            strSQL = strSQL & ") VALUES ("
            strSQL = strSQL & objKaiinn.KaiinnNo & ","
            strSQL = strSQL & objKaiinn.KaiinnSno & ","
            strSQL = strSQL & MKamokuCD & ","
            ' The counterparty code and the balance are written as numbers, while the name and
            ' remark go through VC2.
            strSQL = strSQL & NCK(sv.Cells(i, 0).Value, "0") & ","
            strSQL = strSQL & VC2(NCK(sv.Cells(i, 1).Value, "")) & ","
            strSQL = strSQL & CDec(NCK(sv.Cells(i, 2).Value, "0")) & ","
            strSQL = strSQL & VC2(NCK(sv.Cells(i, 3).Value, ""))
            strSQL = strSQL & ")"

            Try
                cmd = New OleDbCommand(strSQL, cn)
                cmd.Transaction = tran
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                fnInsertAitesakiMST = -1
                Exit Function
            End Try
            KisyuZanKei = CDec(NCK(sv.Cells(i, 2).Value, "0")) + KisyuZanKei

        Next
        fnInsertAitesakiMST = 0
    End Function
    ''' <summary>
    ''' True selects the choosing mode (branch and account buttons and the combo enabled), False the
    ''' editing mode (add, delete, save, print and list buttons enabled); callers adjust single
    ''' buttons afterwards.
    ''' </summary>
    Public Sub SetButtonEnable(ByVal status As Boolean)
        cmdEdabanConf.Enabled = status
        cmdCancelEdaban.Enabled = Not status
        cmdConf.Enabled = status
        cmdCancel.Enabled = Not status
        cmdAdd.Enabled = Not status
        cmdDel.Enabled = Not status
        cmdSave.Enabled = Not status
        cmdPrint.Enabled = Not status
        cmdDispAitesaki.Enabled = Not status
        cmbKamokuCD.Enabled = status
    End Sub
#End Region

    ''' <summary>
    ''' Asks to save unsaved edits. Only a validation failure (return 1) cancels the close, so a
    ''' database error or answering No still lets the form close.
    ''' </summary>
    Private Sub frmJH00_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If gChangeItemF = 1 Then
            Dim msg As String
            msg = "データが保存されていません。保存しますか？"
            Dim yn As DialogResult

            yn = MessageBox.Show(msg, "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If yn = Windows.Forms.DialogResult.Yes Then
                Dim rtn As Integer
                rtn = fnSaveData()
                If rtn = 1 Then
                    e.Cancel = True
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' With KeyPreview on, Enter moves to the next control like Tab, except inside the spread,
    ''' whose own input map handles Enter.
    ''' </summary>
    Private Sub frmJH00_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim bRtn As Boolean = False
            If TypeOf (Me.ActiveControl) Is FarPoint.Win.Spread.FpSpread Then
                bRtn = True
            End If

            If bRtn = False Then
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                e.Handled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Swallows the Enter character as well, since KeyDown has already used the key to move focus.
    ''' </summary>
    Private Sub frmJH00_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Startup: refuses a second instance, creates the member objects, maps Enter in the grid,
    ''' loads member information and sets the form into branch-entry mode.
    ''' </summary>
    Private Sub frmJH00_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim args As String() = System.Environment.GetCommandLineArgs()
        Dim im As FarPoint.Win.Spread.InputMap = New FarPoint.Win.Spread.InputMap()
        Dim aRtn As Integer
        Me.Text = "青色会計ソフトVer5.0<相手先登録>"
        Me.KeyPreview = True
        ' The running process counts itself, so more than one process of this name means another
        ' copy is running.
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            MessageBox.Show("アプリケーションは既に起動されています。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If

        ' objKaiinn must exist before fnApp_GetKaiinnInfo and every query here, since they read
        ' KaiinnNo, KaiinnSno and Div from it.
        objKaiinn = New clsKaiinn
        objKamoku = New clsKamoku

        ' Enter moves to the next column and wraps to the next row, both while a cell editor has
        ' focus and while the spread itself has focus.
        im = sprdAitesaki.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Enter, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextColumnWrap)
        im = sprdAitesaki.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Enter, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextColumnWrap)

        ' Return 1 means no target member is set and ends with a message; any other non-zero value
        ' ends the program without one.
        aRtn = fnApp_GetKaiinnInfo("", "")

        If aRtn = 1 Then
            Beep()
            MessageBox.Show("対象会員が設定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        ElseIf aRtn <> 0 Then
            End
        Else
            Me.sprdAitesaki.Sheets(0).RowCount = 0
            SetButtonEnable(True)
            pnlKamoku.Enabled = False
            sprdAitesaki.Enabled = False
            ' The program must be started with at least one argument, which becomes the mode.
            cmdstr = args(1)
            Me.ActiveControl = txtSNo
        End If
    End Sub
    Private Sub txtSNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSNo.KeyPress
        'カーソルキー、バックスペース、エンター以外は入力を数値（１桁）に限定
        fnAppChkTextBox(txtSNo, e, 1, 0)
    End Sub
    ''' <summary>
    ''' Selects the whole text on click so that a newly typed digit replaces the old one.
    ''' </summary>
    Private Sub txtSNo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSNo.MouseDown
        txtSNo.SelectAll()
    End Sub
    Private Sub txtSNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSNo.TextChanged

    End Sub


    ''' <summary>
    ''' Loads the chosen account's counterparties into the grid, totals their balances, sets headers
    ''' by account group, switches to editing mode and locks codes (and, in modes "2" and "3",
    ''' balances).
    ''' </summary>
    Private Sub cmdConf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConf.Click
        Dim retcd As Integer
        Dim KisyuZanKei As Decimal
        Dim dt As New DataTable
        Dim sv As FarPoint.Win.Spread.SheetView = sprdAitesaki.Sheets(0)
        Dim i As Integer

        ' The grid is emptied first, so an input error leaves an empty grid rather than the
        ' previous account's rows.
        sv.RowCount = 0

        If txtSNo.Text = "" Then
            MessageBox.Show("枝番を入力してください。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSNo.Focus()
            Exit Sub
        End If

        If cmbKamokuCD.Text = "" Then
            MessageBox.Show("科目コードを選択してください。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cmbKamokuCD.Focus()
            Exit Sub
        End If

        Dim cd As String
        'ログイン会員の選択した科目コードの相手先一覧を取得
        cd = Microsoft.VisualBasic.Left(cmbKamokuCD.Text, 4)
        retcd = fnApp_CreateAiteTable(objKaiinn.KaiinnNo, txtSNo.Text, cd, dt)
        ' Return 1 (no rows) only shows a message and carries on, so the user still reaches
        ' editing mode and can add rows; -1 stops.
        If retcd = 1 Then
            MessageBox.Show("データはありません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf retcd = -1 Then
            MessageBox.Show("データを表示できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        For i = 0 To dt.Rows.Count - 1
            sv.RowCount = sv.RowCount + 1
            sv.Cells(i, 0).Value = NCK(dt.Rows(i).Item("AITESAKI_CD").ToString, "0")
            sv.Cells(i, 1).Value = NCK(dt.Rows(i).Item("AITESAKI_NAME").ToString, "")
            sv.Cells(i, 2).Value = NCK(dt.Rows(i).Item("KAMOKU_KISYUZAN").ToString, "0")
            sv.Cells(i, 3).Value = NCK(dt.Rows(i).Item("BIKOU").ToString, "")

            ' The same balances shown in column 2 are summed for the total label.
            KisyuZanKei = KisyuZanKei + CDec(NCK(dt.Rows(i).Item("KAMOKU_KISYUZAN").ToString, "0"))
        Next

        ' The first two digits of the account code choose the labels, e.g. "3401" gives "34"; only
        ' the "55" group shows the remark column.
        Select Case Microsoft.VisualBasic.Left(cd, 2)
            Case "16" '売掛金
                lblKisyuzanTitle.Text = "売掛金の期首残合計"
                sv.ColumnHeader.Columns(0).Label = "相手先コード"
                sv.ColumnHeader.Columns(1).Label = "相手先名"
                sv.ColumnHeader.Columns(2).Label = "売掛金期首残"
                sv.Columns(3).Visible = False
            Case "34" '買掛金
                lblKisyuzanTitle.Text = "買掛金の期首残合計"
                sv.ColumnHeader.Columns(0).Label = "コード"
                sv.ColumnHeader.Columns(1).Label = "相手先名"
                sv.ColumnHeader.Columns(2).Label = "買掛金期首残"
                sv.Columns(3).Visible = False
            Case "55" '保証金
                lblKisyuzanTitle.Text = "保証金の期首残合計"
                sv.ColumnHeader.Columns(0).Label = "コード"
                sv.ColumnHeader.Columns(1).Label = "貸付先名"
                sv.ColumnHeader.Columns(2).Label = "保証金期首残"
                sv.Columns(3).Visible = True
            Case Else
                lblKisyuzanTitle.Text = "預金の期首残合計"
                sv.ColumnHeader.Columns(0).Label = "コード"
                sv.ColumnHeader.Columns(1).Label = "銀行名"
                sv.ColumnHeader.Columns(2).Label = "預金期首残"
                sv.Columns(3).Visible = False
        End Select

        lblKisyuzanKei.Text = Format(KisyuZanKei, "#,##0")

        ' Editing mode is entered, and cancelling the branch is also blocked so the user leaves
        ' through cmdCancel.
        SetButtonEnable(False)
        cmdCancelEdaban.Enabled = False

        If sv.RowCount > 0 Then
            ' Codes of loaded rows are locked, which keeps them unchanged and makes LeaveCell skip
            ' its duplicate checks for them.
            sv.Cells(0, 0, sv.RowCount - 1, 0).Locked = True
            sv.Columns(0).TabStop = False
            ' In modes "2" and "3" the balance column is read-only and skipped by Tab.
            If cmdstr = "2" Or cmdstr = "3" Then
                sv.Cells(0, 2, sv.RowCount - 1, 2).Locked = True
                sv.Columns(2).TabStop = False
            End If
            sv.SetActiveCell(0, 1)
            sprdAitesaki.ImeMode = Windows.Forms.ImeMode.[On]
            sprdAitesaki.Enabled = True
            sprdAitesaki.Focus()
        Else
            cmdAdd.Focus()
        End If

        ' A fresh load has no unsaved edits.
        gChangeItemF = 0
    End Sub

    ''' <summary>
    ''' Leaves editing mode, offering to save first; a validation failure keeps the user in the
    ''' grid, otherwise the grid and totals are cleared and the form returns to account selection.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Dim msg As String
        If gChangeItemF = 1 Then
            Dim yn As DialogResult
            msg = "データが保存されていません。" & vbCrLf & "保存しますか？"

            yn = MessageBox.Show(msg, "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If yn = Windows.Forms.DialogResult.Yes Then
                Dim rtn As Integer
                rtn = fnSaveData()
                If rtn = 1 Then
                    Exit Sub
                End If
            End If
        End If
        SetButtonEnable(True)
        cmdEdabanConf.Enabled = False
        cmdCancelEdaban.Enabled = True
        lblKisyuzanTitle.Text = ""
        lblKisyuzanKei.Text = ""
        sprdAitesaki.Sheets(0).RowCount = 0
        gChangeItemF = 0
        cmbKamokuCD.SelectedIndex = -1
        txtSNo.Enabled = False
        sprdAitesaki.Enabled = False
        cmbKamokuCD.Focus()
    End Sub

    ''' <summary>
    ''' Opens the list of all counterparties modally, only once a branch number has been entered.
    ''' </summary>
    Private Sub cmdDispAitesaki_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDispAitesaki.Click
        Dim obj As New frmAllAitesaki
        If txtSNo.Text = "" Then
            MessageBox.Show("枝番を指定してください。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            obj.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Appends an empty row, in modes "2" and "3" locks the balance column again across all rows
    ''' including the new one, scrolls to it and activates its code cell with IME off.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        sprdAitesaki.Sheets(0).RowCount = sprdAitesaki.Sheets(0).RowCount + 1
        If cmdstr = "2" Or cmdstr = "3" Then
            sprdAitesaki.Sheets(0).Cells(0, 2, sprdAitesaki.Sheets(0).RowCount - 1, 2).Locked = True
            sprdAitesaki.Sheets(0).Columns(2).TabStop = False
        End If
        sprdAitesaki.ShowRow(0, sprdAitesaki.Sheets(0).RowCount - 1, FarPoint.Win.Spread.VerticalPosition.Bottom)
        sprdAitesaki.Sheets(0).SetActiveCell(sprdAitesaki.Sheets(0).RowCount - 1, 0)
        sprdAitesaki.ImeMode = Windows.Forms.ImeMode.Off

        ' Add, delete and save stay disabled while the new row is being filled, until the Advance
        ' handler enables them again.
        cmdAdd.Enabled = False
        cmdDel.Enabled = False
        cmdSave.Enabled = False
        sprdAitesaki.Enabled = True
        sprdAitesaki.Focus()
    End Sub

    ''' <summary>
    ''' On Advance at the last row, four mode/Div/column combinations set e.Cancel to False. In
    ''' every case all code cells are then locked, so a newly typed code becomes fixed, and add,
    ''' delete and save are enabled again.
    ''' </summary>
    Private Sub sprdAitesaki_Advance(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.AdvanceEventArgs) Handles sprdAitesaki.Advance
        If sprdAitesaki.Sheets(0).ActiveRowIndex = sprdAitesaki.Sheets(0).RowCount - 1 Then
            If objKaiinn.Div = 0 And cmdstr = "0" And sprdAitesaki.Sheets(0).ActiveColumnIndex = 2 Then
                e.Cancel = False
            End If
            If objKaiinn.Div = 1 And cmdstr = "1" And sprdAitesaki.Sheets(0).ActiveColumnIndex = 3 Then
                e.Cancel = False
            End If
            If objKaiinn.Div = 0 And cmdstr = "2" And sprdAitesaki.Sheets(0).ActiveColumnIndex = 1 Then
                e.Cancel = False
            End If
            If objKaiinn.Div = 1 And cmdstr = "3" And sprdAitesaki.Sheets(0).ActiveColumnIndex = 3 Then
                e.Cancel = False
            End If
        End If
        ' Locks column 0 for every row, which includes the row just filled in after cmdAdd.
        sprdAitesaki.Sheets(0).Cells(0, 0, sprdAitesaki.Sheets(0).RowCount - 1, 0).Locked = True
        sprdAitesaki.Sheets(0).Columns(0).TabStop = False

        cmdAdd.Enabled = True
        cmdDel.Enabled = True
        cmdSave.Enabled = True
    End Sub

    ''' <summary>
    ''' Deletes the active grid row after checks: a row with journal data in DAT_SIWAKE cannot be
    ''' deleted, the user confirms, and any MST_SIWAKE_KEY entries for the code are deleted at once
    ''' after a second confirmation. MST_AITESAKI changes only at the next save.
    ''' </summary>
    Private Sub cmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDel.Click
        Dim cn As New OleDbConnection
        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim sv As FarPoint.Win.Spread.SheetView = Me.sprdAitesaki.Sheets(0)
        Dim AitesakiCD As String

        If sv.RowCount <= 0 Then
            Exit Sub
        End If

        Dim code As String
        code = Microsoft.VisualBasic.Left(cmbKamokuCD.Text, 4)
        AitesakiCD = NCK(sv.Cells(sv.ActiveRowIndex, 0).Value, "")
        Dim strSQL As String
        Dim msg As String
        ' A row with no code yet has never been saved, so the database checks are skipped for it.
        If AitesakiCD <> "" Then
            strSQL = "Select * from DAT_SIWAKE"
            strSQL = strSQL & "  Where KAIINN_NO=" & objKaiinn.KaiinnNo
            strSQL = strSQL & " and KAIINN_SNO=" & objKaiinn.KaiinnSno
            strSQL = strSQL & " and AITESAKI_CD=" & AitesakiCD
            Try
                cn.Open()
                cmd = New OleDbCommand(strSQL, cn)
                dr = cmd.ExecuteReader()
                If dr.Read Then
                    msg = "削除しようとしている相手先は仕訳データが存在します。" & Chr(13) & Chr(10) & "削除することはできません。"
                    MessageBox.Show(msg, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
                Exit Sub
            End Try
        End If

        ' With an empty code the prompt shows empty brackets.
        msg = "相手先コード （" + AitesakiCD + " ）を削除します。よろしいですか？"
        Dim yn As DialogResult

        yn = MessageBox.Show(msg, "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If yn = Windows.Forms.DialogResult.No Then
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            Exit Sub
        End If

        If AitesakiCD <> "" Then
            strSQL = "Select * from MST_SIWAKE_KEY"
            strSQL = strSQL & "  Where KAIINN_NO=" & objKaiinn.KaiinnNo
            strSQL = strSQL & " and KAIINN_SNO=" & objKaiinn.KaiinnSno
            strSQL = strSQL & " and AITESAKI_CD=" & AitesakiCD
            Try
                ' The reader from the DAT_SIWAKE check may still hold the connection, so it is
                ' closed and reopened before the next query.
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
                cn.Open()
                Dim rtn As Integer
                cmd = New OleDbCommand(strSQL, cn)
                dr = cmd.ExecuteReader()
                If dr.Read Then
                    msg = "削除しようとしている相手先は"
                    msg = msg & Chr(13) & Chr(10)
                    ' Only the first referring row's COMMAND is named, though fnDeleteCommand
                    ' removes every referring row.
                    msg = msg & "コマンド「" & dr.Item("COMMAND").ToString & "」に登録されています。"
                    msg = msg & Chr(13) & Chr(10)
                    msg = msg & "コマンドを削除してよろしいですか?"
                    yn = MessageBox.Show(msg, "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If yn = Windows.Forms.DialogResult.No Then
                        If cn.State = ConnectionState.Open Then
                            cn.Close()
                        End If
                        Exit Sub
                    End If
                    'コマンドテーブルから削除
                    rtn = fnDeleteCommand(AitesakiCD)
                    If rtn <> 0 Then
                        MessageBox.Show("コマンドテーブルから削除できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        If cn.State = ConnectionState.Open Then
                            cn.Close()
                        End If
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
                Exit Sub
            End Try
        End If

        ' Only the sheet row is removed; the delete-then-insert of fnSaveData removes it from
        ' MST_AITESAKI.
        sv.RemoveRows(sv.ActiveRowIndex, 1)
        If sv.RowCount <= 0 Then
            ' An empty grid is disabled, since it has no cell to edit.
            sprdAitesaki.Enabled = False
        End If
        gChangeItemF = 1

        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

    End Sub
    ''' <summary>
    ''' Any committed cell change marks the data as unsaved.
    ''' </summary>
    Private Sub sprdAitesaki_Change(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.ChangeEventArgs) Handles sprdAitesaki.Change
        gChangeItemF = 1
    End Sub

    Private Sub cmdEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        Close()
    End Sub
    ''' <summary>
    ''' Saves only when something changed; fnSaveData shows its own messages, so the return code is
    ''' not used here.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim rtn As Integer
        If gChangeItemF = 1 Then
            rtn = fnSaveData()
        End If
    End Sub

    Private Sub sprdAitesaki_ChildViewCreated(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ChildViewCreatedEventArgs) Handles sprdAitesaki.ChildViewCreated

    End Sub

    ''' <summary>
    ''' For an editable code cell (a new row), blocks leaving the cell when the code repeats one in
    ''' an earlier row or is already stored in MST_AITESAKI, then sets IME on for the name and
    ''' remark columns and off elsewhere.
    ''' </summary>
    Private Sub sprdAitesaki_LeaveCell(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles sprdAitesaki.LeaveCell
        Dim rtn As Integer
        Dim sv As FarPoint.Win.Spread.SheetView = sprdAitesaki.Sheets(0)
        If sv.Cells(e.Row, e.Column).Locked = False Then
            If e.Column = 0 Then
                Dim i As Integer
                ' Only rows above the active row are compared, since new rows are appended at the
                ' bottom. Example: codes 101, 102 and a new 101 in row 2 match at i = 0 and cancel
                ' the move.
                For i = 0 To sv.ActiveRowIndex - 1
                    If sv.Cells(e.Row, 0).Value = sv.Cells(i, 0).Value Then
                        MessageBox.Show("相手先コードが重複しています。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        e.Cancel = True
                        Exit Sub
                    End If
                Next
                If NCK(sv.Cells(e.Row, 0).Value, "") <> "" Then
                    ' A database error (-1) lets the user leave the cell, and only a found
                    ' duplicate (1) holds the cursor there.
                    rtn = AitesakiCheck(NCK(sv.Cells(e.Row, 0).Value, "0"))
                    If rtn = -1 Then
                        Exit Sub
                    ElseIf rtn = 1 Then
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
            End If
        End If

        If e.NewColumn = 1 Or e.NewColumn = 3 Then
            sprdAitesaki.ImeMode = Windows.Forms.ImeMode.[On]
        Else
            sprdAitesaki.ImeMode = Windows.Forms.ImeMode.Off
        End If

    End Sub

    ''' <summary>
    ''' Returns to branch entry, disables account selection and clears the chosen account.
    ''' </summary>
    Private Sub cmdCancelEdaban_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelEdaban.Click
        SetButtonEnable(True)
        cmdConf.Enabled = False
        pnlKamoku.Enabled = False
        txtSNo.Enabled = True
        cmbKamokuCD.SelectedIndex = -1
        txtSNo.SelectAll()
        txtSNo.Focus()
    End Sub

    ''' <summary>
    ''' Confirms the branch number: reloads member information for it, reads the MST_KAMOKU accounts
    ''' allowed for the mode into cmbKamokuCD as "code(name)", selects the first one and enables
    ''' account selection.
    ''' </summary>
    Private Sub cmdEdabanConf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdabanConf.Click
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim strKamokuSelect As String
        Dim cn As New OleDbConnection

        cmbKamokuCD.Items.Clear()

        If txtSNo.Text = "" Then
            Exit Sub
        End If

        Dim rtn As Integer
        rtn = fnApp_GetKaiinnInfo(objKaiinn.KaiinnNo, txtSNo.Text)

        ' A non-zero result stops here and leaves the combo empty, since it was cleared above.
        If rtn <> 0 Then
            Exit Sub
        End If

        strKamokuSelect = ""
        strKamokuSelect = strKamokuSelect & "Select "
        strKamokuSelect = strKamokuSelect & "MKAMOKU_CD,"
        strKamokuSelect = strKamokuSelect & "KAMOKU_CD,"
        strKamokuSelect = strKamokuSelect & "HOJYO_CD,"
        strKamokuSelect = strKamokuSelect & "KAMOKU_NAME,"
        strKamokuSelect = strKamokuSelect & "KAMOKU_HOJYO,"
        strKamokuSelect = strKamokuSelect & "KAMOKU_YOBI4"
        strKamokuSelect = strKamokuSelect & " From MST_KAMOKU"
        strKamokuSelect = strKamokuSelect & " Where KAIINN_NO = " & objKaiinn.KaiinnNo
        ' The branch number is bound to this positional parameter further down instead of being
        ' concatenated.
        strKamokuSelect = strKamokuSelect & " And KAIINN_SNO = ?"

        ' Modes "0" and "2" offer KAMOKU_CD 16, 34, 12, 13 and 14 for Div 0, and only 12, 13 and
        ' 14 for Div 1. Modes "1" and "3" require Div 1 and offer 55. Any other mode adds no
        ' KAMOKU_CD filter.
        If cmdstr = "0" Or cmdstr = "2" Then
            If objKaiinn.Div = 0 Then
                strKamokuSelect = strKamokuSelect & " And (KAMOKU_CD = 16 or KAMOKU_CD = 34 or KAMOKU_CD = 12 or KAMOKU_CD = 13 or KAMOKU_CD = 14)"
            Else
                strKamokuSelect = strKamokuSelect & " And (KAMOKU_CD = 12 or KAMOKU_CD = 13 or KAMOKU_CD = 14)"
            End If
        ElseIf cmdstr = "1" Or cmdstr = "3" Then
            If objKaiinn.Div = 0 Then
                cmdConf.Enabled = False
                MessageBox.Show("指定された枝番の決算書区分は「一般」です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtSNo.SelectAll()
                txtSNo.Focus()
                Exit Sub
            Else
                strKamokuSelect = strKamokuSelect & " And (KAMOKU_CD = 55)"
            End If
        End If
        ' Only rows whose KAMOKU_YOBI5 and KAMOKU_HOJYO are both 0 are offered.
        strKamokuSelect = strKamokuSelect & " And KAMOKU_YOBI5 = 0"
        strKamokuSelect = strKamokuSelect & " And KAMOKU_HOJYO = 0"
        strKamokuSelect = strKamokuSelect & " ORDER BY MKAMOKU_CD"

        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        Try
            cn.Open()
            cmd = New OleDbCommand(strKamokuSelect, cn)
            cmd.Parameters.Add("@KAIINN_SNO", OleDbType.Integer).Value = txtSNo.Text
            dr = cmd.ExecuteReader()
            While dr.Read
                ' This "code(name)" format is why cmdConf, cmdDel and fnSaveData take the first
                ' four characters of the combo text.
                cmbKamokuCD.Items.Add(dr.Item("MKAMOKU_CD").ToString & "(" & NCK(dr.Item("KAMOKU_NAME").ToString, "") & ")")
            End While
        Catch ex As Exception
            ' A query failure is not shown and leaves the form in branch-entry mode.
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            Exit Sub
        End Try
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If
        ' With no matching accounts the form stays in branch-entry mode.
        If cmbKamokuCD.Items.Count = 0 Then
            Exit Sub
        End If
        cmbKamokuCD.SelectedIndex = 0

        SetButtonEnable(True)
        cmdEdabanConf.Enabled = False
        cmdCancelEdaban.Enabled = True
        cmdDispAitesaki.Enabled = True
        pnlKamoku.Enabled = True
        txtSNo.Enabled = False

        cmbKamokuCD.Focus()

    End Sub


    Private Sub sprdAitesaki_CellClick(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprdAitesaki.CellClick
    End Sub

    Private Sub sprdAitesaki_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles sprdAitesaki.KeyPress
        ' Any keystroke in the grid marks the data as unsaved, even before a change is committed.
        gChangeItemF = 1
    End Sub

    ''' <summary>
    ''' Shows a print preview of the grid. The locked-cell colour is set to white for printing and
    ''' restored afterwards, and columns 0 to 2 print in modes "0" and "2", columns 0 to 3
    ''' otherwise.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        Dim pi As New FarPoint.Win.Spread.PrintInfo
        Dim viewer As PrintPreviewDialog = New PrintPreviewDialog()
        Dim sprdbackcolor As System.Drawing.Color

        'Spread背景色
        sprdbackcolor = sprdAitesaki.Sheets(0).LockBackColor

        ' Locked cells would otherwise print with their shading, so the saved colour is swapped
        ' out only for the print.
        sprdAitesaki.Sheets(0).LockBackColor = White

        'プレビューの高さ設定
        viewer.Height = 730
        viewer.Width = 1024
        viewer.DesktopLocation = New Point(0, 0)

        sprdAitesaki.SetPrintPreview(viewer)
        pi.Margin.Top = 20
        pi.Margin.Left = 30
        pi.PrintType = FarPoint.Win.Spread.PrintType.CellRange
        pi.ColStart = 0
        If cmdstr = "0" Or cmdstr = "2" Then
            pi.ColEnd = 2
        Else
            pi.ColEnd = 3
        End If
        pi.ShowBorder = True
        pi.ShowPrintDialog = True
        pi.ShowRowHeaders = False
        pi.ShowColor = False
        pi.Centering = FarPoint.Win.Spread.Centering.Horizontal
        ' The second header line adds a title containing the selected combo text.
        pi.Header = "/r/p // /pc/n"
        pi.Header = pi.Header & "/c/fz""14""相手先一覧 <" & cmbKamokuCD.Text & ">/n/n"

        sprdAitesaki.ActiveSheet.PrintInfo = pi
        sprdAitesaki.ActiveSheet.PrintInfo.Preview = True
        sprdAitesaki.PrintSheet(sprdAitesaki.ActiveSheet)
        ' Restores the locked-cell colour saved before printing.
        sprdAitesaki.Sheets(0).LockBackColor = sprdbackcolor

    End Sub

End Class
