' Handles typing, cell exits and saving for the daily ledger grid (sprdNikkei) and the transfer
' grid (sprdFurikae), along with the account list panel that feeds codes into both. When a cell
' enters edit mode, the form's KeyDown and KeyPress methods are attached to the in-cell editor.
' KeyDown sets a per-row edit flag and, on Backspace in the description column, clears that row's
' tax columns. KeyPress blocks free typing in the description column when the account checks
' require a list choice. LeaveCell and the Change and double-click handlers share the gChangeItemF
' and gChangeKamokuCodeF flags. cmdUp_Click validates the grids, copies the daily sheet into the
' transfer sheet, then deletes and re-inserts the journal rows in one transaction.
Imports System.Data.OleDb
Imports FarPoint.Win.Spread

Partial Public Class FrmJ300
    ' Form Name : FrmJ300 "日計表入力"
    Inherits System.Windows.Forms.Form

#Region " 日計表"
    '**********************************************
    '* 日計表　10/10/22
    '**********************************************
#Region " 日計表Spread入力_EditModeOn"
    '*********************************************************
    '* 処理概要     ： 日計表Spread EditModeOn時イベント
    '* 引　数     ： sender, e
    '* 備　考     ：
    '*
    '*********************************************************

    Private Sub sprdNikkei_EditModeOn(ByVal sender As Object, ByVal e As System.EventArgs) Handles sprdNikkei.EditModeOn
        ' These delegates point at the form's own KeyDown and KeyPress methods, so keys typed
        ' inside the in-cell editor run the same row-flag and description checks as keys the grid
        ' itself receives.
        Dim act As New KeyEventHandler(AddressOf sprdNikkei_KeyDown)
        Dim kpe As New KeyPressEventHandler(AddressOf sprdNikkei_KeyPress)
        'KeyDownのイベント追加
        AddHandler sprdNikkei.EditingControl.KeyDown, act

        'KeyPressのイベント追加
        AddHandler sprdNikkei.EditingControl.KeyPress, kpe

    End Sub
#End Region

#Region " 日計表Spread入力_KeyDown"
    '*********************************************************
    '* 処理概要     ： 日計表Spread KeyDown時イベント
    '* 引　数     ： sender, e
    '* 備　考     ：
    '*
    '*********************************************************

    Private Sub sprdNikkei_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles sprdNikkei.KeyDown
        ' Daily sheet columns used by these handlers are 4 for the description, 10 to 12 for tax
        ' values, 13 for the multi-line marker and 15 for the row flag.
        Dim objSheet As SheetView = sprdNikkei.Sheets(0)

        'エンターキーの処理（標準）
        If e.KeyCode = Keys.Return And e.Shift = False Then
            ' A plain Enter leaves the row flag untouched so the grid's default cell move happens.
            ' Shift+Enter falls through and counts as an edit.
            Exit Sub
        End If

        'Key入力があった場合の行処理
        objSheet.Cells(objSheet.ActiveRowIndex, 15).Value = 1      '行フラグ

        'バックスペース時取引摘要クリア（マウス摘要選択時はバックスペースは来ないため問題なし）
        If objSheet.ActiveColumnIndex = 4 And e.KeyCode = 8 Then
            ' Backspace (key code 8) in the description column drops the values tied to a
            ' description chosen from the list, so a partly erased description cannot keep the tax
            ' data that came with it.
            objSheet.Cells(objSheet.ActiveRowIndex, 13).Value = ""      '複数行かどうか（適用の場合は、取引入力時に入力されない）
            objSheet.Cells(objSheet.ActiveRowIndex, 10).Value = ""      '税区分
            objSheet.Cells(objSheet.ActiveRowIndex, 11).Value = ""      '消費税額
            objSheet.Cells(objSheet.ActiveRowIndex, 12).Value = ""      '税込額
        End If

    End Sub
#End Region

