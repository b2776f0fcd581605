' Handles the form's start-up, closing and user events for two entry grids, sprdNikkei and
' sprdFurikae, which sit on the two tabs of TabControl1 and are backed by the Jet OLE DB file
' aoiro5_h.mdb. Load lays out the grids, reads the command line and the member information, and
' restores saved settings. cmdConf_Click then validates the typed date and txtSNo and fills both
' grids from the database. Switching tabs checks the grid being left and refreshes the other one
' through fnSetNikkei or fnSetFurikae. Edits raise the shared flag gChangeItemF, which
' cmdKensaku_Click and FormClosing read; closing with unsaved changes checks both grids, then
' deletes and reinserts the entries in one transaction.
Imports System.Data.OleDb

Partial Public Class FrmJ300
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends one sprdNikkei row for each MST_KAMOKU record that has a nonzero HOJYO_CD under the
    ''' account taken from the first two characters of cd, for the member and txtSNo on the form.
    ''' The rows are added in MKAMOKU_CD order. wRow is the existing row whose column 7 each new row
    ''' copies. Exceptions from the query, or from CInt on non-numeric text, are not caught here.
    ''' </summary>
    Function fnHojyoDisp(ByVal cd As String, ByVal wRow As Integer) As Integer

        Dim selectSql As String
        Dim odConnection As New OleDbConnection
        Dim odCommand As OleDbCommand
        Dim odDataAdapter As New OleDbDataAdapter
        Dim dsData As New DataSet("補助科目")
        Dim dr As OleDbDataReader
        Dim dt As New DataTable

        '接続情報
        With odConnection
            ' The database file is looked up in the program's startup folder, so it must sit
            ' beside the executable; FormClosing builds the same string.
            .ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        End With
        '検索実行

        selectSql = ""
        selectSql = selectSql & "SELECT * from MST_KAMOKU"
        selectSql = selectSql & " WHERE KAMOKU_CD=?"
        selectSql = selectSql & " and HOJYO_CD<>0"
        selectSql = selectSql & " and KAMOKU_YOBI5<>1"   '予約5=1の科目は表示しない
        ' When objKaiinn.Div is 0 the record with MKAMOKU_CD 5502 is also left out; for any other
        ' Div it is listed.
        If objKaiinn.Div = 0 Then
            selectSql = selectSql & " and MKAMOKU_CD<>5502"
        End If

        selectSql = selectSql & " and KAIINN_NO = ?"
        selectSql = selectSql & " And KAIINN_SNO = ?"

        selectSql = selectSql & " Order By MKAMOKU_CD"

        odConnection.Open()

        ' OLE DB binds ? placeholders by position and ignores the parameter names, so the three
        ' values must be added in the same order as the placeholders: account, member number,
        ' sub-number.
        odCommand = New OleDbCommand(selectSql, odConnection)
        ' Only the first two characters of cd are used, e.g. "1105" gives 11; lblKaiinnNo and
        ' txtSNo must also hold numbers or CInt throws.
        odCommand.Parameters.AddWithValue("@KAMOKU_CD", CInt(Microsoft.VisualBasic.Left(cd, 2)))
        odCommand.Parameters.AddWithValue("@KAIINN_NO", CInt(lblKaiinnNo.Text))
        odCommand.Parameters.AddWithValue("@KAIINN_SNO", CInt(txtSNo.Text))

        dr = odCommand.ExecuteReader()
        '値の取得 
        While dr.Read
            '行を追加
            sprdNikkei.Sheets(0).RowCount = sprdNikkei.Sheets(0).RowCount + 1

            ' Each pass first grows RowCount by one, so RowCount - 1 addresses the new bottom row
            ' in every write. The four leading spaces indent the name in the row header, which
            ' Load aligns left.
            sprdNikkei.Sheets(0).RowHeader.Rows(sprdNikkei.Sheets(0).RowCount - 1).Label = "    " & dr("KAMOKU_NAME").ToString

            ' Load hides columns 5 to 9 and 15, so these values travel with the row without being
            ' shown.
            sprdNikkei.Sheets(0).Cells(sprdNikkei.Sheets(0).RowCount - 1, 5).Value = NCK(dr("KAMOKU_CD").ToString, "")
            ' HOJYO_CD is padded to two digits, e.g. 3 becomes "03".
            sprdNikkei.Sheets(0).Cells(sprdNikkei.Sheets(0).RowCount - 1, 6).Value = Format(CInt(NCK(dr("HOJYO_CD").ToString, "0")), "00")
            ' Column 7 comes from row wRow rather than from the database, so every added row
            ' shares the value of the row it was added for.
            sprdNikkei.Sheets(0).Cells(sprdNikkei.Sheets(0).RowCount - 1, 7).Value = NCK(sprdNikkei.Sheets(0).Cells(wRow, 7).Value, "")
            sprdNikkei.Sheets(0).Cells(sprdNikkei.Sheets(0).RowCount - 1, 8).Value = NCK(dr("KAMOKU_NAME").ToString, "")
            sprdNikkei.Sheets(0).Cells(sprdNikkei.Sheets(0).RowCount - 1, 9).Value = "0" '当月残
            sprdNikkei.Sheets(0).Cells(sprdNikkei.Sheets(0).RowCount - 1, 15).Value = 0 'added.20081007

        End While

        If odConnection.State = ConnectionState.Open Then
            odConnection.Close()
        End If

        ' Returns 0 whether or not any row matched.
        fnHojyoDisp = 0


    End Function

    ''' <summary>
    ''' Offers to save pending entries before the form closes. Nothing is asked unless cmdUp is
    ''' enabled and gChangeItemF is 1. When the user agrees, fnCheckNikkei and fnCheckFurikae run as
    ''' in tab switching; a failure cancels the close and marks the row in red. Otherwise the
    ''' entries are deleted and reinserted inside one transaction. The active tab and the
    ''' command-column state are saved to My.Settings on every close that goes ahead, and Load reads
    ''' them back.
    ''' </summary>
    Private Sub FrmJ300_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim oConnection As New OleDbConnection
        Dim SpdRow As Integer
        Dim fnReturn As Integer

        Dim trnsact As OleDbTransaction

        If cmdUp.Enabled = True And gChangeItemF = 1 Then
            Dim stMessage As String
            Dim stResult As DialogResult
            stMessage = "保存されていません。終了前に保存しますか？"
            stResult = MessageBox.Show(stMessage, "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' Declining skips the save but still stores the settings; e.Cancel stays False, so the
            ' form closes.
            If stResult = DialogResult.No Then
                My.Settings.ActiveTab = TabControl1.SelectedIndex
                My.Settings.CommandStatus = chkDispCommad.Checked
                My.Settings.Save()
                Exit Sub
            End If

            Cursor = Cursors.WaitCursor
            ' -1 is the value tested after each check; any other value is taken as the grid row to
            ' show.
            SpdRow = -1

            ' On the sprdNikkei tab that grid is checked first and then copied into sprdFurikae by
            ' fnSetFurikae, so the sprdFurikae check below sees the latest edits.
            If TabControl1.SelectedIndex = 0 Then
                fnReturn = fnCheckNikkei(SpdRow)
                If SpdRow <> -1 Then
                    'SpdRowより上に貸借一致していない行があるときはSpdRowを表示
                    sprdNikkei.Sheets(0).SetActiveCell(SpdRow, 0)
                    ' Columns 0 to 4 of the failing row turn red, and e.Cancel keeps the form open
                    ' for correction.
                    sprdNikkei.Sheets(0).Cells(SpdRow, 0, SpdRow, 4).ForeColor = Color.Red
                    Cursor = Cursors.Default
                    e.Cancel = True
                    Exit Sub
                End If

                fnReturn = fnSetFurikae()

            End If
            ' sprdFurikae is checked whichever tab is active.
            fnReturn = fnCheckFurikae(SpdRow)

            If SpdRow <> -1 Then
                'SpdRowより上に貸借一致していない行があるときはSpdRowを表示
                TabControl1.SelectedIndex = 1
                sprdFurikae.Focus()

                ' Moves the active cell to column 0 of the failing row, with the same pale yellow
                ' background that cmdConf_Click gives the active cell.
                sbSetActiveCell(sprdFurikae.Sheets(0), sprdFurikae.Sheets(0).ActiveRowIndex, sprdFurikae.Sheets(0).ActiveColumnIndex, SpdRow, 0, ColorTranslator.FromOle(RGB(249, 255, 227)))

                sprdFurikae.Sheets(0).Cells(SpdRow, 0, SpdRow, 7).ForeColor = Color.Red
                ' Scrolls so the failing row sits at the top of the view.
                sprdFurikae.ShowRow(0, SpdRow, FarPoint.Win.Spread.VerticalPosition.Top)

                Cursor = Cursors.Default
                e.Cancel = True
                Exit Sub
            End If


            With oConnection
                .ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
            End With

            '接続を開く
            oConnection.Open()

            'トランザクションの開始
            trnsact = oConnection.BeginTransaction()

            ' Delete and insert share one transaction. If the insert fails, the rollback also
            ' restores the records the delete removed, so a failed save leaves the stored entries
            ' as they were.
            fnReturn = fnDeleteSiwake(oConnection, trnsact)


            ' Any nonzero return counts as failure; the close is cancelled so the unsaved grid
            ' contents stay on screen.
            If fnReturn <> 0 Then
                'エラー
                'R/B中にエラー発生
                trnsact.Rollback()
                Cursor = Cursors.Default
                MessageBox.Show("保存できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                If oConnection.State = ConnectionState.Open Then
                    oConnection.Close()
                End If
                e.Cancel = True
                Exit Sub
            End If

            fnReturn = fnInsertSiwake(oConnection, trnsact)

            If fnReturn <> 0 Then
                'エラー
                'R/B中にエラー発生
                trnsact.Rollback()
                Cursor = Cursors.Default
                e.Cancel = True
                MessageBox.Show("保存できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                If oConnection.State = ConnectionState.Open Then
                    oConnection.Close()
                End If
                Exit Sub
            End If

            ' Commit is reached only after both steps returned 0.
            trnsact.Commit()
            oConnection.Close()

            Cursor = Cursors.Default

        End If

        ' Reached after a successful save or when nothing needed saving; the cancelled paths and
        ' the decline path exit earlier.
        My.Settings.ActiveTab = TabControl1.SelectedIndex
        My.Settings.CommandStatus = chkDispCommad.Checked
        My.Settings.Save()
        If oConnection.State = ConnectionState.Open Then
            oConnection.Close()
        End If
    End Sub

    Private Sub FrmJ300_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    End Sub

    ''' <summary>
    ''' Makes Enter act like Tab on ordinary controls: focus moves forward in tab order, wrapping at
    ''' the end, and the key is marked handled. When a FpSpread has focus the key is left alone, so
    ''' the Enter mappings that Load sets on both grids apply instead.
    ''' </summary>
    Private Sub FrmJ300_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(13) Then

            Dim flg As Boolean
            flg = False
            If TypeOf Me.ActiveControl Is FarPoint.Win.Spread.FpSpread Then
                flg = True
            End If

            If flg = False Then
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                e.Handled = True
            End If

        End If
    End Sub

    Private Sub FrmJ300_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave

    End Sub
    ''' <summary>
    ''' Prepares the form before it is first shown. It refuses a second running instance, lays out
    ''' and styles both grids, and reads the first command-line argument and the member information.
    ''' It then fills the header fields and restores the state FormClosing saved.
    ''' </summary>
    Private Sub FrmJ300_pkg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim sCommandLine As String()
        Dim oConnection As New OleDbConnection
        Dim da As New OleDbDataAdapter
        Dim dt As New Data.DataTable


        Dim nkiKeyMap As New FarPoint.Win.Spread.InputMap ' 入力マップを作成

        Dim nkiKeyMap2 As New FarPoint.Win.Spread.InputMap ' 入力マップを作成


        Dim fnReturn As Integer

        sCommandLine = System.Environment.GetCommandLineArgs() ' コマンド ラインを取得

        Me.Text = "青色会計ソフトVer5.0<仕訳入力>"

        'アプリケーションの起動市は一つのみ
        If System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then
            ' Counting processes by this program's own name includes the current one, so a count
            ' above 1 means another copy is running; End then stops the application at once.
            MessageBox.Show("アプリケーションは既に起動されています。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If

        ' objKaiinn is read further down for the year, the member number, the name and Div, so it
        ' must be created before any of that.
        fMain = Me
        objKaiinn = New clsKaiinn
        objKamoku = New clsKamoku

        'Ｖ２　１７５０-1　参照　大きさ
        pnlKamokuItiran.Width = TabControl1.Width
        pnlKamokuItiran.Height = 225
        pnlKamokuItiran.Visible = False
        pnlKamokuItiran.Location = New System.Drawing.Point(5, 5)
        sprdNikkei.Location = New System.Drawing.Point(0, 28)
        sprdNikkei.Width = 845
        sprdNikkei.Height = 457

        sprdFurikae.Location = New System.Drawing.Point(0, 0)

        sprdFurikae.Width = 900
        sprdFurikae.Height = 500
        sprdKamokuItiran.Height = 205
        ' The panel height is set a second time here, after the list grid's height, so 220 is the
        ' value that stays.
        pnlKamokuItiran.Height = 220

        sprdNikkei.ActiveSheet.RowHeader.Columns(0).VisualStyles = FarPoint.Win.VisualStyles.Off
        sprdNikkei.ActiveSheet.RowHeader.Columns(0).BackColor = Color.Teal
        sprdNikkei.ActiveSheet.RowHeader.Columns(0).Width = 180
        sprdNikkei.ActiveSheet.RowHeader.Columns(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        sprdNikkei.ActiveSheet.RowHeader.Columns(0).ForeColor = Color.White
        ' These hidden columns carry the per-row values that fnHojyoDisp writes.
        sprdNikkei.ActiveSheet.Columns(5, 9).Visible = False
        sprdNikkei.ActiveSheet.Columns(14, 15).Visible = False

        ' sprdFurikae column 13 is hidden; TabControl1_Click writes -1 there to mark a row that
        ' failed its check.
        sprdFurikae.ActiveSheet.Columns(8).Visible = False
        sprdFurikae.ActiveSheet.Columns(13).Visible = False
        sprdFurikae.ActiveSheet.Columns(14).Visible = False
        sprdFurikae.ActiveSheet.Columns(15).Visible = False


        'フォーカスマップの設定
        'ＷＢ １３７４-2 フォーカスの位置
        nkiKeyMap = sprdFurikae.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
        ' Enter moves to the next column, wrapping to the next row. The mapping is set in both
        ' input-map modes so it holds while a cell editor inside the grid has focus as well as
        ' when the grid itself does.
        nkiKeyMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Enter, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextColumnWrap)
        nkiKeyMap = sprdFurikae.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
        nkiKeyMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Enter, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextColumnWrap)

        nkiKeyMap2 = sprdNikkei.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
        nkiKeyMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.Enter, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextColumnWrap)
        nkiKeyMap2 = sprdNikkei.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
        nkiKeyMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.Enter, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextColumnWrap)

        '単一選択設定()
        sprdFurikae.Sheets(0).Models.Selection.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single

        sprdNikkei.Sheets(0).Models.Selection.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
        'グレー枠を明るいグレーで薄くスマートに

        sprdFurikae.FocusRenderer = New FarPoint.Win.Spread.SolidFocusIndicatorRenderer(Color.DarkGray, 2)
        sprdNikkei.FocusRenderer = New FarPoint.Win.Spread.SolidFocusIndicatorRenderer(Color.DarkGray, 2)

        ' With the clipboard emptied at start-up, the paste item of the sprdFurikae row-header
        ' menu starts disabled until text is copied.
        My.Computer.Clipboard.Clear()

        ' Index 0 of GetCommandLineArgs is the program path, so this reads the first real
        ' argument; at least one argument must be passed or the indexing throws.
        cmdstr = sCommandLine(1)
        ' Only the argument "0" turns on auto-filtering for sprdFurikae columns 3 and 5, with
        ' custom captions for the filter choices.
        If cmdstr = "0" Then
            sprdFurikae.Sheets(0).Columns(3).AllowAutoFilter = True
            sprdFurikae.Sheets(0).Columns(5).AllowAutoFilter = True
            sprdFurikae.ActiveSheet.RowFilter.AllString = "(全て)"
            sprdFurikae.ActiveSheet.RowFilter.BlanksString = "(空白)"
            sprdFurikae.ActiveSheet.RowFilter.NonBlanksString = "(空白以外)"

        End If

        ' Called with an empty member number and sub-number. A return of 1 shows a message and any
        ' other nonzero value stops silently. Both paths use End, which terminates the program
        ' without raising FormClosing.
        fnReturn = commonApp.fnApp_GetKaiinnInfo("", "")

        If fnReturn = 1 Then
            Beep()
            MessageBox.Show("対象会員が設定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        ElseIf fnReturn <> 0 Then
            End
        End If

        Cursor = Cursors.WaitCursor

        fnReturn = fnInitDisp()


        cmbNen.SelectedIndex = 0
        lblNen.Text = objKaiinn.Nen
        ' The entry date defaults to today's month and day as MM/dd, the form that cmdConf_Click
        ' validates and reformats to.
        txtDenpyouTukihi.Text = Format(DateAndTime.Month(Now), "00") & "/" & Format(DateAndTime.Day(Now), "00")
        '★  From 2.3.1
        cmbHyoujiHani.SelectedIndex = 2
        '★
        lblKaiinnNo.Text = objKaiinn.KaiinnNo
        lblKaiinnSimei.Text = objKaiinn.Name

        fnSetCommandAutoComplete()


        Cursor = Cursors.Default

        ' Restores the tab and command-column state FormClosing saved. The command column is
        ' sprdFurikae column 2, and its two buttons follow the checkbox.
        TabControl1.SelectedIndex = My.Settings.ActiveTab
        If My.Settings.CommandStatus Then
            sprdFurikae.Sheets(0).Columns(2).Visible = True
        Else
            sprdFurikae.Sheets(0).Columns(2).Visible = False
        End If

        chkDispCommad.Checked = My.Settings.CommandStatus
        cmdCommandList.Visible = chkDispCommad.Checked
        cmdCommandTouroku.Visible = chkDispCommad.Checked
        ' Focus starts on txtSNo, which cmdConf_Click requires to be non-empty.
        Me.ActiveControl = txtSNo

    End Sub

    Private Sub cmbNen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbNen.Click

    End Sub

    ''' <summary>
    ''' Index 0 shows objKaiinn.Nen and any other index the year after it. cmdConf_Click,
    ''' TabControl1_Click and cmdKensaku_Click pass lblNen to fnApp_ConvNen to build dates.
    ''' </summary>
    Private Sub cmbNen_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbNen.SelectedIndexChanged
        If cmbNen.SelectedIndex = 0 Then
            lblNen.Text = objKaiinn.Nen
        Else
            lblNen.Text = objKaiinn.Nen + 1
        End If
    End Sub

    ''' <summary>
    ''' Loads entries for the member number, txtSNo and typed date. It validates the inputs, reloads
    ''' member information and calls fnSetNikkeihyouKamoku. It shows the prior balance for account
    ''' 1100 and fills sprdFurikae from the database, then resets the change flags and places the
    ''' active cell on both grids. Each failing step exits early.
    ''' </summary>
    Private Sub cmdConf_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdConf.Click
        Dim fnReturn As Integer
        Dim Gensen1100 As Decimal
        Dim Siharai1100 As Decimal
        Dim Zandaka1100 As Decimal
        Dim sTmpDate As String
        Dim sTargetDate As String
        Dim ssSheet As FarPoint.Win.Spread.SheetView


        If txtSNo.Text = "" Then
            Beep()
            MessageBox.Show("枝番が入力されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSNo.Focus()
            Exit Sub
        End If
        ' fnApp_ConvNen supplies the year for the typed month and day, using objKaiinn.Kisyunbi
        ' and lblNen; the check below joins that year with the text.
        sTmpDate = commonApp.fnApp_ConvNen(objKaiinn.Kisyunbi, lblNen.Text, txtDenpyouTukihi.Text)

        ' The joined date must parse and the text must contain a slash, so input such as "0415" is
        ' rejected.
        If Not IsDate(sTmpDate & "/" & txtDenpyouTukihi.Text) Or InStr(1, txtDenpyouTukihi.Text, "/") = 0 Then
            MessageBox.Show("伝票日付の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtDenpyouTukihi.SelectAll()
            txtDenpyouTukihi.Focus()
            Exit Sub
        End If
        ' Zero-padded to MM/dd, the form that the day's balance below and the save and delete read.
        txtDenpyouTukihi.Text = Format(CDate(sTmpDate & "/" & txtDenpyouTukihi.Text), "MM/dd")
        '会員情報・個別情報の取得

        fnReturn = commonApp.fnApp_GetKaiinnInfo(lblKaiinnNo.Text, txtSNo.Text)

        ' A return of 1 shows a message and returns focus to txtSNo, -1 exits silently, and other
        ' values go on with the load.
        If fnReturn = 1 Then
            Beep()
            MessageBox.Show("指定した枝番はありません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSNo.SelectAll()
            txtSNo.Focus()
            Exit Sub
        ElseIf fnReturn = -1 Then
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor

        '日記帳科目の設定
        fnReturn = fnSetNikkeihyouKamoku()

        ' Any nonzero return from fnSetNikkeihyouKamoku stops here, before the balance or
        ' sprdFurikae is loaded.
        If fnReturn <> 0 Then
            Cursor = Cursors.Default
            Exit Sub
        End If


        sTargetDate = sTmpDate
        ' Appends MMDD taken from the two ends of the text, e.g. "04/15" adds "0415"; the text was
        ' padded to MM/dd above.
        sTargetDate = sTargetDate & Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Trim(txtDenpyouTukihi.Text), 2)
        sTargetDate = sTargetDate & Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Trim(txtDenpyouTukihi.Text), 2)

        '前月残高を取得　
        ''★　From 2.2.1
        fnReturn = commonApp.fnApp_ZenZan(objKaiinn.KaiinnSno, "1100", sTargetDate, Gensen1100, Siharai1100, Zandaka1100, 0)
        ''★
        If fnReturn <> 0 Then
            Cursor = Cursors.Default
            Exit Sub
        End If

        '前月残高表示

        lblZenGenkinZandaka.Text = Format(Zandaka1100, "#,##0")
        ' Both balance labels start from the same prior balance; fnCalcHonjituGenkin runs below
        ' only when entries were found.
        lblHonGenkinZandaka.Text = Format(Zandaka1100, "#,##0")

        '振替データの表示

        fnReturn = fnDispFurikae(sTmpDate)


        ' fnDispFurikae returns -1 to abort, 0 when entries were loaded and 1 when there were
        ' none; gAccessStatus records which of the last two happened.
        If fnReturn = -1 Then
            txtSNo.Focus()
            Exit Sub
        ElseIf fnReturn = 0 Then

            'サイド　取引元データから日記帳の設定
            fnReturn = fnSetNikkei()
            fnCalcHonjituGenkin()
            gAccessStatus = 1

        ElseIf fnReturn = 1 Then
            lblKajiSyouhiMeisai.Text = "0"
            txtKajiSyouhi.Text = ""
            gAccessStatus = 0
        End If

        ' After either the 0 or the 1 result, one empty row is added at the end of sprdFurikae for
        ' new input.
        sprdFurikae.Sheets(0).RowCount = sprdFurikae.Sheets(0).RowCount + 1

        Cursor = Cursors.Default

        ' Freshly loaded data counts as unchanged, so closing or searching straight away asks
        ' nothing.
        gChangeItemF = 0
        gChangeKamokuCodeF = 0
        pflgSort = False

        '区分
        If objKaiinn.Div = 0 Then
            lblDiv.Text = "0:一般"
        Else
            lblDiv.Text = "1:不動産"
        End If
        '商号
        lblSyougou.Text = objKaiinn.Syougou

        '簡易課税の区分の表示
        If objKaiinn.Out = 0 Then
            lblOut.Text = "簡易"
        Else
            lblOut.Text = "複式"
        End If

        If objKaiinn.Zeikubun = 0 Then
            lblZeikubun.Text = "0:なし"
        ElseIf objKaiinn.Zeikubun = 1 Then
            lblZeikubun.Text = "1:簡易"
        ElseIf objKaiinn.Zeikubun = 2 Then
            lblZeikubun.Text = "2:一般"
        End If

        ' ボタンをコントロール
        ContorolEnabled("確定")


        ssSheet = sprdKamokuItiran.Sheets(0)
        fnReturn = fnDispKamokuItiran(ssSheet)

        ' If the list fails to load, the scrolling and focus setup below are skipped.
        If fnReturn = -1 Then Exit Sub

        sprdFurikae.ShowRow(0, sprdFurikae.Sheets(0).RowCount - 1, FarPoint.Win.Spread.VerticalPosition.Center)

        '確定後、ＴＡＢを押下せずにデータ入力を行えるように対応
        sprdNikkei.Sheets(0).SetActiveCell(1, 0)

        ' The pale yellow RGB(249, 255, 227) is converted from an OLE colour; FormClosing uses the
        ' same colour when it moves the active cell.
        sprdNikkei.Sheets(0).Cells(sprdNikkei.Sheets(0).ActiveRowIndex, sprdNikkei.Sheets(0).ActiveColumnIndex).BackColor = ColorTranslator.FromOle(RGB(249, 255, 227))

        ' sprdFurikae's active cell goes to the empty row added above.
        sprdFurikae.Sheets(0).SetActiveCell(sprdFurikae.Sheets(0).RowCount - 1, 0)
        sprdFurikae.Sheets(0).Cells(sprdFurikae.Sheets(0).ActiveRowIndex, sprdFurikae.Sheets(0).ActiveColumnIndex).BackColor = ColorTranslator.FromOle(RGB(249, 255, 227))


        ' Focus then goes to the grid on whichever tab is showing.
        TabControl1.Focus()

        If TabControl1.SelectedIndex = 0 Then
            sprdNikkei.Focus()
        Else
            sprdFurikae.Focus()
        End If

    End Sub

    Private Sub txtDenpyouTukihi_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDenpyouTukihi.KeyPress
        commonApp.fnAppChkTextBox(txtDenpyouTukihi, e, 5, 1)
    End Sub

    Private Sub txtSNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSNo.KeyPress
        commonApp.fnAppChkTextBox(txtSNo, e, 1, 0)

    End Sub

    ''' <summary>
    ''' Me.Close raises FrmJ300_FormClosing, so the unsaved-data prompt and the save also run from
    ''' this button.
    ''' </summary>
    Private Sub cmdEnd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        Me.Close()
    End Sub

    Private Sub lblSyougou_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSyougou.Click
    End Sub
    ''' <summary>
    ''' Keeps the two grids in step when the user changes tabs, treating SelectedIndex as the tab
    ''' just opened. At index 0, sprdFurikae is checked, then fnSetNikkei and fnCalcHonjituGenkin
    ''' run. At index 1, sprdNikkei is checked and then copied across with fnSetFurikae. A failed
    ''' check switches back to the failing grid and marks the row red.
    ''' </summary>
    Private Sub TabControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.Click
        Dim fnReturn As Long
        Dim SpdRow As Integer
        Dim sTmpDate As String

        SpdRow = 0

        '多重連続チェック
        If igChangeTab = 1 Then
            ' igChangeTab is set for the whole handler and cleared on every exit after that point,
            ' so a second click arriving while it runs is ignored.
            Exit Sub
        End If

        '会員選択されていない時は中はってはいけない
        If sprdNikkei.Sheets(0).RowCount <= 0 Then
            Exit Sub
        End If

        If sprdFurikae.Sheets(0).RowCount <= 0 Then
            Exit Sub
        End If

        igChangeTab = 1
        Cursor = Cursors.WaitCursor

        sTmpDate = commonApp.fnApp_ConvNen(objKaiinn.Kisyunbi, lblNen.Text, txtDenpyouTukihi.Text)

        If TabControl1.SelectedIndex = 0 Then
            ' A disabled cmdKensaku causes sprdFurikae to be reloaded from the database before the
            ' check, and cmdUp and cmdKensaku are re-enabled.
            If cmdKensaku.Enabled = False Then
                fnReturn = fnDispFurikae(sTmpDate)
                cmdUp.Enabled = True
                cmdKensaku.Enabled = True
            End If
            cmdKensaku.Visible = False
            ' SpdRow starts at 0 here, so failure is decided by the nonzero return rather than by
            ' SpdRow.
            fnReturn = fnCheckFurikae(SpdRow)
            If fnReturn <> 0 Then
                TabControl1.SelectedIndex = 1
                sprdFurikae.Sheets(0).Cells(SpdRow, 0, SpdRow, 7).ForeColor = Color.Red
                ' -1 in hidden column 13 marks the row that failed the check.
                sprdFurikae.Sheets(0).Cells(SpdRow, 13).Value = -1 'エラー行
                sprdFurikae.Focus()
                sprdFurikae.ShowRow(0, SpdRow, FarPoint.Win.Spread.VerticalPosition.Top)
                igChangeTab = 0
                Cursor = Cursors.Default
                Exit Sub
            End If
            ' Resets all of sprdFurikae to black, clearing earlier red marking, and keeps column 2
            ' slate grey.
            sprdFurikae.Sheets(0).Cells(0, 0, sprdFurikae.Sheets(0).RowCount - 1, sprdFurikae.Sheets(0).ColumnCount - 1).ForeColor = Color.Black
            sprdFurikae.Sheets(0).Cells(0, 2, sprdFurikae.Sheets(0).RowCount - 1, 2).ForeColor = Color.SlateGray
            sprdFurikae.ShowRow(0, SpdRow, FarPoint.Win.Spread.VerticalPosition.Top)
            fnReturn = fnSetNikkei()
            fnCalcHonjituGenkin()
            sprdFurikae.Sheets(0).Cells(0, 0, sprdFurikae.Sheets(0).RowCount - 1, 7).ForeColor = Color.Black
            sprdFurikae.Sheets(0).Cells(0, 2, sprdFurikae.Sheets(0).RowCount - 1, 2).ForeColor = Color.SlateGray

        Else
            ' On the sprdFurikae tab, sprdNikkei is checked and then copied across, and the search
            ' button is shown only on this tab.
            fnReturn = fnCheckNikkei(SpdRow)
            If fnReturn <> 0 Then
                TabControl1.SelectedIndex = 0
                sprdNikkei.Sheets(0).Cells(SpdRow, 0, SpdRow, 7).ForeColor = Color.Red
                sprdNikkei.ShowRow(0, SpdRow, FarPoint.Win.Spread.VerticalPosition.Top)
                sprdNikkei.Focus()
                igChangeTab = 0
                Cursor = Cursors.Default
                Exit Sub
            End If
            sprdNikkei.Sheets(0).Cells(0, 0, sprdNikkei.Sheets(0).RowCount - 1, 4).ForeColor = Color.Black
            fnReturn = fnSetFurikae()
            cmdKensaku.Visible = True
            cmdKensaku.Enabled = True
            sprdFurikae.ShowRow(0, sprdFurikae.Sheets(0).ActiveRowIndex, FarPoint.Win.Spread.VerticalPosition.Center)
        End If

        igChangeTab = 0
        Cursor = Cursors.Default
    End Sub
    Private Sub cmdKensaku_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKensaku.Click
        Dim sTmpDate As String
        Dim stAns As String
        sTmpDate = commonApp.fnApp_ConvNen(objKaiinn.Kisyunbi, lblNen.Text, txtDenpyouTukihi.Text)

        ' Searching needs saved data: while gChangeItemF is 1 a message is shown and the dialog is
        ' not opened.
        If gChangeItemF = 1 Then
            stAns = "検索するためには、データを保存する必要があります。" & vbCrLf
            stAns = stAns & "保存ボタンをクリックしてから、検索ボタンを押しなおしてください。"
            MessageBox.Show(stAns, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The search dialog is kept in fKensaku and shown modally, so this form waits until it
        ' closes.
        fKensaku = New frmKensaku
        fKensaku.ShowDialog()
    End Sub

    ''' <summary>
    ''' Clicks on locked cells are cancelled. A right-click on the active cell opens a helper form:
    ''' column 4 opens frmTekiyou without blocking, and column 2 opens FrmKamokuItiran modally. A
    ''' right-click on any other cell is cancelled.
    ''' </summary>
    Private Sub sprdNikkei_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprdNikkei.CellClick

        If sprdNikkei.Sheets(0).Cells(e.Row, e.Column).Locked = True Then
            e.Cancel = True
            Exit Sub
        End If


        If e.Button = Windows.Forms.MouseButtons.Right Then
            'マウスの右クリック

            If e.Row <> sprdNikkei.Sheets(0).ActiveRowIndex Or e.Column <> sprdNikkei.Sheets(0).ActiveColumnIndex Then
                'アクティブではないセルを右クリック→キャンセル
                e.Cancel = True

            Else
                'アクティブなセルを右クリック
                '摘要マスタ、帳票科目一覧を自動表示
                If e.Column = 4 Then
                    Dim f As frmTekiyou
                    f = New frmTekiyou
                    f.Show()
                ElseIf e.Column = 2 Then
                    Dim f As FrmKamokuItiran
                    f = New FrmKamokuItiran
                    f.ShowDialog()
                End If
            End If

        Else
            'マウスの右クリック以外

        End If

    End Sub

    ''' <summary>
    ''' Any edit to sprdNikkei sets gChangeItemF, which makes FormClosing offer to save and
    ''' cmdKensaku_Click refuse to search; cmdConf_Click clears it after each load. Edits in column
    ''' 2 also set gChangeKamokuCodeF.
    ''' </summary>
    Private Sub sprdNikkei_Change(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ChangeEventArgs) Handles sprdNikkei.Change
        gChangeItemF = 1

        If e.Column = 2 Then
            '科目変更有
            gChangeKamokuCodeF = 1
        End If
    End Sub

    ''' <summary>
    ''' Handles right-clicks on sprdFurikae. Header-column clicks are cancelled, and negative rows
    ''' and non-right clicks are ignored. A right-click away from the active cell is cancelled. On
    ''' the active cell, a helper form opens modally by column: 7 opens frmTekiyou, 3 or 5 opens
    ''' FrmKamokuItiran and 2 opens frmCommandTouroku.
    ''' </summary>
    Private Sub sprdFurikae_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprdFurikae.CellClick
        '　右クリック→「行のコピー」「行の貼り付け」「行の削除」が表示されるメニュー
        '行編集の右クリックメニュー位置を変更
        Dim r As System.Windows.Forms.ContextMenu
        r = New System.Windows.Forms.ContextMenu
        Dim Furikae As clsFurikaeData
        Furikae = New clsFurikaeData

        If e.ColumnHeader = True Then
            e.Cancel = True
            Exit Sub
        ElseIf e.Row < 0 Then
            Exit Sub
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            'マウスの右クリック
            If e.Row <> sprdFurikae.Sheets(0).ActiveRowIndex Or e.Column <> sprdFurikae.Sheets(0).ActiveColumnIndex Then
                e.Cancel = True
                Exit Sub
            Else
                '右クリックしたレコードの内容保存
                '振替データの行ごとの内容をFurikaeオブジェクトにセット
                Call SetFurikaeObj(e.Row, Furikae)

                '摘要マスタ、帳票科目一覧を自動表示
                If e.Column = 7 Then
                    Dim f As frmTekiyou
                    Dim ret As DialogResult
                    f = New frmTekiyou
                    ret = f.ShowDialog()

                ElseIf e.Column = 3 Or e.Column = 5 Then
                    Dim f As FrmKamokuItiran
                    f = New FrmKamokuItiran
                    f.ShowDialog()
                ElseIf e.Column = 2 Then
                    Dim f As frmCommandTouroku
                    f = New frmCommandTouroku
                    f.ShowDialog()
                End If
            End If
        Else
            'マウスの右クリック以外
            Exit Sub
        End If

        ' Only a right-click on the active cell gets this far; a right-click on a row header also
        ' gets a row menu attached to the grid.
        If e.RowHeader = True And e.Button = Windows.Forms.MouseButtons.Right Then
            '行ヘッダーの右クリック

            r.MenuItems.Add("行のコピー", New EventHandler(AddressOf ContextMenu_Copy))
            r.MenuItems.Add("貼り付け", New EventHandler(AddressOf ContextMenu_Paste))
            ' Item indexes are 0 copy, 1 paste, 2 separator and 3 delete, so index 1 below is the
            ' paste item.
            r.MenuItems.Add("-", New EventHandler(AddressOf ContextMenu_Paste))
            r.MenuItems.Add("行の削除", New EventHandler(AddressOf ContextMenu_Delete))

            If My.Computer.Clipboard.ContainsText = False Then
                '何もコピーされていない場合（クリップボードが空の場合）
                r.MenuItems(1).Enabled = False
            Else
                r.MenuItems(1).Enabled = True
            End If

            sprdFurikae.ContextMenu = r
        End If

    End Sub

    ''' <summary>
    ''' Detaches the KeyDown and KeyPress handlers from the cell editor when editing ends.
    ''' RemoveHandler matches delegates by target and method, so these fresh AddressOf delegates
    ''' match earlier subscriptions, and removing one that is not subscribed does nothing.
    ''' </summary>
    Private Sub sprdNikkei_EditModeOff(ByVal sender As Object, ByVal e As System.EventArgs) Handles sprdNikkei.EditModeOff
        Dim Keydownhndl As System.Windows.Forms.KeyEventHandler
        Keydownhndl = AddressOf sprdNikkei_KeyDown
        RemoveHandler sprdNikkei.EditingControl.KeyDown, Keydownhndl

        Dim Keypresshndl As System.Windows.Forms.KeyPressEventHandler
        Keypresshndl = AddressOf sprdNikkei_KeyPress
        RemoveHandler sprdNikkei.EditingControl.KeyPress, Keypresshndl
    End Sub

End Class
