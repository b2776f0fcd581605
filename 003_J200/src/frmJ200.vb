''' <summary>
''' Lets the user pick a branch number of the current member, load that member's account rows into a
''' grid, add or remove sub-accounts, enter opening balances and tax codes, and write the whole list
''' back to the Jet database. The grid sheet is the working copy of the MST_KAMOKU rows: hidden
''' columns 7 to 17 carry the stored fields, and objKaiinn carries the selected member and branch.
''' Loading runs through fnDataSelect and TotalCalc. Saving runs fnCheckInput and TotalCalc, then
''' fnDeleteKamoku and fnInsertKamoku inside one transaction. gChangeItemF tracks unsaved edits so
''' that closing or switching branch can offer to save first.
''' </summary>
Public Class frmJ200
    ''' <summary>
    ''' Unsaved-change flag. Grid edits and row deletion set it to 1. It is reset to 0 after a
    ''' branch is loaded, after a successful save from the save button, and when the branch is
    ''' switched. The close and branch-change handlers read it to decide whether to offer a save.
    ''' Adding a row through the button column does not set it itself.
    ''' </summary>
    Dim gChangeItemF As Integer

    '============================================= 
    ' 機能     :　科目一覧表設定内容を保存する。
    ' 返り値   :　 0 正常終了
    '            　 1 入力エラー
    '            　-1 データベースエラー
    ' 機能説明 :　選択された会員に対して、科目指定一覧表の補助科目
    '             を削除し、入力された内容で補助登録する。
    '             また、元入金を自動的に計算して設定する。
    Public Function fnSaveData() As Integer
        ' Returns 0 on success, 1 when fnCheckInput rejects the grid, and -1 when either database
        ' step fails. Validation runs first because fnCheckInput also rewrites each parent row's
        ' sub-account flag (column 8) and opening balance (column 3), and the capital figure is
        ' computed from those updated balances. The database is then rewritten wholesale: every
        ' stored row of the member and branch is deleted, and every grid row, hidden ones
        ' included, is inserted again. Rows removed from the grid therefore disappear from the
        ' database only here.
        Dim dbAccso As New OleDb.OleDbConnection
        Dim dbTrans As OleDb.OleDbTransaction
        Dim Sp_Kamoku As FarPoint.Win.Spread.SheetView
        Dim servRet As Integer
        Dim errRow As Integer
        Sp_Kamoku = sprdKamokuItiran.Sheets(0)

        '入力チェック
        servRet = fnCheckInput(errRow)

        If servRet <> 0 Then
            MessageBox.Show("保存できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' errRow is the row fnCheckInput reported; it remains -1 when that check failed on a
            ' database call rather than on a particular row.
            Sp_Kamoku.SetActiveCell((errRow), 0)
            Return 1
        End If

        '元入金を自動的に計算して設定する。
        Dim lsKei As Decimal
        Dim lfKei As Decimal
        ' TotalCalc returns the debit total and the credit total without the capital row, so their
        ' difference is the capital that balances both sides. Example: a debit total of 1,200,000
        ' and a credit total of 450,000 give 750,000 in the prompt.
        TotalCalc(lsKei, lfKei)
        Dim diff As Decimal = lsKei - lfKei
        Dim msg As String
        msg = "元入金を自動的に計算して設定しますか？" & vbCrLf & _
              "(元入金は" & Format(diff, "#,##0") & "です。)"
        Dim ret As Integer = _
            MessageBox.Show(msg, "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
        ' DialogResult.Yes has the same value as vbYes, so the comparison holds. The capital is
        ' written into the grid only on Yes; on No the capital stays as the user entered it.
        If ret = vbYes Then
            '元入金を表示する。
            Dim i As Integer
            For i = 0 To Sp_Kamoku.RowCount - 1
                ' Takes the first grid row whose column 0 is "53". After a fresh load this is its
                ' sub-code 00 row, because rows arrive ordered by MKAMOKU_CD and added sub-rows
                ' are inserted below the clicked row. Re-running TotalCalc refreshes the labels,
                ' so the credit label now equals the debit label.
                If Sp_Kamoku.Cells(i, 0).Value = "53" Then
                    Sp_Kamoku.Cells(i, 3).Value = diff
                    TotalCalc(lsKei, lfKei)
                    Exit For
                End If
            Next i
        End If

        Me.Cursor = Cursors.WaitCursor

        'DBコネクト
        dbAccso.ConnectionString = _
            "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        ' The database file sits beside the executable. Every method that touches it rebuilds the
        ' same connection string.
        dbAccso.Open()
        'コミット開始
        dbTrans = dbAccso.BeginTransaction()

        '科目情報を削除
        servRet = fnDeleteKamoku(dbAccso, dbTrans)
        ' Delete and insert share one transaction, so a failure in either restores the rows stored
        ' before. The grid is left as edited, so the user can try again.
        If servRet <> 0 Then
            'ロールバック
            dbTrans.Rollback()

            Me.Cursor = Cursors.Default
            MessageBox.Show("保存できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End If

        '科目情報を追加
        servRet = fnInsertKamoku(dbAccso, dbTrans)
        ' An insert failure part-way through the grid also undoes the deletion and any rows
        ' already inserted.
        If servRet <> 0 Then
            'ロールバック
            dbTrans.Rollback()

            Me.Cursor = Cursors.Default
            MessageBox.Show("保存できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End If

        'コミット
        dbTrans.Commit()

        dbAccso.Close()

        Me.Cursor = Cursors.Default

        MessageBox.Show("保存しました。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' cmdUp_Click clears gChangeItemF only on this 0 result. The close and branch-change
        ' handlers treat only 1 as a reason to stay.
        Return 0

    End Function


    ''' <summary>
    ''' Derives the name stored in KAMOKU_INPNAME from an account code, a sub-code and an account
    ''' name, choosing the table by objKaiinn.Div. A suffix is appended only when the code, the
    ''' exact name and, where tested, the sub-code all match; otherwise the name comes back
    ''' unchanged. Example: Div 0, code 12, name 当座預金 and sub-code 99 give 当座預金預入, while sub-code 98
    ''' gives 当座預金引出.
    ''' </summary>
    Public Function fnGetInputKamokuName( _
                      kamokucd As Integer, _
                      hojyocd As Integer, _
                      kamokuname As String, _
                      ByRef inpKamokuName As String) As Integer

        ' Div 0 is the member type that cmdConf_Click shows as 0:一般. Any other value, shown as
        ' 1:不動産, uses the Else table, where the same code can name a different account (code 34 is
        ' 買掛金 here but 未払金 there). A row renamed in the grid misses every test, since each test
        ' also compares the name text.
        If objKaiinn.Div = 0 Then
            If kamokucd = 12 And _
               kamokuname = "当座預金" And _
               hojyocd = 98 Then
                inpKamokuName = kamokuname & "引出"
            ElseIf kamokucd = 12 And _
                   kamokuname = "当座預金" And _
                   hojyocd = 99 Then
                inpKamokuName = kamokuname & "預入"
            ElseIf kamokucd = 14 And _
                   kamokuname = "その他の預金" And _
                   hojyocd = 98 Then
                inpKamokuName = kamokuname & "引出"
            ElseIf kamokucd = 14 And _
                   kamokuname = "その他の預金" And _
                   hojyocd = 99 Then
                inpKamokuName = kamokuname & "預入"
            ElseIf kamokucd = 16 And _
                   kamokuname = "売掛金" Then
                ' Codes 16, 34 and 36 here ignore the sub-code, so every row of those accounts
                ' gains the suffix.
                inpKamokuName = kamokuname & "入金"
            ElseIf kamokucd = 34 And _
                   kamokuname = "買掛金" Then
                inpKamokuName = kamokuname & "支払"
            ElseIf kamokucd = 35 And _
                   kamokuname = "借入金" And _
                   hojyocd = 98 Then
                ' For 借入金 and 預り金 with sub-code 98 the name is kept as is; only sub-code 99 gains
                ' a suffix.
                inpKamokuName = kamokuname
            ElseIf kamokucd = 35 And _
                   kamokuname = "借入金" And _
                   hojyocd = 99 Then
                inpKamokuName = kamokuname & "返済"
            ElseIf kamokucd = 36 And _
                   kamokuname = "未払金" Then
                inpKamokuName = kamokuname & "支払"
            ElseIf kamokucd = 38 And _
                   kamokuname = "預り金" And _
                   hojyocd = 98 Then
                inpKamokuName = kamokuname
            ElseIf kamokucd = 38 And _
                   kamokuname = "預り金" And _
                   hojyocd = 99 Then
                inpKamokuName = kamokuname & "支払"
            Else
                ' Unmatched combinations fall back to the plain name, so inpKamokuName is always
                ' assigned.
                inpKamokuName = kamokuname
            End If
        Else
            If kamokucd = 12 And _
               kamokuname = "普通預金" And _
               hojyocd = 98 Then
                inpKamokuName = kamokuname & "引出"
            ElseIf kamokucd = 12 And _
                   kamokuname = "普通預金" And _
                   hojyocd = 99 Then
                inpKamokuName = kamokuname & "預入"
            ElseIf kamokucd = 14 And _
                   kamokuname = "その他の預金" And _
                   hojyocd = 98 Then
                inpKamokuName = kamokuname & "引出"
            ElseIf kamokucd = 14 And _
                   kamokuname = "その他の預金" And _
                   hojyocd = 99 Then
                inpKamokuName = kamokuname & "預入"
            ElseIf kamokucd = 17 And _
                   kamokuname = "未収金" Then
                inpKamokuName = kamokuname & "入金"
            ElseIf kamokucd = 33 And _
                   kamokuname = "借入金" And _
                   hojyocd = 98 Then
                inpKamokuName = kamokuname
            ElseIf kamokucd = 33 And _
                   kamokuname = "借入金" And _
                   hojyocd = 99 Then
                inpKamokuName = kamokuname & "返済"
            ElseIf kamokucd = 34 And _
                   kamokuname = "未払金" Then
                inpKamokuName = kamokuname & "支払"
            ElseIf kamokucd = 35 And _
                   kamokuname = "保証金・敷金" And _
                   hojyocd = 98 Then
                ' In this table 保証金・敷金 gains a suffix for both sub-code 98 and sub-code 99.
                inpKamokuName = kamokuname & "入金"
            ElseIf kamokucd = 35 And _
                   kamokuname = "保証金・敷金" And _
                   hojyocd = 99 Then
                inpKamokuName = kamokuname & "返却"
            ElseIf kamokucd = 36 And _
                   kamokuname = "預り金" And _
                   hojyocd = 98 Then
                inpKamokuName = kamokuname
            ElseIf kamokucd = 36 And _
                   kamokuname = "預り金" And _
                   hojyocd = 99 Then
                inpKamokuName = kamokuname & "支払"
            Else
                inpKamokuName = kamokuname
            End If
        End If

        ' Every path returns 0, so callers need not inspect the result.
        Return 0
    End Function

    '============================================= 
    ' 機能     :　選択された会員で指定される科目一覧表の補助科目を
    '          :　削除する。
    ' 返り値   :　 0 正常終了
    '            　-1 データベースエラー
    '============================================= 
    Public Function fnDeleteKamoku( _
              ByVal cn As OleDb.OleDbConnection, _
              ByVal tran As OleDb.OleDbTransaction) As Integer


        ' Removes every MST_KAMOKU row of the current member number and branch number inside the
        ' caller's transaction. The deletion becomes permanent only if the caller commits;
        ' fnSaveData rolls it back when the following inserts fail. The member and branch numbers
        ' are concatenated into the SQL as numeric literals.
        Dim com As OleDb.OleDbCommand
        Dim strSQL As String

        '削除用ＳＱＬ文の作成
        strSQL = "Delete From MST_KAMOKU "
        strSQL = strSQL & " Where KAIINN_NO = " & objKaiinn.KaiinnNo
        strSQL = strSQL & " And KAIINN_SNO = " & objKaiinn.KaiinnSno

        'MST_KAMOKU削除処理
        Try
            com = New OleDb.OleDbCommand(strSQL, cn)
            ' When the connection has a pending local transaction, OLE DB commands must be
            ' enlisted in it or they fail to execute.
            com.Transaction = tran
            com.ExecuteNonQuery()
        Catch ex As Exception
            ' The error text is shown here and -1 is returned; the caller then rolls back and
            ' shows its own message as well.
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End Try

        Return 0

    End Function

    '============================================= 
    ' 機能     :　入力された情報を科目一覧表の補助科目に登録する。
    ' 返り値   :　 0 正常終了
    '            　-1 データベースエラー
    '============================================= 
    Public Function fnInsertKamoku( _
              ByVal cn As OleDb.OleDbConnection, _
              ByVal tran As OleDb.OleDbTransaction) As Integer

        ' Turns each grid row into one MST_KAMOKU insert run in the caller's transaction, stopping
        ' with -1 at the first failure. Column 0 is the account code and column 1 the sub-code.
        ' Example: "16" and "2" give MKAMOKU_CD 1602, KAMOKU_CD 16 and HOJYO_CD 2. Values go into
        ' the SQL text as literals and names pass through VC2. Each name column is filled only
        ' where its matching number column is above "0".
        Dim Sp_Kamoku As FarPoint.Win.Spread.SheetView
        Dim com As OleDb.OleDbCommand
        Dim strKamokuName As String
        Dim strSQL As String
        Dim servRet As Integer
        Dim MKamokuCd As String
        Dim KamokuCd As String
        Dim HojyoCd As Integer
        Dim KamokuName As String
        Dim MKamokuCdKei As String
        Dim KamokuNameKei As String

        Sp_Kamoku = sprdKamokuItiran.Sheets(0)
        strKamokuName = ""

        ' MKamokuCdKei and KamokuNameKei remember the code and the name of the row that started
        ' the current run of equal column 0 values. Row 0 seeds them, and they move on after an
        ' insert whenever column 0 changes.
        MKamokuCdKei = ""
        KamokuNameKei = ""
        For Row As Integer = 0 To Sp_Kamoku.RowCount - 1

            MKamokuCd = NCK(Sp_Kamoku.Cells(Row, 0).Value, "0")
            KamokuCd = NCK(Sp_Kamoku.Cells(Row, 1).Value, "0")
            KamokuName = NCK(Sp_Kamoku.Cells(Row, 2).Value, "")
            ' HojyoCd here is column 17, which fnDataSelect fills from KAMOKU_YOBI5 and uses to
            ' hide rows; it is not the sub-code in column 1.
            HojyoCd = NCK(Sp_Kamoku.Cells(Row, 17).Value, "0")

            If Row = 0 Then
                MKamokuCdKei = MKamokuCd
                KamokuNameKei = KamokuName
            End If

            strSQL = "Insert Into MST_KAMOKU ("

            strSQL = strSQL & "KAIINN_NO,"
            strSQL = strSQL & "KAIINN_SNO,"
            strSQL = strSQL & "MKAMOKU_CD,"
            strSQL = strSQL & "KAMOKU_CD,"
            strSQL = strSQL & "HOJYO_CD,"
            strSQL = strSQL & "KAMOKU_NAME,"
            strSQL = strSQL & "KAMOKU_ZAN,"
            strSQL = strSQL & "KAMOKU_HOJYO,"
            strSQL = strSQL & "KAMOKU_KISYUZAN,"

            strSQL = strSQL & "KAMOKU_INPGNO,"
            strSQL = strSQL & "KAMOKU_TAIGNO,"
            strSQL = strSQL & "KAMOKU_SONGNO,"
            strSQL = strSQL & "KAMOKU_SYUGNO,"

            strSQL = strSQL & "KAMOKU_INPNAME,"
            strSQL = strSQL & "KAMOKU_TAINAME,"
            strSQL = strSQL & "KAMOKU_SONNAME,"
            strSQL = strSQL & "KAMOKU_SYUNAME,"

            strSQL = strSQL & "KAMOKU_YOBI1,"
            strSQL = strSQL & "KAMOKU_YOBI2,"
            strSQL = strSQL & "KAMOKU_YOBI3,"
            strSQL = strSQL & "KAMOKU_YOBI4,"
            strSQL = strSQL & "KAMOKU_YOBI5,"

            strSQL = strSQL & "KAMOKU_ZEIKUBUN"

            strSQL = strSQL & ") VALUES ("

            strSQL = strSQL & objKaiinn.KaiinnNo & ","
            strSQL = strSQL & objKaiinn.KaiinnSno & ","
            strSQL = strSQL & MKamokuCd & Format(CInt(KamokuCd), "00") & ","
            strSQL = strSQL & MKamokuCd & ","
            strSQL = strSQL & CInt(KamokuCd) & ","
            ' A row whose column 17 is 1 is stored under the name of the row that opened its run.
            ' Example: a hidden 16/01 row following 16/00 売掛金 is stored as 売掛金. The substituted
            ' name also feeds the other name columns below.
            If HojyoCd = 1 Then
                KamokuName = KamokuNameKei
            End If
            strSQL = strSQL & VC2(KamokuName) & ","
            ' Columns 7, 8 and 3 supply KAMOKU_ZAN, KAMOKU_HOJYO and KAMOKU_KISYUZAN. Column 8
            ' holds the flag that fnCheckInput has just recomputed, and column 3 any balance it
            ' summed for a parent row.
            strSQL = strSQL & NCK(Sp_Kamoku.Cells(Row, 7).Value, "0") & ","
            strSQL = strSQL & NCK(Sp_Kamoku.Cells(Row, 8).Value, "0") & ","
            strSQL = strSQL & NCK(Sp_Kamoku.Cells(Row, 3).Value, "0") & ","

            ' Columns 9 to 12 go to KAMOKU_INPGNO, KAMOKU_TAIGNO, KAMOKU_SONGNO and KAMOKU_SYUGNO,
            ' the same fields fnDataSelect read into them.
            strSQL = strSQL & NCK(Sp_Kamoku.Cells(Row, 9).Value, "0") & ","
            strSQL = strSQL & NCK(Sp_Kamoku.Cells(Row, 10).Value, "0") & ","
            strSQL = strSQL & NCK(Sp_Kamoku.Cells(Row, 11).Value, "0") & ","
            strSQL = strSQL & NCK(Sp_Kamoku.Cells(Row, 12).Value, "0") & ","

            ' The test compares strings, so values such as "3" or "12" count as set and "0" writes
            ' NULL. Only KAMOKU_INPNAME gets the adjusted name from fnGetInputKamokuName; the
            ' other three name columns take the row's name as is.
            If NCK(Sp_Kamoku.Cells(Row, 9).Value, "0") > "0" Then
                ' Column 0 and column 1 are passed as the account code and the sub-code; the
                ' string code converts implicitly to the Integer parameter.
                servRet = fnGetInputKamokuName(MKamokuCd, KamokuCd, KamokuName, strKamokuName)
                strSQL = strSQL & VC2(strKamokuName) & ","
            Else
                strSQL = strSQL & "NULL,"
            End If

            If NCK(Sp_Kamoku.Cells(Row, 10).Value, "0") > "0" Then
                strSQL = strSQL & VC2(KamokuName) & ","
            Else
                strSQL = strSQL & "NULL,"
            End If
            If NCK(Sp_Kamoku.Cells(Row, 11).Value, "0") > "0" Then
                strSQL = strSQL & VC2(KamokuName) & ","
            Else
                strSQL = strSQL & "NULL,"
            End If
            If NCK(Sp_Kamoku.Cells(Row, 12).Value, "0") > "0" Then
                strSQL = strSQL & VC2(KamokuName) & ","
            Else
                strSQL = strSQL & "NULL,"
            End If

            ' Columns 13 to 17 map to KAMOKU_YOBI1 to KAMOKU_YOBI5. An empty cell becomes NULL and
            ' anything else is written unquoted, so these cells have to hold numbers.
            If NCK(Sp_Kamoku.Cells(Row, 13).Value, "") = "" Then
                strSQL = strSQL & "NULL" & ","
            Else
                strSQL = strSQL & NCK(Sp_Kamoku.Cells(Row, 13).Value, "") & ","
            End If
            If NCK(Sp_Kamoku.Cells(Row, 14).Value, "") = "" Then
                strSQL = strSQL & "NULL" & ","
            Else
                strSQL = strSQL & NCK(Sp_Kamoku.Cells(Row, 14).Value, "") & ","
            End If
            If NCK(Sp_Kamoku.Cells(Row, 15).Value, "") = "" Then
                strSQL = strSQL & "NULL" & ","
            Else
                strSQL = strSQL & NCK(Sp_Kamoku.Cells(Row, 15).Value, "") & ","
            End If
            If NCK(Sp_Kamoku.Cells(Row, 16).Value, "") = "" Then
                strSQL = strSQL & "NULL" & ","
            Else
                strSQL = strSQL & NCK(Sp_Kamoku.Cells(Row, 16).Value, "") & ","
            End If
            If NCK(Sp_Kamoku.Cells(Row, 17).Value, "") = "" Then
                strSQL = strSQL & "NULL" & ","
            Else
                strSQL = strSQL & NCK(Sp_Kamoku.Cells(Row, 17).Value, "") & ","
            End If

            ' Column 4 holds the tax code. The combo set up in frmJ200_Load stores the item-data
            ' code there, not the visible text.
            strSQL = strSQL & NCK(Sp_Kamoku.Cells(Row, 4).Value, "0")

            strSQL = strSQL & ")"

            'MST_KAMOKU登録処理
            Try
                com = New OleDb.OleDbCommand(strSQL, cn)
                com.Transaction = tran
                com.ExecuteNonQuery()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return -1
            End Try

            ' The run markers advance only after the insert, so the row that opens a new run is
            ' stored under its own name.
            If MKamokuCd <> MKamokuCdKei Then
                MKamokuCdKei = MKamokuCd
                KamokuNameKei = KamokuName
            End If
        Next

        'SUCCESS
        Return 0

    End Function

    '============================================= 
    ' 機能     :　科目一覧表設定内容の入力をチェックする。
    ' 返り値   :　 0 異常なし
    '            　-1 異常あり
    ' 機能説明 :　現在表示されている会員、対象年度の
    '          :　科目一覧を画面設定への入力チェック
    '============================================= 
    Public Function fnCheckInput(ByRef errRow As Integer) As Integer
        ' Walks the grid from top to bottom, rejecting the first row that fails and reporting it
        ' through errRow. As a side effect it rewrites two columns. Column 8 becomes 1 on a
        ' sub-code 00 row followed by a row of the same account whose column 17 is not 1, and 0
        ' otherwise. Such a flagged row's column 3 becomes the sum of the balances of the rows
        ' below that share its code. A flagged row is rejected when journal entries or counterpart
        ' data already use it. Returns 0 when every row passes, otherwise -1.
        Dim cn As New OleDb.OleDbConnection
        Dim com As OleDb.OleDbCommand
        Dim rec As OleDb.OleDbDataReader
        Dim strSQL As String
        Dim KamokuCd As String
        Dim HojyoCd As String
        Dim ret As Integer

        Dim MKamokuCd As String
        Dim chkKamokuZan As Decimal
        Dim sumKamokuZan As Decimal

        Dim Sp_Kamoku As FarPoint.Win.Spread.SheetView

        Sp_Kamoku = sprdKamokuItiran.Sheets(0)

        cn.ConnectionString = _
              "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        errRow = -1

        For Row As Integer = 0 To Sp_Kamoku.RowCount - 1
            ' The local names differ from the fields: column 0 is the account code, column 1 the
            ' sub-code and column 2 the name.
            MKamokuCd = NCK(Sp_Kamoku.Cells(Row, 0).Value, "")
            HojyoCd = NCK(Sp_Kamoku.Cells(Row, 1).Value, "")
            KamokuCd = NCK(Sp_Kamoku.Cells(Row, 2).Value, "")
            'コードは入っているか？
            If HojyoCd = "" Then
                MessageBox.Show("コードが入力されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                errRow = Row
                Return -1
            End If
            '補助は2桁以内か？
            If Len(HojyoCd) > 2 Then
                MessageBox.Show("補助コードは2桁で指定して下さい。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                errRow = Row
                Return -1
            End If
            '2桁に強制的に上げる
            MKamokuCd = Format(Val(MKamokuCd), "00")
            ' Both codes are normalised to two digits, so "5" and "05" compare equal below. Val of
            ' non-numeric text gives 0, which formats as "00".
            HojyoCd = Format(Val(HojyoCd), "00")
            '最後の行以外
            If Row <> Sp_Kamoku.RowCount - 1 Then
                ' The last row has no successor, so its column 8 keeps the value loaded or set by
                ' the add-row button. Example: 16/00 followed by 16/01 gets 1. 16/00 followed by
                ' 17/00, or by a 16 row whose column 17 is 1, gets 0.
                If HojyoCd = "00" And _
                    MKamokuCd = Format(CInt(Sp_Kamoku.Cells(Row + 1, 0).Value), "00") And _
                    Format(CInt(Sp_Kamoku.Cells(Row + 1, 17).Value), "0") <> "1" Then
                    '次の行の補助の最後が"00"でない場合
                    Sp_Kamoku.Cells(Row, 8).Value = "1"
                Else
                    Sp_Kamoku.Cells(Row, 8).Value = "0"
                End If
            End If
            'すでに使われている科目か？
            If Sp_Kamoku.Cells(Row, 8).Value = "1" Then
                ' Only rows flagged as having sub-accounts are checked. The combined code, such as
                ' 1600, is looked up as a debit or credit code in DAT_SIWAKE. Any match stops the
                ' save, and the message asks the user to remove those entries before creating
                ' sub-accounts.
                Dim MsgStr As String
                'DBコネクト
                strSQL = "Select * from DAT_SIWAKE"
                strSQL = strSQL & "  Where KAIINN_NO=" & objKaiinn.KaiinnNo
                strSQL = strSQL & " and KAIINN_SNO=" & objKaiinn.KaiinnSno
                strSQL = strSQL & " and (KARI_MKAMOKU_CD=" & MKamokuCd & HojyoCd
                strSQL = strSQL & "  Or KASI_MKAMOKU_CD = " & MKamokuCd & HojyoCd & ")"
                Try
                    ' The connection is opened once per flagged row, so the Close after the read
                    ' has to run before the next flagged row opens it again.
                    cn.Open()
                    com = New OleDb.OleDbCommand(strSQL, cn)
                    rec = com.ExecuteReader()

                    If rec.Read Then
                        'エラー
                        MsgStr = "科目コード" & MKamokuCd & HojyoCd & "は仕訳データが存在します。" & vbCrLf
                        MsgStr = MsgStr & "仕訳データを削除してからでないと、補助科目は作成できません。"
                        MessageBox.Show(MsgStr, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        errRow = Row
                        Return -1
                    End If
                    cn.Close()
                Catch ex As Exception
                    ' A database failure returns -1 without a message and leaves errRow at -1.
                    Return -1
                End Try
                '相手先台帳にある科目は削除不可
                ret = fnchkAiteAriKamoku( _
                                objKaiinn.KaiinnNo, _
                                objKaiinn.KaiinnSno, _
                                MKamokuCd)
                ' Only the two-digit account code is passed here. A result of 1 means counterpart
                ' data exists for it, and -1 means the check itself failed.
                If ret = 1 Then
                    MsgStr = "科目コード" & MKamokuCd & HojyoCd & "は相手先データが存在します。" & vbCrLf
                    MsgStr = MsgStr & "相手先データを削除してからでないと、補助科目は作成できません。"
                    MessageBox.Show(MsgStr, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    errRow = Row
                    Return -1

                ElseIf ret = -1 Then
                    Return -1
                End If
                '科目残を計算する。
                If Row <> Sp_Kamoku.RowCount - 1 Then
                    ' Sums column 3 of the consecutive rows below that share this account code and
                    ' writes the total into the parent row, replacing anything typed there.
                    ' Example: 16/00 above 16/01 at 1,000 and 16/02 at 500 becomes 1,500. The loop
                    ' body runs before its test, and the row below exists because this row is not
                    ' the last.
                    sumKamokuZan = 0
                    Dim i As Integer = 1
                    Do
                        If MKamokuCd = _
                           Format(CInt(Sp_Kamoku.Cells(Row + i, 0).Value), "00") Then
                            chkKamokuZan = NCK(Sp_Kamoku.Cells(Row + i, 3).Value, "0")
                            sumKamokuZan = chkKamokuZan + sumKamokuZan
                        Else
                            Exit Do
                        End If
                        i = i + 1
                    Loop While (Row + i < Sp_Kamoku.RowCount)
                    Sp_Kamoku.Cells(Row, 3).Value = sumKamokuZan
                End If
            End If
        Next Row

        Return 0
    End Function

    '============================================= 
    ' 機能     :　借方残高計・貸方残高計を計算して表示する。
    '============================================= 
    Public Sub TotalCalc(ByRef lskei As Decimal, ByRef lfKei As Decimal)
        ' Counts only rows with sub-code "00", so sub-account balances reach the totals through
        ' their parent row, which fnCheckInput has summed. Column 7 "0" sends a balance to the
        ' debit total. Otherwise the "53" row is held apart as capital, and the rest go to the
        ' credit total. The labels show the debit total and the credit total plus capital, while
        ' the ByRef results leave capital out. Example: debit 900, credit 300 and capital 600 show
        ' 900 and 900 but return 900 and 300.
        Dim genKin As Decimal
        Dim i As Integer
        Dim zan As Decimal
        Dim Sp_Kamoku As FarPoint.Win.Spread.SheetView

        Sp_Kamoku = sprdKamokuItiran.Sheets(0)

        lskei = 0
        lfKei = 0
        For i = 0 To Sp_Kamoku.RowCount - 1
            zan = Sp_Kamoku.Cells(i, 3).Value
            ' A "53" row whose column 7 is "0" lands in the debit total, because that test comes
            ' first.
            If Sp_Kamoku.Cells(i, 1).Value = "00" Then
                If Sp_Kamoku.Cells(i, 7).Value = "0" Then
                    lskei = lskei + zan
                ElseIf Sp_Kamoku.Cells(i, 0).Value = "53" Then
                    '元入金
                    genKin = zan
                Else
                    lfKei = lfKei + zan
                End If
            End If
        Next i

        lblKariZanKei.Text = Format(lskei, "#,##0")
        lblKasiZanKei.Text = Format(lfKei + genKin, "#,##0")
    End Sub

    '======================================================
    ' 機能      特定会員の科目一覧、科目設定をデータベース
    '         　より取得し、画面上に表示する                                       
    ' 返り値    0: 取得 Or 1 : データが一件もない
    '          -1: DB処理でエラー。
    '======================================================
    Public Function fnDataSelect() As Integer
        ' Reloads the grid from MST_KAIINN joined to MST_KAMOKU for objKaiinn's member and branch,
        ' ordered by MKAMOKU_CD. It clears the sheet first and appends one row per record. Returns
        ' 1 when no rows came back, -1 on any exception, and 0 otherwise.
        Dim cn As New OleDb.OleDbConnection
        Dim com As OleDb.OleDbCommand
        Dim rec As OleDb.OleDbDataReader
        Dim strSQL As String
        Dim ZankinKbn As String
        Dim Commandstr() As String

        Dim Sp_Kamoku As FarPoint.Win.Spread.SheetView

        ' Index 0 of GetCommandLineArgs is the program itself, so Commandstr(1) below is the first
        ' argument; the program has to be started with at least one.
        Commandstr = System.Environment.GetCommandLineArgs()

        Sp_Kamoku = sprdKamokuItiran.Sheets(0)

        cn.ConnectionString = _
            "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        strSQL = ""
        strSQL = strSQL & "Select "
        strSQL = strSQL & "A.KAIINN_NO,"
        strSQL = strSQL & "A.KAIINN_SNO,"
        strSQL = strSQL & "A.KAIINN_DIV,"
        strSQL = strSQL & "A.KAIINN_OUT,"
        strSQL = strSQL & "A.KAIINN_NAME,"
        strSQL = strSQL & "A.KAIINN_ADD1,"
        strSQL = strSQL & "A.KAIINN_ADD2,"
        strSQL = strSQL & "A.KAIINN_SYOUGOU,"
        strSQL = strSQL & "A.KAIINN_NEN,"

        strSQL = strSQL & "B.MKAMOKU_CD,"
        strSQL = strSQL & "B.KAMOKU_CD,"
        strSQL = strSQL & "B.HOJYO_CD,"
        strSQL = strSQL & "B.KAMOKU_NAME,"
        strSQL = strSQL & "B.KAMOKU_ZAN,"
        strSQL = strSQL & "B.KAMOKU_HOJYO,"
        strSQL = strSQL & "B.KAMOKU_KISYUZAN,"

        strSQL = strSQL & "B.KAMOKU_INPGNO,"
        strSQL = strSQL & "B.KAMOKU_TAIGNO,"
        strSQL = strSQL & "B.KAMOKU_SONGNO,"
        strSQL = strSQL & "B.KAMOKU_SYUGNO,"

        strSQL = strSQL & "B.KAMOKU_INPNAME,"
        strSQL = strSQL & "B.KAMOKU_TAINAME,"
        strSQL = strSQL & "B.KAMOKU_SONNAME,"
        strSQL = strSQL & "B.KAMOKU_SYUNAME,"

        strSQL = strSQL & "B.KAMOKU_YOBI1,"
        strSQL = strSQL & "B.KAMOKU_YOBI2,"
        strSQL = strSQL & "B.KAMOKU_YOBI3,"
        strSQL = strSQL & "B.KAMOKU_YOBI4,"
        strSQL = strSQL & "B.KAMOKU_YOBI5,"

        strSQL = strSQL & "B.KAMOKU_ZEIKUBUN"

        strSQL = strSQL & " From MST_KAIINN A,MST_KAMOKU B "
        strSQL = strSQL & " Where A.KAIINN_NO = " & objKaiinn.KaiinnNo
        strSQL = strSQL & " And A.KAIINN_SNO = " & objKaiinn.KaiinnSno
        strSQL = strSQL & " And A.KAIINN_NO = B.KAIINN_NO"
        strSQL = strSQL & " And A.KAIINN_SNO = B.KAIINN_SNO"
        strSQL = strSQL & " Order By B.MKAMOKU_CD"

        Try

            'DB接続
            cn.Open()

            com = New OleDb.OleDbCommand(strSQL, cn)
            rec = com.ExecuteReader

            ' The same sheet is reused whenever the branch changes, so it has to be emptied first.
            Sp_Kamoku.RowCount = 0

            While rec.Read()

                Sp_Kamoku.RowCount = Sp_Kamoku.RowCount + 1
                ' Codes are shown as two digits (a stored 5 shows as "05"), which is the form that
                ' TotalCalc, fnCheckInput and the delete button compare against.
                Sp_Kamoku.Cells(Sp_Kamoku.RowCount - 1, 0).Value = _
                    Format(CInt(NCK(rec("KAMOKU_CD").ToString, "0")), "00")
                Sp_Kamoku.Cells(Sp_Kamoku.RowCount - 1, 1).Value = _
                    Format(CInt(NCK(rec("HOJYO_CD").ToString, "0")), "00")
                Sp_Kamoku.Cells(Sp_Kamoku.RowCount - 1, 2).Value = _
                    NCK(rec("KAMOKU_NAME").ToString, "")
                Sp_Kamoku.Cells(Sp_Kamoku.RowCount - 1, 3).Value = _
                    NCK(rec("KAMOKU_KISYUZAN").ToString, "0")
                Sp_Kamoku.Cells(Sp_Kamoku.RowCount - 1, 4).Value = _
                    NCK(rec("KAMOKU_ZEIKUBUN").ToString, "0")
                'YOBI4=科目区分
                Select Case NCK(rec("KAMOKU_YOBI4").ToString, "0")
                    Case "4"
                        ZankinKbn = "資産"
                    Case "5"
                        ZankinKbn = "負債"
                    Case "1"
                        ZankinKbn = "売上･原価"
                    Case "2"
                        ZankinKbn = "経費"
                    Case "3"
                        ZankinKbn = "各種引当金"
                    Case Else
                        ZankinKbn = ""
                End Select
                Sp_Kamoku.Cells(Sp_Kamoku.RowCount - 1, 5).Value = ZankinKbn
                ' Columns 7 to 17 are hidden at load and hold the stored fields, so fnInsertKamoku
                ' can write them back.
                Sp_Kamoku.Cells(Sp_Kamoku.RowCount - 1, 7).Value = _
                    NCK(rec("KAMOKU_ZAN").ToString, "0")
                Sp_Kamoku.Cells(Sp_Kamoku.RowCount - 1, 8).Value = _
                    NCK(rec("KAMOKU_HOJYO").ToString, "0")

                Sp_Kamoku.Cells(Sp_Kamoku.RowCount - 1, 9).Value = _
                    NCK(rec("KAMOKU_INPGNO").ToString, "0")

                Sp_Kamoku.Cells(Sp_Kamoku.RowCount - 1, 11).Value = _
                    NCK(rec("KAMOKU_SONGNO").ToString, "0")

                Sp_Kamoku.Cells(Sp_Kamoku.RowCount - 1, 12).Value = _
                    NCK(rec("KAMOKU_SYUGNO").ToString, "0")

                Sp_Kamoku.Cells(Sp_Kamoku.RowCount - 1, 10).Value = _
                    NCK(rec("KAMOKU_TAIGNO").ToString, "0")

                Sp_Kamoku.Cells(Sp_Kamoku.RowCount - 1, 13).Value = _
                    NCK(rec("KAMOKU_YOBI1").ToString, "0")

                Sp_Kamoku.Cells(Sp_Kamoku.RowCount - 1, 14).Value = _
                    NCK(rec("KAMOKU_YOBI2").ToString, "0")

                Sp_Kamoku.Cells(Sp_Kamoku.RowCount - 1, 15).Value = _
                    NCK(rec("KAMOKU_YOBI3").ToString, "0")

                Sp_Kamoku.Cells(Sp_Kamoku.RowCount - 1, 16).Value = _
                    NCK(rec("KAMOKU_YOBI4").ToString, "0")

                Sp_Kamoku.Cells(Sp_Kamoku.RowCount - 1, 17).Value = _
                    NCK(rec("KAMOKU_YOBI5").ToString, "0")

                'データに関係なく科目が設定される項目
                If Commandstr(1) = "1" Then
                    '科目
                    If Sp_Kamoku.Cells(Sp_Kamoku.RowCount - 1, 1).Value = "00" Then
                        ' When the first argument is "1", columns 0 to 5 of parent rows are
                        ' locked. cmdConf_Click then also locks the balance and tax columns for
                        ' every row.
                        Sp_Kamoku.Cells(Sp_Kamoku.RowCount - 1, 0, Sp_Kamoku.RowCount - 1, 5).Locked = True
                    End If
                    '開業費
                    If objKaiinn.Div = 0 And ( _
                        NCK(rec("MKAMOKU_CD").ToString, "0") = "5501" Or _
                        NCK(rec("MKAMOKU_CD").ToString, "0") = "5502" Or _
                        NCK(rec("MKAMOKU_CD").ToString, "0") = "5504") Then
                        ' For Div 0 the 5501, 5502 and 5504 rows are locked as well; cmdDel_Click
                        ' refuses to delete the same three.
                        Sp_Kamoku.Cells(Sp_Kamoku.RowCount - 1, 0, Sp_Kamoku.RowCount - 1, 5).Locked = True
                    End If
                End If

                ' Rows whose YOBI5 is "1" stay in the grid and are saved, but they are not shown.
                If NCK(rec("KAMOKU_YOBI5").ToString, "0") = "1" Then
                    Sp_Kamoku.Rows(Sp_Kamoku.RowCount - 1).Visible = False
                End If

            End While

            'データがなかったら・・・
            If Sp_Kamoku.RowCount = 0 Then
                Return 1
            End If

        Catch ex As Exception
            ' Any exception, whether from the database or from reading Commandstr(1), gives -1.
            Return -1
        End Try

        Return 0

    End Function

    '============================================= 
    ' 機能     : 会員の表示を行う。
    '          : 会員の科目一覧表示を行う。
    '============================================= 
    Private Sub cmdConf_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles cmdConf.Click

        ' Confirms the branch number typed in txtSNo. It looks up the member info, fills the
        ' member labels, loads the grid and totals, and then switches the form from branch entry
        ' to editing. Every failure leaves the form in branch entry with the text selected. The
        ' labels and fnDataSelect read objKaiinn after the fnApp_GetKaiinnInfo lookup.
        Dim Commandstr() As String

        Commandstr = System.Environment.GetCommandLineArgs()

        Dim ret As Integer
        Dim Msgstr As String

        If Trim(txtSNo.Text) = "" Then
            Msgstr = _
               "枝番が指定されていません。"
            MessageBox.Show(Msgstr, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSNo.SelectAll()
            txtSNo.Focus()
            Exit Sub
        End If

        ret = fnApp_GetKaiinnInfo(objKaiinn.KaiinnNo, txtSNo.Text)

        If ret <> 0 Then
            Msgstr = _
               "指定した枝番のデータはありません。"
            MessageBox.Show(Msgstr, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSNo.SelectAll()
            txtSNo.Focus()
            Exit Sub
        End If

        If objKaiinn.Div = 0 Then
            lblDiv.Text = "0:一般"
        Else
            lblDiv.Text = "1:不動産"
        End If
        lblSyougou.Text = objKaiinn.Syougou
        If objKaiinn.Out = 0 Then
            lblOut.Text = "0:簡易"
        Else
            lblOut.Text = "1:複式"
        End If
        ' A Zeikubun value other than 0, 1 or 2 leaves the label unchanged.
        If objKaiinn.Zeikubun = 0 Then
            lblZeikubun.Text = "0:なし"
        ElseIf objKaiinn.Zeikubun = 1 Then
            lblZeikubun.Text = "1:簡易"
        ElseIf objKaiinn.Zeikubun = 2 Then
            lblZeikubun.Text = "2:一般"
        End If

        Me.Cursor = Cursors.WaitCursor

        ret = fnDataSelect()
        ' ＤＢエラー
        If ret = -1 Then
            MessageBox.Show("データを表示できません", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSNo.SelectAll()
            txtSNo.Focus()
            Me.Cursor = Cursors.Default
            Exit Sub
            ' 該当データなし
        ElseIf ret = 1 Then
            Beep()
            MessageBox.Show("該当データはありません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSNo.SelectAll()
            txtSNo.Focus()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Me.Cursor = Cursors.Default

        'データに関係なく科目が設定される項目
        If Commandstr(1) = "1" Then
            ' In this mode the opening-balance and tax-code columns become read-only for every
            ' row, not only for parent rows.
            sprdKamokuItiran.Sheets(0).Columns(3, 4).Locked = True
        End If
        '借方・貸方残高計を画面に表示する。
        Dim sKei As Decimal
        Dim fKei As Decimal
        ' Only the label update is needed here; the returned totals are not used.
        TotalCalc(sKei, fKei)

        txtSNo.Enabled = False
        cmdConf.Enabled = False
        cmdUp.Enabled = True
        cmdDel.Enabled = True
        cmdPrint.Enabled = True
        sprdKamokuItiran.Enabled = True
        cmdEdabanHenkou.Enabled = True

        ' Input starts with the IME on to match the name column selected below. LeaveCell switches
        ' the IME as the user moves between cells.
        sprdKamokuItiran.ImeMode = Windows.Forms.ImeMode.On
        Me.ActiveControl = sprdKamokuItiran
        sprdKamokuItiran.Sheets(0).SetActiveCell(0, 2)
        ' The freshly loaded grid counts as saved.
        gChangeItemF = 0

    End Sub

    ''' <summary>
    ''' Offers a save when edits are pending. Closing is cancelled only when the save stopped on an
    ''' input error (1). After a database error (-1), or when the save is declined, the form closes
    ''' without saving the edits.
    ''' </summary>
    Private Sub frmJ200_FormClosing( _
                sender As Object, _
                e As System.Windows.Forms.FormClosingEventArgs) _
                Handles Me.FormClosing

        Dim Sp_Kamoku As FarPoint.Win.Spread.SheetView
        Dim Msgstr As String
        Sp_Kamoku = sprdKamokuItiran.Sheets(0)

        If gChangeItemF = 1 Then
            Msgstr = "保存されていません。終了前に保存をしますか？"
            If MessageBox.Show(Msgstr, "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Dim ret As Integer = fnSaveData()
                If ret = 1 Then
                    e.Cancel = True
                End If
            End If
        End If

    End Sub

    Private Sub frmJ200_KeyDown( _
                    sender As Object, _
                    e As System.Windows.Forms.KeyEventArgs) _
                    Handles Me.KeyDown
    End Sub


    'ＥＮＴＥＲキー押下時Tabキーと同じ動きをする
    Private Sub frmJ200_KeyPress( _
                ByVal sender As Object, _
                ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                Handles Me.KeyPress

        ' Turns Enter into moving focus to the next control, except in the grid and combo
        ' controls, which handle Enter themselves; the grid's mapping is set in frmJ200_Load.
        ' Marking the key handled stops any further processing of it.
        Dim DefFlag As Boolean

        If e.KeyChar = ControlChars.Cr Then
            DefFlag = False

            If TypeOf Me.ActiveControl Is FarPoint.Win.Spread.FpSpread Or _
               TypeOf Me.ActiveControl Is FarPoint.Win.FpCombo Then
                DefFlag = True
            End If

            If DefFlag = False Then
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                e.Handled = True
            End If
        End If

    End Sub


    '===============================================
    ' 機能     :　科目一覧表設定画面を表示する。
    ' 返り値   :　なし
    '===============================================
    Private Sub frmJ200_Load( _
                    sender As System.Object, _
                    e As System.EventArgs) _
                    Handles MyBase.Load

        ' Puts the form into branch-entry mode. It ends the program if another copy with the same
        ' process name is running or if the member info cannot be read. It then creates the shared
        ' objKaiinn and objKamoku, maps Enter in the grid, hides columns 7 to 17 and fills the
        ' tax-code combo. Until a branch is confirmed, only txtSNo and cmdConf are enabled.
        Dim msgbuf As String
        Dim ret As Integer = 0

        Dim zcb As New FarPoint.Win.Spread.CellType.ComboBoxCellType
        Dim zaryItemDat(0) As String
        Dim zaryNumDat(0) As String

        Dim dt As DataTable = Nothing

        Me.Text = "青色会計ソフトVer5.0<補助科目・期首残設定>"

        '同時起動を禁止
        If System.Diagnostics.Process.GetProcessesByName( _
               System.Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then

            ' The running copy itself is counted, so a count above one means another instance. End
            ' stops the whole program at once, without raising FormClosing.
            MessageBox.Show("アプリケーションは既に起動されています。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If

        objKaiinn = New clsKaiinn
        objKamoku = New clsKamoku

        'DB情報取得
        Me.Cursor = Cursors.WaitCursor
        ' Called with empty member and branch arguments. A result of 1 ends the program with a
        ' message; any other non-zero result ends it silently.
        ret = fnApp_GetKaiinnInfo("", "")
        Me.Cursor = Cursors.Default
        If ret = 1 Then
            Beep()
            msgbuf = "会員情報がありません。"
            MessageBox.Show(msgbuf, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        ElseIf ret <> 0 Then
            End
        End If
        '全体でEnterキーで次の項目へ移動する設定
        Dim keymap7 As New FarPoint.Win.Spread.InputMap
        ' Enter moves to the next column, wrapping to the next row, both while a cell is being
        ' edited and while the grid itself has focus.
        keymap7 = sprdKamokuItiran.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
        keymap7.Put(New FarPoint.Win.Spread.Keystroke(System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextColumnWrap)
        keymap7 = sprdKamokuItiran.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
        keymap7.Put(New FarPoint.Win.Spread.Keystroke(System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextColumnWrap)

        ' These hidden columns hold the stored fields that the save writes back; printing covers
        ' only columns 0 to 5.
        sprdKamokuItiran.Sheets(0).Columns(7, 17).Visible = False

        lblNen.Text = ""
        lblKaiinnNo.Text = objKaiinn.KaiinnNo
        lblKaiinnSimei.Text = objKaiinn.Name
        lblNen.Text = objKaiinn.Nen

        txtSNo.Enabled = True
        cmdConf.Enabled = True

        sprdKamokuItiran.Enabled = False
        cmdUp.Enabled = False
        cmdDel.Enabled = False
        cmdPrint.Enabled = False
        cmdEdabanHenkou.Enabled = False

        Me.ActiveControl = txtSNo

        '税区分のコンボボックスのセット
        ret = fnApp_GetZeikubunInfo(dt)
        ' On failure or an empty table the combo is not set and column 4 keeps its previous cell
        ' type; the form still opens.
        If ret <> 0 Then
            Exit Sub
        End If

        If dt.Rows.Count = 0 Then
            Exit Sub
        End If

        For irow As Integer = 0 To dt.Rows.Count - 1
            ' Both arrays start with one element and grow by one per row; Preserve keeps the
            ' earlier entries.
            ReDim Preserve zaryItemDat(irow)
            ReDim Preserve zaryNumDat(irow)
            zaryItemDat(irow) = dt.Rows(irow).Item("ZEI_KUBUN_CD").ToString & "：" & _
                dt.Rows(irow).Item("ZEI_KUBUN").ToString
            zaryNumDat(irow) = NCK(dt.Rows(irow).Item("ZEI_KUBUN_CD").ToString, "0")
        Next irow
        zcb.Items = zaryItemDat
        zcb.ItemData = zaryNumDat
        ' With ItemData as the editor value, a cell stores the code from zaryNumDat rather than
        ' the "code：name" text, and fnInsertKamoku writes that code to KAMOKU_ZEIKUBUN.
        zcb.EditorValue = FarPoint.Win.Spread.CellType.EditorValue.ItemData
        sprdKamokuItiran.Sheets(0).Columns(4).CellType = zcb

    End Sub

    Private Sub cmdEnd_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles cmdEnd.Click
        ' Close raises FormClosing, where unsaved edits are offered for saving.
        Me.Close()
    End Sub

    Private Sub txtSNo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSNo.KeyPress
        Call fnAppChkTextBox(txtSNo, e, 1, 0)
    End Sub

    ''' <summary>
    ''' A click on the button in column 6 inserts a sub-account row under the clicked row. The new
    ''' row copies the account code, the category, the tax code and stored columns 7, 13, 15 and 16
    ''' from the clicked row and zeroes the rest, and the cursor moves to its sub-code cell. When
    ''' the first argument is "1", a parent row whose column 8 is "0" is refused. Column 8 comes
    ''' from KAMOKU_HOJYO on load and is recomputed by fnCheckInput on save.
    ''' </summary>
    Private Sub sprdKamokuItiran_ButtonClicked( _
                    ByVal sender As Object, _
                    ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) _
                    Handles sprdKamokuItiran.ButtonClicked

        Dim Commandstr() As String
        Commandstr = System.Environment.GetCommandLineArgs()


        Dim msgbuf As String

        Dim Sp_Kamoku As FarPoint.Win.Spread.SheetView

        Sp_Kamoku = sprdKamokuItiran.Sheets(0)

        If e.Column <> 6 Then
            Exit Sub
        End If

        '行追加
        If Commandstr(1) = "1" Then

            If NCK(Sp_Kamoku.Cells(e.Row, 1).Value, "0") = "00" And _
                  NCK(Sp_Kamoku.Cells(e.Row, 8).Value, "0") = "0" Then
                msgbuf = "補助科目は作成できません。"
                MessageBox.Show(msgbuf, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If


        ' The new row starts with no sub-code and no name; fnCheckInput rejects the save until
        ' column 1 is filled.
        Sp_Kamoku.AddRows(e.Row + 1, 1)

        Sp_Kamoku.Cells(e.Row + 1, 0).Value = Sp_Kamoku.Cells(e.Row, 0).Value
        Sp_Kamoku.Cells(e.Row + 1, 1).Locked = False
        Sp_Kamoku.Cells(e.Row + 1, 3).Value = "0"
        Sp_Kamoku.Cells(e.Row + 1, 7).Value = Sp_Kamoku.Cells(e.Row, 7).Value
        ' Column 8 "0" means the new row has no sub-accounts of its own, and column 17 "0" keeps
        ' it visible and stored under its own name.
        Sp_Kamoku.Cells(e.Row + 1, 8).Value = "0"
        Sp_Kamoku.Cells(e.Row + 1, 5).Value = Sp_Kamoku.Cells(e.Row, 5).Value
        Sp_Kamoku.Cells(e.Row + 1, 4).Value = Sp_Kamoku.Cells(e.Row, 4).Value

        Sp_Kamoku.Cells(e.Row + 1, 9).Value = "0"
        Sp_Kamoku.Cells(e.Row + 1, 10).Value = "0"
        Sp_Kamoku.Cells(e.Row + 1, 11).Value = "0"
        Sp_Kamoku.Cells(e.Row + 1, 12).Value = "0"
        Sp_Kamoku.Cells(e.Row + 1, 13).Value = Sp_Kamoku.Cells(e.Row, 13).Value
        Sp_Kamoku.Cells(e.Row + 1, 14).Value = "0"
        Sp_Kamoku.Cells(e.Row + 1, 15).Value = Sp_Kamoku.Cells(e.Row, 15).Value
        Sp_Kamoku.Cells(e.Row + 1, 16).Value = Sp_Kamoku.Cells(e.Row, 16).Value
        Sp_Kamoku.Cells(e.Row + 1, 17).Value = "0"

        Sp_Kamoku.SetActiveCell(e.Row + 1, 1)

    End Sub

    Private Sub sprdKamokuItiran_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprdKamokuItiran.CellClick

    End Sub

    ''' <summary>
    ''' Removes the active row from the grid after two confirmations. It refuses parent rows
    ''' (sub-code "00"), rows whose column 17 is "1", the 5501, 5502 and 5504 rows when Div is 0,
    ''' and codes used by journal entries or counterpart data. Only the grid changes here; the
    ''' stored row disappears at the next save, because fnSaveData deletes and reinserts the whole
    ''' list.
    ''' </summary>
    Private Sub cmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDel.Click
        Dim cn As New OleDb.OleDbConnection
        Dim com As OleDb.OleDbCommand
        Dim rec As OleDb.OleDbDataReader

        Dim strSQL As String
        Dim MKamokuCd As String
        Dim KamokuCd As String

        Dim Msgstr As String
        Dim ret As Integer
        Dim Sp_Kamoku As FarPoint.Win.Spread.SheetView

        Sp_Kamoku = sprdKamokuItiran.Sheets(0)

        '削除しますか？
        If MessageBox.Show("削除してよろしいですか？", "青色会計ソフトVer5.0", _
                   MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Exit Sub
        End If

        MKamokuCd = NCK(Sp_Kamoku.Cells(Sp_Kamoku.ActiveRowIndex, 0).Value, "0")
        KamokuCd = NCK(Sp_Kamoku.Cells(Sp_Kamoku.ActiveRowIndex, 1).Value, "0")

        If objKaiinn.Div = 0 Then
            ' And binds tighter than Or, so each 55 test pairs with its own sub-code. Example: 55
            ' with 01 is refused, while 56 with 01 passes this test.
            If KamokuCd = "00" Or _
               MKamokuCd = "55" And KamokuCd = "01" Or _
               MKamokuCd = "55" And KamokuCd = "02" Or _
               MKamokuCd = "55" And KamokuCd = "04" Or _
               NCK(Sp_Kamoku.Cells(Sp_Kamoku.ActiveRowIndex, 17).Value, "0") = "1" Then
                MessageBox.Show("削除することはできません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Else
            If KamokuCd = "00" Or _
               NCK(Sp_Kamoku.Cells(Sp_Kamoku.ActiveRowIndex, 17).Value, "0") = "1" Then
                MessageBox.Show("削除することはできません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        'DBコネクト
        strSQL = "Select * from DAT_SIWAKE"
        strSQL = strSQL & "  Where KAIINN_NO=" & objKaiinn.KaiinnNo
        strSQL = strSQL & " and KAIINN_SNO=" & objKaiinn.KaiinnSno
        ' The combined four-character code, such as 1602, is searched on both the debit and the
        ' credit side; a single journal row is enough to refuse the deletion.
        strSQL = strSQL & " and (KARI_MKAMOKU_CD=" & MKamokuCd & KamokuCd
        strSQL = strSQL & "  Or KASI_MKAMOKU_CD = " & MKamokuCd & KamokuCd & ")"

        cn.ConnectionString = _
              "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        Try
            cn.Open()
            com = New OleDb.OleDbCommand(strSQL, cn)
            rec = com.ExecuteReader()

            If rec.Read Then
                'エラー
                MessageBox.Show("削除しようとしている科目は仕訳データが存在します。削除することはできません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try
        '相手先台帳にある科目は削除不可
        ret = fnchkAiteAriKamoku( _
                        objKaiinn.KaiinnNo, _
                        objKaiinn.KaiinnSno, _
                        MKamokuCd & KamokuCd)
        ' Here the full four-character code is checked. A result of 1 blocks the deletion because
        ' counterpart data uses the code, and -1 is reported as a delete error.
        If ret = 1 Then
            MessageBox.Show("削除しようとしている科目は相手先データが存在します。削除することはできません。", _
                   "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        ElseIf ret = -1 Then
            MessageBox.Show("削除エラー", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Msgstr = "(コード" & MKamokuCd & KamokuCd & ")の科目が削除されます。削除してよろしいですか？"
        If MessageBox.Show(Msgstr, "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Exit Sub
        End If

        'シートから行を削除
        Sp_Kamoku.RemoveRows(Sp_Kamoku.ActiveRowIndex, 1)
        ' Marks the deletion as unsaved, so closing or switching branch prompts for a save.
        gChangeItemF = 1

    End Sub


    ''' <summary>
    ''' Asks once, then saves. Only a full success clears the unsaved flag, so after an input or
    ''' database error the close and branch-change prompts still appear.
    ''' </summary>
    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click

        Dim cn As New OleDb.OleDbConnection

        Dim msg As String
        Dim result As Integer

        Dim servret As Integer

        msg = "データを保存します。よろしいですか？"

        result = MessageBox.Show(msg, "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If result = vbNo Then
            Exit Sub
        End If

        servret = fnSaveData()

        If servret = 0 Then
            gChangeItemF = 0
        End If

    End Sub

    Private Sub sprdKamokuItiran_Change( _
                    ByVal sender As Object, _
                    ByVal e As FarPoint.Win.Spread.ChangeEventArgs) _
                    Handles sprdKamokuItiran.Change
        ' Any edit the user makes in the grid marks the data as unsaved.
        gChangeItemF = 1
    End Sub

    Private Sub sprdKamokuItiran_EditModeOff( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) _
            Handles sprdKamokuItiran.EditModeOff

    End Sub

    Private Sub sprdKamokuItiran_EditModeOn( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) _
            Handles sprdKamokuItiran.EditModeOn


    End Sub

    Private Sub sprdKamokuItiran_LeaveCell( _
                    ByVal sender As Object, _
                    ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) _
                    Handles sprdKamokuItiran.LeaveCell

        ' Column 2 holds the account name, so the IME is switched on there and off in the code and
        ' amount columns.
        If e.NewColumn = 2 Then
            sprdKamokuItiran.ImeMode = Windows.Forms.ImeMode.On
        Else
            sprdKamokuItiran.ImeMode = Windows.Forms.ImeMode.Off
        End If

    End Sub

    Private Sub frmJ200_MouseUp( _
                    ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.MouseEventArgs) _
                    Handles Me.MouseUp

    End Sub

    ''' <summary>
    ''' Returns the form to branch entry so another branch can be confirmed, offering to save
    ''' pending edits first. Only an input-error result (1) keeps the form as it is. After a
    ''' database error or a declined save, the grid is cleared and the edits are dropped.
    ''' </summary>
    Private Sub cmdEdabanHenkou_Click( _
                    sender As System.Object, _
                    e As System.EventArgs) _
                    Handles cmdEdabanHenkou.Click

        Dim cn As New OleDb.OleDbConnection

        Dim Sp_Kamoku As FarPoint.Win.Spread.SheetView
        Sp_Kamoku = sprdKamokuItiran.Sheets(0)

        Dim Msgstr As String
        Dim servret As Integer

        If gChangeItemF = 1 Then
            Msgstr = "保存されていません。保存をしますか？"

            If MessageBox.Show(Msgstr, "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                servret = fnSaveData()
                If servret = 1 Then
                    Exit Sub
                End If
            End If
        End If

        txtSNo.Enabled = True
        cmdConf.Enabled = True

        cmdUp.Enabled = False
        cmdDel.Enabled = False
        cmdPrint.Enabled = False

        ' Clearing the rows, labels and flag lets cmdConf_Click start from an empty sheet for the
        ' next branch.
        Sp_Kamoku.RowCount = 0
        sprdKamokuItiran.Enabled = False
        cmdEdabanHenkou.Enabled = False

        lblSyougou.Text = ""
        lblDiv.Text = ""
        lblOut.Text = ""
        lblZeikubun.Text = ""
        lblKariZanKei.Text = ""
        lblKasiZanKei.Text = ""
        gChangeItemF = 0
        txtSNo.Focus()

    End Sub

    ''' <summary>
    ''' Prints columns 0 to 5 through a print preview. The locked-cell background is switched to
    ''' white for the print and restored afterwards, so the printout carries no lock shading.
    ''' </summary>
    Private Sub cmdPrint_Click( _
                    sender As System.Object, _
                    e As System.EventArgs) _
                    Handles cmdPrint.Click

        Dim printInfo As New FarPoint.Win.Spread.PrintInfo
        Dim PrintDialog As New System.Windows.Forms.PrintPreviewDialog
        Dim BkColor As System.Drawing.Color
        BkColor = sprdKamokuItiran.Sheets(0).LockBackColor
        sprdKamokuItiran.Sheets(0).LockBackColor = Color.White

        PrintDialog.Height = 730
        PrintDialog.Width = 1024
        PrintDialog.DesktopLocation = New Point(0, 0)
        sprdKamokuItiran.SetPrintPreview( _
            PrintDialog)
        printInfo.Margin.Top = 20
        printInfo.Margin.Left = 30
        printInfo.PrintType = FarPoint.Win.Spread.PrintType.CellRange
        printInfo.ColStart = 0
        printInfo.ColEnd = 5
        printInfo.ShowBorder = True
        printInfo.ShowPrintDialog = True
        printInfo.ShowRowHeaders = False
        printInfo.ShowColor = False

        printInfo.Centering = FarPoint.Win.Spread.Centering.Horizontal

        ' The header control codes put the page number and page count on the right, followed by
        ' the centred 14-point title 科目一覧.
        printInfo.Header = "/r/p // /pc/n"
        printInfo.Header = printInfo.Header & "/c/fz""14""科目一覧/n/n"

        sprdKamokuItiran.ActiveSheet.PrintInfo = printInfo
        sprdKamokuItiran.ActiveSheet.PrintInfo.Preview = True
        sprdKamokuItiran.PrintSheet(sprdKamokuItiran.ActiveSheet)
        sprdKamokuItiran.Sheets(0).LockBackColor = BkColor
    End Sub

    Private Sub lblZeikubun_Click( _
                           sender As System.Object, _
                           e As System.EventArgs) _
                           Handles lblZeikubun.Click

    End Sub

    Private Sub Label8_Click( _
                            sender As System.Object, _
                            e As System.EventArgs) _
                            Handles Label8.Click

    End Sub

    Private Sub txtSNo_TextChanged( _
                            sender As System.Object, _
                            e As System.EventArgs) _
                            Handles txtSNo.TextChanged

    End Sub

End Class