#Region " 日計表Spread入力_KeyPress"
    '*********************************************************
    '* 処理概要     ： 日計表Spread KeyPress時イベント
    '* 引　数     ： sender, e
    '* 備　考     ：
    '*
    '*********************************************************

    Private Sub sprdNikkei_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles sprdNikkei.KeyPress
        ' For any printable key typed in the description column, the derived tax cells are cleared
        ' first. The row's codes are then checked to decide whether the key is kept.
        Dim objSheet As SheetView = sprdNikkei.Sheets(0)
        Dim strKey1 As String
        Dim strKey2 As String
        Dim blnFURIAE As Integer         '一致フラグ
        Dim strmsg As String
        Dim intRet As Integer
        Dim K_Cd As String
        Dim S_Cd As String

        ' Both key strings start empty and are passed to the KamokuCheck functions as their last
        ' argument. Nothing below reads them afterwards.
        strKey1 = ""
        strKey2 = ""

        'エンター、バックスペースの時は抜け
        If e.KeyChar = Chr(Keys.Back) Then Exit Sub
        ' Enter and Backspace are left to KeyDown and the grid, so only printable characters reach
        ' the checks below.
        If e.KeyChar = Chr(Keys.Return) Then Exit Sub

        '摘要以外の時は抜ける
        If objSheet.ActiveColumnIndex <> 4 Then Exit Sub

        ' The description is being typed by hand, so a tax class or amount that came with a
        ' list-selected description no longer applies.
        objSheet.Cells(objSheet.ActiveRowIndex, 13).Value = ""      '複数行かどうか（適用の場合は、取引入力時に入力されない）
        objSheet.Cells(objSheet.ActiveRowIndex, 10).Value = ""      '税区分
        objSheet.Cells(objSheet.ActiveRowIndex, 11).Value = ""      '消費税額
        objSheet.Cells(objSheet.ActiveRowIndex, 12).Value = ""      '税込額

        ' K_Cd joins the texts of columns 5 and 6, and an empty cell adds nothing through NCK's ""
        ' default. S_Cd is the non-cash account code from column 2.
        K_Cd = common.NCK(objSheet.Cells(objSheet.ActiveRowIndex, 5).Value, "") + common.NCK(objSheet.Cells(objSheet.ActiveRowIndex, 6).Value, "")
        S_Cd = common.NCK(objSheet.Cells(objSheet.ActiveRowIndex, 2).Value, "")
        'コードが入力されていた場合、先頭に0を追加して4桁にする 
        If S_Cd <> "" Then
            ' One- or two-digit codes are treated as a parent code and padded on the right, so 5
            ' becomes "0500" and 12 becomes "1200". Longer codes are zero-filled on the left, so
            ' 123 becomes "0123". CLng throws if the cell holds non-numeric text.
            If Len(S_Cd) <= 2 Then
                S_Cd = Format(CLng(common.NCK(S_Cd, "0")), "00") & "00"
            Else
                S_Cd = Format(CLng(common.NCK(S_Cd, "0")), "0000")
            End If
        End If

        ' blnFURIAE is an Integer despite its prefix. A result of 1 or 2 below means the account
        ' pair needs a tax class chosen from the list.
        blnFURIAE = KamokuCheck.fnchkBothSyuusi(commonApp.objKaiinn.KaiinnNo, commonApp.objKaiinn.KaiinnSno, K_Cd, S_Cd, strKey1)   '科目、相手科目両方に使われていないか

        intRet = KamokuCheck.fnchkBothAitesaki(commonApp.objKaiinn.KaiinnNo, commonApp.objKaiinn.KaiinnSno, K_Cd, S_Cd, strKey2)    '科目、相手科目両方に相手先が複数設定されていないか

        ' The tax-class check applies only when the member's Zeikubun is non-zero. The
        ' counterparty check below applies whatever Zeikubun is.
        If commonApp.objKaiinn.Zeikubun <> 0 And (blnFURIAE = 2 Or blnFURIAE = 1) Then
            strmsg = "税区分の設定が必要なため、摘要は直接入力することはできません" & vbCrLf & _
                     "摘要欄でマウスを右クリックして、摘要を選択してください"
            MessageBox.Show(strmsg, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Setting Handled discards the typed character, so the description stays as it was and
            ' the user has to pick from the right-click list.
            e.Handled = True
            Exit Sub
        End If

        ' A result of 1 or 2 from the counterparty check means a counterparty must be set, which
        ' only the list selection supplies.
        If intRet = 2 Or intRet = 1 Then
            strmsg = "相手先の設定が必要なため、摘要は直接入力することはできません" & vbCrLf & _
                     "摘要欄でマウスを右クリックして、摘要を選択してください"
            MessageBox.Show(strmsg, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.Handled = True
            Exit Sub
        End If

    End Sub
#End Region

#Region " 日計表Spread入力_LeaveCell"
    '*********************************************************
    '* 処理概要     ： 日計表Spread LEAVE_CELL時処理
    '* 引　数     ： 
    '* 戻り値     ： 
    '* 備　考     ：
    '*
    '*********************************************************
    Private Sub sprdNikkei_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles sprdNikkei.LeaveCell
        ' The new SheetView is replaced by the grid's first sheet at once. The account list and
        ' description dialogs are created on every cell exit but shown only in the cases below.
        Dim objSheet As SheetView = New SheetView
        Dim objKamokuIchiran As New FrmKamokuItiran
        Dim objTekiyou As New frmTekiyou
        Dim intRet As Integer
        Dim intFuriae As Integer         '一致フラグ
        Dim objNikkei As New clsNikkeiData

        ' Every early Exit Sub below resets the cursor to Default before leaving, so a failed
        ' check does not leave the wait cursor on screen.
        Me.Cursor = Cursors.WaitCursor

        objSheet = sprdNikkei.Sheets(0)

        Dim strKey1 As String = ""
        Dim strKey2 As String = ""

        ' Moving to another row restores black text in columns 0 to 4 of the row being left. This
        ' undoes the red set when that row last failed its check.
        If e.Row <> e.NewRow Then       '行が異なった場合（動いた）
            sprdNikkei.Sheets(0).Cells(e.Row, 0, e.Row, 4).ForeColor = System.Drawing.Color.Black     '行の文字色をもとに戻す
        End If

        ' objNikkei is filled from the row being left before the column-specific steps so they
        ' test its current values. It is filled again afterwards because those steps may clear
        ' cells.
        SetNikkeiObj(e.Row, objNikkei)      'オブジェクトに値をセットする

        '計算が必要なイベントのみ計算しプロシージャを実行　計算の必要があれば本日現金残高計算部分を修正すること
        If e.Column = 0 Then
            ' Leaving column 0 recalculates today's cash balance. The other columns do not trigger
            ' that calculation here.
            Call fnCalcHonjituGenkin()
        ElseIf e.Column = 1 And e.Row = e.NewRow Then   '現金科目→現金科目以外
            'フォーカスが移った時（現金科目最後の入力）　検索時は対象ではない

            '会計一括入力
            If commonApp.objKaiinn.Out = 1 Then     '一覧表示無
                '一括入力
                If objNikkei.現金以外 <> 0 And objNikkei.現金以外4桁コード = "" Then        'もし、計算する場合、金額が入っていて、コードが入っていない場合、科目一覧を表示する
                    ' In bulk input mode (Out = 1), leaving column 1 within the same row opens the
                    ' account list when a non-cash amount is present but the code is empty. For
                    ' example, an amount of 5000 with no code shows the dialog.
                    objKamokuIchiran.ShowDialog()
                End If
            End If
        ElseIf e.Column = 2 Then           '現金以外科目コード（科目検索部分)
            ' An empty code or "00" counts as no code. Both clear the code and name cells instead
            ' of looking up the master.
            If objNikkei.現金以外4桁コード <> "" And objNikkei.現金以外4桁コード <> "00" Then
                '入力された４桁の科目コードが、科目マスタに存在するかを確認する
                intRet = commonApp.fnApp_GetKamokuInfo_Not_Oyakamoku(lblKaiinnNo.Text, txtSNo.Text, objNikkei.現金以外4桁コード)

                ' A non-zero lookup result means the code was not found. Cancel keeps focus in the
                ' code cell after it and the name have been emptied.
                If intRet <> 0 Then
                    MessageBox.Show("科目コードが存在しません", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    objSheet.Cells(e.Row, 2).Value = ""     '科目コードを消去
                    objSheet.Cells(e.Row, 3).Value = ""     '科目名を消去
                    e.Cancel = True
                    Me.Cursor = Cursors.Default
                    Exit Sub
                Else
                    ' On success the lookup leaves the account record in commonApp.objKamoku, and
                    ' its name is copied into column 3.
                    objSheet.Cells(e.Row, 3).Value = commonApp.objKamoku.Kamoku_Name    '科目名
                End If
            Else
                objSheet.Cells(e.Row, 2).Value = ""     '科目コードを消去
                objSheet.Cells(e.Row, 3).Value = ""     '科目名を消去
            End If

            '科目コードがＭＡＸとなったときに、科目が未使用になっていないかをチェックする
            If gChangeKamokuCodeF = 1 Then
                ' The change flag is set by the Change handler and by a list double-click. When it
                ' is set, the new account is checked for whether it needs a tax class or a
                ' counterparty.
                intFuriae = KamokuCheck.fnchkSyuusiKamoku(commonApp.objKaiinn.KaiinnNo, commonApp.objKaiinn.KaiinnSno, objNikkei.現金以外4桁コード)
                intRet = KamokuCheck.fnchkAiteAriKamoku(commonApp.objKaiinn.KaiinnNo, commonApp.objKaiinn.KaiinnSno, objNikkei.現金以外4桁コード)

                ' Under Zeikubun 1 only a tax-check result of 1 clears the row, and under Zeikubun
                ' 2 any non-zero result does. A counterparty result, a tax class or a tax amount
                ' already present also forces the clear, so values from the previous account are
                ' not saved with the new one.
                If (commonApp.objKaiinn.Zeikubun = 1 And intFuriae = 1) Or (commonApp.objKaiinn.Zeikubun = 2 And intFuriae <> 0) Or _
                        intRet <> 0 Or _
                        common.NCK(objSheet.Cells(e.Row, 10).Value, "0") <> "0" Or _
                        common.NCK(objSheet.Cells(e.Row, 11).Value, "0") <> "0" Then
                    objSheet.Cells(e.Row, 4).Value = ""     '取引摘要
                    objSheet.Cells(e.Row, 10).Value = ""     '税区分
                    objSheet.Cells(e.Row, 11).Value = ""     '消費税額
                    objSheet.Cells(e.Row, 12).Value = ""     '税込額
                    objSheet.Cells(e.Row, 13).Value = ""     '複数行かどうか
                    ' The flag is reset only when the clear happens. Otherwise it stays 1 and the
                    ' check runs again on the next exit from column 2.
                    gChangeKamokuCodeF = 0
                End If
            End If

            'マウス選択による摘要入力ポップアップ（自動表示）
            If e.NewColumn = 4 And e.Row = e.NewRow Then
                ' Moving into the description column within the same row opens the description
                ' picker only if the row has no description and its cash or non-cash amount is
                ' non-zero.
                If objNikkei.摘要 = "" Then         '摘要が入っていない場合（追加された場合はポップアップしない）
                    If objNikkei.現金 <> 0 Or objNikkei.現金以外 <> 0 Then
                        objTekiyou.ShowDialog()
                    End If
                End If
            End If

        ElseIf e.Column = 4 Then            '現金以外摘要
            ' Leaving the description column empty also wipes any tax values and the multi-line
            ' marker still left in the row.
            If objNikkei.摘要 = "" Then         '摘要をクリアにしており、もともと摘要が入っていない場合
                'Key入力があった場合の行処理
                objSheet.Cells(e.Row, 4).Value = ""     '取引摘要
                objSheet.Cells(e.Row, 10).Value = ""     '税区分
                objSheet.Cells(e.Row, 11).Value = ""     '消費税額
                objSheet.Cells(e.Row, 12).Value = ""     '税込額
                objSheet.Cells(e.Row, 13).Value = ""
            End If
        End If

        ' Reloading here lets the row check see the cells cleared above rather than the values
        ' read at entry.
        SetNikkeiObj(e.Row, objNikkei)      'オブジェクトに値をセットする

        ' Full row validation runs only when the row changes. A result of -1 cancels the move,
        ' paints columns 0 to 4 red and stores -1 in the row flag. Otherwise the flag becomes 0.
        If e.Row <> e.NewRow Then       '行が異なった場合（動いた）
            '行のチェックを行う
            intRet = fnCheckNikkeiRow2(e.Row, objNikkei)

            If intRet = -1 Then
                e.Cancel = True
                objSheet.Cells(e.Row, 0, e.Row, 4).ForeColor = System.Drawing.Color.Red      '行の文字色を赤くする
                objSheet.Cells(e.Row, 15).Value = -1
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            objSheet.Cells(e.Row, 15).Value = 0     '行フラグ
        End If

        ' All back colors are reset first, so only the destination cell carries the pale highlight
        ' afterwards.
        objSheet.Cells(0, 0, objSheet.RowCount - 1, objSheet.ColumnCount - 1).ResetBackColor()
        objSheet.Cells(e.NewRow, e.NewColumn).BackColor = System.Drawing.ColorTranslator.FromOle(RGB(249, 255, 227))

        ' IME input is switched on only for description column 4, where Japanese text is typed.
        ' Code and amount columns get it off.
        If e.NewColumn = 4 Then
            sprdNikkei.ImeMode = ImeMode.On
        Else
            sprdNikkei.ImeMode = ImeMode.Off
        End If

        Me.Cursor = Cursors.Default

    End Sub

#End Region

#Region " 日計表Spread入力（振替）"
    '**********************************************
    '* 日計表Spread入力（振替）　　10/11/06
    '**********************************************
#Region " Spread入力（振替）_Change"
    '*********************************************************
    '* 処理概要     ： Spread入力（振替） Change時イベント
    '* 引　数     ： sender, e
    '* 備　考     ：
    '*
    '*********************************************************

    Private Sub sprdFurikae_Change(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ChangeEventArgs) Handles sprdFurikae.Change
        '不正終了等でＯＬＥ読込時（Change）にＳＱＬ誤りが発生しないよう
        '全てのスプレッドに実際にCHangeイベントが発生したときのみ更新フラグを立てる
        gChangeItemF = 1
        ' Transfer columns 3 and 5 hold account codes. Editing them raises gChangeKamokuCodeF,
        ' which the daily LeaveCell reads; gChangeItemF marks unsaved data until a save clears it.
        If e.Column = 3 Or e.Column = 5 Then
            gChangeKamokuCodeF = 1
        End If

        '複数行出力 0:なし 1:計算済み複数行 2:取込など複数行（再計算が必要）
        sprdFurikae.Sheets(0).Cells(e.Row, 8).Value = "0"       'セル書式　0を表示　表示形式　文字

        ' Editing the last row appends one blank row, so there is always an empty row to type
        ' into. For example, a sheet of 20 rows grows to 21 when row 19 changes.
        If e.Row = sprdFurikae.Sheets(0).RowCount - 1 Then
            sprdFurikae.Sheets(0).RowCount = sprdFurikae.Sheets(0).RowCount + 1
        End If
    End Sub
#End Region

#Region " Spread入力（振替）_Click"
    '*********************************************************
    '* 処理概要     ： Spread入力（振替） 行マーククリック時イベント
    '* 引　数     ： sender, e
    '* 備　考     ：
    '*
    '*********************************************************

    Private Sub sprdFurikae_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles sprdFurikae.Click
    End Sub
#End Region

#Region " Spread入力（振替）_EditModeOff"
    '*********************************************************
    '* 処理概要     ： Spread入力（振替） EditModeOff時イベント
    '* 引　数     ： sender, e
    '* 備　考     ：
    '*
    '*********************************************************

    Private Sub sprdFurikae_EditModeOff(ByVal sender As Object, ByVal e As System.EventArgs) Handles sprdFurikae.EditModeOff
        ' RemoveHandler matches delegates by target and method, so these new instances detach the
        ' pair attached in EditModeOn. This keeps the handlers from piling up one more
        ' subscription per edit session.
        Dim act As New KeyEventHandler(AddressOf sprdFurikae_KeyDown)
        Dim kpe As New KeyPressEventHandler(AddressOf sprdFurikae_KeyPress)
        'KeyDownのイベント削除
        RemoveHandler sprdFurikae.EditingControl.KeyDown, act

        'KeyPressのイベント削除
        RemoveHandler sprdFurikae.EditingControl.KeyPress, kpe
    End Sub
#End Region

#Region " Spread入力（振替）_EditModeOn"
    '*********************************************************
    '* 処理概要     ： Spread入力（振替） EditModeOn時イベント
    '* 引　数     ： sender, e
    '* 備　考     ：
    '*
    '*********************************************************

    Private Sub sprdFurikae_EditModeOn(ByVal sender As Object, ByVal e As System.EventArgs) Handles sprdFurikae.EditModeOn
        ' This attaches the transfer grid's key handlers to the in-cell editor, and EditModeOff
        ' detaches them again.
        Dim act As New KeyEventHandler(AddressOf sprdFurikae_KeyDown)
        Dim kpe As New KeyPressEventHandler(AddressOf sprdFurikae_KeyPress)
        'KeyDownのイベント追加
        AddHandler sprdFurikae.EditingControl.KeyDown, act

        'KeyPressのイベント追加
        AddHandler sprdFurikae.EditingControl.KeyPress, kpe

    End Sub
#End Region

#Region " Spread入力（振替）_KeyDown"
    '*********************************************************
    '* 処理概要     ： Spread入力（振替） KeyDown時イベント
    '* 引　数     ： sender, e
    '* 備　考     ：
    '*
    '*********************************************************

    Private Sub sprdFurikae_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles sprdFurikae.KeyDown
        ' In the transfer sheet, column 7 is the description, columns 9 to 12 hold derived values
        ' and column 13 is the row flag.
        Dim objSheet As SheetView = sprdFurikae.Sheets(0)

        'エンターキーの処理（標準）
        If e.KeyCode = Keys.Return And e.Shift = False Then
            ' A plain Enter exits untouched. Shift+Enter moves the active cell to column 0 of the
            ' next row, highlights it, and still counts as a row edit below.
            Exit Sub
        End If

        'シフト＋エンターキーの処理（標準）
        If e.KeyCode = Keys.Return And e.Shift = True Then
            '振替用sub
            Spread.sbSetActiveCell(objSheet, objSheet.ActiveRowIndex, objSheet.ActiveColumnIndex, objSheet.ActiveRowIndex + 1, 0, System.Drawing.ColorTranslator.FromOle(RGB(249, 255, 227)))
        End If

        'Key入力があった場合の行処理
        objSheet.Cells(objSheet.ActiveRowIndex, 13).Value = 1      '行フラグ

        'バックスペース時取引摘要クリア（マウス摘要選択時はバックスペースは来ないため問題なし）
        If objSheet.ActiveColumnIndex = 7 And e.KeyCode = 8 Then
            ' Backspace in column 7 clears columns 12, 9, 10 and 11 of the active row, for the
            ' same reason as in the daily sheet.
            objSheet.Cells(sprdFurikae.Sheets(0).ActiveRowIndex, 12).Value = ""      '取引摘要
            objSheet.Cells(sprdFurikae.Sheets(0).ActiveRowIndex, 9).Value = ""      '税区分
            objSheet.Cells(sprdFurikae.Sheets(0).ActiveRowIndex, 10).Value = ""     '消費税額
            objSheet.Cells(sprdFurikae.Sheets(0).ActiveRowIndex, 11).Value = ""     '税込額
        End If

    End Sub
#End Region

#Region " Spread入力（振替）_KeyPress"
    '*********************************************************
    '* 処理概要     ： 振替Spread KeyPress時イベント
    '* 引　数     ： sender, e
    '* 備　考     ：
    '*
    '*********************************************************

    Private Sub sprdFurikae_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles sprdFurikae.KeyPress
        ' Every typed key first passes the filter check. Only keys in description column 7 go on
        ' to the clearing and the code checks.
        Dim strKey1 As String
        Dim strKey2 As String
        Dim intRet As Integer
        Dim strD_Cd_SB As String
        Dim strK_Cd_SB As String
        Dim strK_Cd_TB As String
        Dim strS_Cd_TB As String
        Dim intKariKashi As Integer
        Dim objSheet As SheetView

        strKey1 = ""
        strKey2 = ""

        'エンター、バックスペースの時は抜け
        If e.KeyChar = Chr(Keys.Back) Then Exit Sub
        If e.KeyChar = Chr(Keys.Return) Then Exit Sub

        Dim strKamokuCode As String   '科目コード
        Dim strSiireSakiCode As String       '仕入先
        Dim strKazeiHantei As String      '科税区分
        Dim cntLine As Integer
        Dim intResult As Integer        '戻り値
        Dim strmsg As String            'メッセージ

        'フィルタが設定されていた場合、確認する
        If cmdstr = "0" Then
            ' When cmdstr is "0", columns 0 to 13 are checked for an active filter. Typing on the
            ' last row while a column is filtered asks to reset that filter, and answering No
            ' drops the key. Rows above the last one stay editable under a filter.
            For cntLine = 0 To 13
                If sprdFurikae.ActiveSheet.RowFilter.IsFiltered(cntLine) Then   'フィルタされている場合
                    If sprdFurikae.Sheets(0).ActiveRowIndex = sprdFurikae.Sheets(0).RowCount - 1 Then   'データ入力時
                        strmsg = "データを入力するには、フィルタが設定を解除する必要があります。" & vbCrLf & _
                                 "解除してよろしいですか？"
                        intResult = MessageBox.Show(strmsg, "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                        If intResult = DialogResult.Yes Then
                            'フィルタを解除
                            sprdFurikae.ActiveSheet.AutoFilterReset(cntLine)
                        Else
                            e.Handled = True
                            Exit Sub
                        End If
                    End If
                End If
            Next
        End If

        objSheet = sprdFurikae.Sheets(0)

        If objSheet.ActiveColumnIndex <> 7 Then Exit Sub     '摘要以外の時は抜ける（摘要）

        ' The description-linked cells are emptied before the codes are read, for the same reason
        ' as in the daily KeyPress.
        objSheet.Cells(objSheet.ActiveRowIndex, 12).Value = ""      '取引摘要
        objSheet.Cells(objSheet.ActiveRowIndex, 9).Value = ""      '税区分
        objSheet.Cells(objSheet.ActiveRowIndex, 10).Value = ""     '消費税額
        objSheet.Cells(objSheet.ActiveRowIndex, 11).Value = ""     '税込額

        'コードが入力されていた場合、先頭に0を追加して4桁にする
        strKamokuCode = common.NCK(objSheet.Cells(objSheet.ActiveRowIndex, 3).Value, "")    '科目コード
        ' Padding matches the daily sheet, so "7" becomes "0700" and "123" becomes "0123". CType
        ' to Long throws on non-numeric text.
        If strKamokuCode <> "" Then
            If Len(strKamokuCode) > 2 Then
                strKamokuCode = Format(CType(strKamokuCode, Long), "0000")
            Else
                strKamokuCode = Format(CType(strKamokuCode, Long), "00") & "00"
            End If
        End If

        ' The second account code in column 5 is padded the same way before both codes go to the
        ' checks.
        strSiireSakiCode = common.NCK(objSheet.Cells(objSheet.ActiveRowIndex, 5).Value, "")    '科目コード
        If strSiireSakiCode <> "" Then
            If Len(strSiireSakiCode) > 2 Then
                strSiireSakiCode = Format(CType(strSiireSakiCode, Long), "0000")
            Else
                strSiireSakiCode = Format(CType(strSiireSakiCode, Long), "00") & "00"
            End If
        End If

        strD_Cd_SB = common.NCK(objSheet.Cells(objSheet.ActiveRowIndex, 12).Value, "0")     '取引科目（相手）
        strK_Cd_SB = common.NCK(objSheet.Cells(objSheet.ActiveRowIndex, 7).Value, "")     '摘要エリアのため、マスタを参照しないと科目がわからない
        strK_Cd_TB = common.NCK(objSheet.Cells(objSheet.ActiveRowIndex, 9).Value, "0") '科目
        strS_Cd_TB = common.NCK(objSheet.Cells(objSheet.ActiveRowIndex, 10).Value, "0") '相手先コード
        strKazeiHantei = common.NCK(objSheet.Cells(objSheet.ActiveRowIndex, 1).Value, "0")       '科税区分

        ' The two checks run only when column 1 holds something other than "0". Otherwise intRet
        ' and intKariKashi keep their default of 0 and neither message appears.
        If strKazeiHantei <> "0" Then       '課税区分が対象科目の場合
            intRet = KamokuCheck.fnchkBothSyuusi(lblKaiinnNo.Text, txtSNo.Text, strKamokuCode, strSiireSakiCode, strKey1) '重複する科目が使われている場合

            intKariKashi = KamokuCheck.fnchkBothAitesaki(lblKaiinnNo.Text, txtSNo.Text, strKamokuCode, strSiireSakiCode, strKey2) '仕入先が複数設定されている場合

        End If

        If commonApp.objKaiinn.Zeikubun <> 0 And (intRet = 2 Or intRet = 1) Then
            strmsg = "税区分の設定が必要なため、摘要は直接入力することはできません" & vbCrLf & _
                     "摘要欄でマウスを右クリックして、摘要を選択してください"
            MessageBox.Show(strmsg, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            ' Unlike the daily sheet, the description cell itself is emptied here before the key
            ' is discarded.
            objSheet.Cells(objSheet.ActiveRowIndex, 7).Value = ""     '摘要
            e.Handled = True
            Exit Sub
        End If

        If intKariKashi = 2 Or intKariKashi = 1 Then
            strmsg = "相手先の設定が必要なため、摘要は直接入力することはできません" & vbCrLf & _
                     "摘要欄でマウスを右クリックして、摘要を選択してください"
            MessageBox.Show(strmsg, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            objSheet.Cells(objSheet.ActiveRowIndex, 7).Value = ""     '摘要
            e.Handled = True
            Exit Sub
        End If

    End Sub
#End Region
#End Region
#End Region

#Region " 科目一覧"
    '**********************************************
    '* 科目一覧　　10/10/21
    '**********************************************
#Region " 科目一覧表示ボタンクリック"
    '*********************************************************
    '* 処理概要     ： 科目一覧表示ボタンクリック
    '* 引　数     ： 
    '* 備　考     ：
    '*                   
    '*********************************************************

    Private Sub cmdListDisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdListDisp.Click

        ' This toggles the account list panel. When the panel is shown, both grids move down to
        ' y=135 and shrink to 350 pixels; when it is hidden, they return to full size. A
        ' successful save restores the hidden layout using the same numbers.
        If pnlKamokuItiran.Visible = True Then
            pnlKamokuItiran.Visible = False
            sprdNikkei.Location = New Point(0, 28)
            sprdNikkei.Height = 457
            sprdFurikae.Location = New Point(0, 0)
            sprdFurikae.Height = 500
        Else
            pnlKamokuItiran.Visible = True
            sprdNikkei.Location = New Point(3, 135)
            sprdNikkei.Height = 350
            sprdFurikae.Location = New Point(3, 135)
            sprdFurikae.Height = 350
        End If

        ' Focus goes back to the grid on the current tab, and its active row is scrolled to the
        ' middle so the user keeps their place after the layout change.
        If TabControl1.SelectedIndex = 0 Then
            sprdNikkei.Focus()
            sprdNikkei.ShowRow(0, sprdNikkei.Sheets(0).ActiveRowIndex, VerticalPosition.Center)
        Else
            sprdFurikae.Focus()
            sprdFurikae.ShowRow(0, sprdFurikae.Sheets(0).ActiveRowIndex, VerticalPosition.Center)
        End If


    End Sub
#End Region

#Region " 科目一覧Spread ダブルクリック"
    '*********************************************************
    '* 処理概要     ： 科目一覧Spread セルDBClick時処理
    '* 引　数     ： sender, e
    '* 備　考     ：
    '*
    '*********************************************************

    Private Sub sprdKamokuItiran_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprdKamokuItiran.CellDoubleClick
        Dim KamokuCode As Integer
        Dim intRet As Integer

        ' A double-clicked account is accepted only when the active cell is a code column. That
        ' means column 2 on the daily tab, or column 3 or 5 on the transfer tab.
        If TabControl1.SelectedIndex = 0 Then
            If sprdNikkei.Sheets(0).ActiveColumnIndex <> 2 Then
                MessageBox.Show("科目コード欄を選択してください。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Else
            If sprdFurikae.Sheets(0).ActiveColumnIndex <> 3 And sprdFurikae.Sheets(0).ActiveColumnIndex <> 5 Then
                MessageBox.Show("科目コード欄を選択してください。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        ' The clicked cell is read with Val, so "1234" gives 1234 and non-numeric text gives 0. A
        ' result of 0 empties the target cell instead of writing a code.
        Dim ActiveCell As String = common.NCK(sprdKamokuItiran.Sheets(0).Cells(e.Row, e.Column).Value, "0")
        KamokuCode = CInt(Val(ActiveCell))
        '科目コードを登録する
        If TabControl1.SelectedIndex = 0 Then
            If KamokuCode = 0 Then
                sprdNikkei.Sheets(0).Cells(sprdNikkei.Sheets(0).ActiveRowIndex, sprdNikkei.Sheets(0).ActiveColumnIndex).Value = ""
            Else
                ' The code is stored as an integer, so leading zeros are lost. The transfer
                ' KeyPress pads short codes again when it reads them.
                sprdNikkei.Sheets(0).Cells(sprdNikkei.Sheets(0).ActiveRowIndex, sprdNikkei.Sheets(0).ActiveColumnIndex).Value = KamokuCode
            End If
            ' A double-click counts as an edit, just like typing, so the row flag is set the same
            ' way.
            sprdNikkei.Sheets(0).Cells(sprdNikkei.Sheets(0).ActiveRowIndex, 15).Value = 1      '行フラグ
        Else
            If KamokuCode = 0 Then
                sprdFurikae.Sheets(0).Cells(sprdFurikae.Sheets(0).ActiveRowIndex, sprdFurikae.Sheets(0).ActiveColumnIndex).Value = ""
            Else
                sprdFurikae.Sheets(0).Cells(sprdFurikae.Sheets(0).ActiveRowIndex, sprdFurikae.Sheets(0).ActiveColumnIndex).Value = KamokuCode
            End If
            sprdFurikae.Sheets(0).Cells(sprdFurikae.Sheets(0).ActiveRowIndex, 13).Value = 1      '行フラグ
        End If

        'データアクセス
        '科目マスタを参照
        intRet = commonApp.fnApp_GetKamokuInfo_Not_Oyakamoku(commonApp.objKaiinn.KaiinnNo, commonApp.objKaiinn.KaiinnSno, CStr(KamokuCode))

        ' sv is the first sheet of the grid on the active tab. The account name goes into the
        ' column just right of the active code column, which is 3, 4 or 6.
        Dim sv As SheetView = If(TabControl1.SelectedIndex = 0, sprdNikkei, sprdFurikae).Sheets(0)
        If intRet <> 0 Then
            MessageBox.Show("科目コードが存在しません", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            sv.Cells(sv.ActiveRowIndex, sv.ActiveColumnIndex + 1).Value = ""    '科目名称を消去
        Else
            sv.Cells(sv.ActiveRowIndex, sv.ActiveColumnIndex + 1).Value = commonApp.objKamoku.Kamoku_Name    '科目名称をセット
            ' On a successful lookup, both change flags are raised through J300_common.fMain so
            ' the next exit from the code cell re-checks the account.
            J300_common.fMain.gChangeItemF = 1
            J300_common.fMain.gChangeKamokuCodeF = 1

        End If

    End Sub
#End Region

#End Region

#Region " 上へボタン"
    '*********************************************************
    '* 処理概要     ： 上へボタンclick時処理
    '* 引　数     ： 
    '* 戻り値     ： 
    '* 備　考     ：
    '*
    '*********************************************************
    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        ' The save runs in this order: reset filters, confirm, validate, copy daily rows into the
        ' transfer sheet, then replace the journal rows inside one transaction.
        Dim conn As New OleDbConnection
        Dim Trn As OleDbTransaction
        Dim intRet As Integer
        Dim intError As Integer
        Dim SortInfoset(1) As SortInfo

        'フィルタが設定されていた場合、解除する（集計時にNoで再集計する）
        If cmdstr = "0" Then
            ' Filters on columns 0 to 13 are reset so that the checks and the save see every row.
            ' intError is reused here as the loop counter.
            For intError = 0 To 13
                If sprdFurikae.ActiveSheet.RowFilter.IsFiltered(intError) Then   'フィルタされている場合
                    sprdFurikae.ActiveSheet.AutoFilterReset(intError)
                End If
            Next
        End If

        Dim result As Integer                           'メッセージの返り値
        Dim Msg As String                               'メッセージ  

        ''確認のメッセージを表示する
        Msg = "データを保存します。よろしいですか？"
        result = MessageBox.Show(Msg, "青色会計ソフトVer5.0", _
            MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' Answering No returns before any check or write, so nothing changes.
        If result = DialogResult.No Then
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor

        'チェック処理
        Dim intRowNo As Integer = -1

        ' On the daily tab its rows are validated first. intRowNo comes back as a failing row
        ' index, or stays -1 when the check finds none.
        If TabControl1.SelectedIndex = 0 Then       '日計表表示中
            intRet = fnCheckNikkei(intRowNo)

            ' The failing row is made active, its columns 1 to 4 are painted red, and it is
            ' scrolled to the top. Nothing is saved.
            If intRowNo <> -1 Then
                '行が移動するセルをアクティブセルに設定する
                Spread.sbSetActiveCell(sprdNikkei.Sheets(0), sprdNikkei.Sheets(0).ActiveRowIndex, _
                            sprdNikkei.Sheets(0).ActiveColumnIndex, intRowNo, 0, System.Drawing.ColorTranslator.FromOle(RGB(249, 255, 227)))
                sprdNikkei.Sheets(0).Cells(intRowNo, 1, intRowNo, 4).ForeColor = System.Drawing.Color.Red      '行の文字色を赤くする
                sprdNikkei.ShowRow(0, intRowNo, VerticalPosition.Top)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            '画面処理
            intRet = fnSetFurikae()     '日計表から振替にデータをセットする

        End If

        ' The transfer sheet is validated on both tabs, and on the daily tab this includes the
        ' rows just copied by fnSetFurikae. A failure switches to the transfer tab and marks
        ' columns 0 to 7 of that row red.
        intRet = fnCheckFurikae(intRowNo)
        If intRowNo <> -1 Then
            TabControl1.SelectedIndex = 1
            sprdFurikae.Focus()

            Spread.sbSetActiveCell(sprdFurikae.Sheets(0), sprdFurikae.Sheets(0).ActiveRowIndex, _
                    sprdFurikae.Sheets(0).ActiveColumnIndex, intRowNo, 0, System.Drawing.ColorTranslator.FromOle(RGB(249, 255, 227)))
            sprdFurikae.Sheets(0).Cells(intRowNo, 0, intRowNo, 7).ForeColor = System.Drawing.Color.Red      '行の文字色を赤くする
            sprdFurikae.ShowRow(0, intRowNo, VerticalPosition.Top)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        'DBを更新する
        conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        ' The connection uses the Jet OLE DB provider on aoiro5_h.mdb in the startup folder.
        ' Delete and insert share one transaction, so a failure in either rolls back and the
        ' stored journal stays unchanged.
        conn.Open()
        '接続をセット
        Trn = conn.BeginTransaction()

        '対象伝票を削除する
        intRet = fnDeleteSiwake(conn, Trn)

        ' A non-zero result from the delete rolls back, closes the connection and stops before any
        ' insert is attempted.
        If intRet <> 0 Then
            Trn.Rollback()
            Me.Cursor = Cursors.Default
            MessageBox.Show("保存できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If conn.State = ConnectionState.Open Then conn.Close()
            Exit Sub

        End If
        '仕訳データを登録する
        intRet = fnInsertSiwake(conn, Trn)

        ' A failed insert is handled like a failed delete. The rollback also undoes the delete
        ' that already ran.
        If intRet <> 0 Then
            Trn.Rollback()
            Me.Cursor = Cursors.Default
            MessageBox.Show("保存できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If conn.State = ConnectionState.Open Then conn.Close()

            Exit Sub
        Else
            ' The commit happens only after both the delete and the insert have returned 0.
            Trn.Commit()
            ''完了のメッセージを表示する
            MessageBox.Show("保存しました。", "青色会計ソフトVer5.0", _
                MessageBoxButtons.OK, MessageBoxIcon.Information)
            conn.Close()          '接続を閉じる
            Me.Cursor = Cursors.Default


            ' After a successful save, the screen is reinitialised, the account panel is hidden
            ' with the default layout restored, and both change flags are cleared so no unsaved
            ' edits remain recorded.
            intRet = fnInitDisp()
            pnlKamokuItiran.Visible = False
            sprdNikkei.Location = New Point(0, 28)
            sprdNikkei.Height = 457
            sprdFurikae.Location = New Point(0, 0)
            sprdFurikae.Height = 500

            gChangeItemF = 0
            gChangeKamokuCodeF = 0

            ''フォーカスの設定(日付)
            txtDenpyouTukihi.Focus()

        End If

    End Sub
#End Region
End Class
