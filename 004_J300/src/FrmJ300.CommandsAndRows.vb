Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Partial Public Class FrmJ300
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one INSERT for MST_SIWAKE_KEY, runs it in its own transaction on a new connection,
    ''' and returns 0 after commit or -1 after showing the error and rolling back. It writes the
    ''' same ten columns that fnUpdateCommand rewrites. KAIINN_NO, KAIINN_SNO and COMMAND are the
    ''' columns that fnUpdateCommand and fnSelectSiwakeKey match on.
    ''' </summary>
    Private Function fnInsertCommand(ByVal objFurikae As clsFurikaeData) As Integer
        Dim iRet As Integer

        ' Each call builds and opens its own connection to the database file in the application's
        ' startup folder, so no connection is shared between these methods.
        Dim sqlCn As New OleDbConnection()
        sqlCn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" _
                                & Application.StartupPath & "\aoiro5_h.mdb"

        'SQL文
        Dim sql As String
        sql = "Insert Into  MST_SIWAKE_KEY ("
        sql = sql & "KAIINN_NO,"
        sql = sql & "KAIINN_SNO,"
        sql = sql & "COMMAND,"
        sql = sql & "KARI_MKAMOKU_CD,"
        sql = sql & "KASI_MKAMOKU_CD,"
        sql = sql & "DENPYO_TEKIYOU,"
        sql = sql & "AITESAKI_CD,"
        sql = sql & "ZEI_KUBUN_CD,"
        sql = sql & "ZEI_KUBUN,"
        sql = sql & "TEKIYOU_CD"
        sql = sql & ") VALUES ("
        ' The member and sub numbers are appended without quotes, so they reach the statement as
        ' numeric literals. The values must stay in the same order as the ten columns listed
        ' above.
        sql = sql & commonApp.objKaiinn.KaiinnNo & ","
        sql = sql & commonApp.objKaiinn.KaiinnSno & ","
        sql = sql & VC2(objFurikae.コマンド) & ","
        sql = sql & NCK(objFurikae.借方4桁コード, "") & ","
        sql = sql & NCK(objFurikae.貸方4桁コード, "") & ","
        sql = sql & VC2(objFurikae.摘要) & ","
        ' The three code fields go through CStr before NCK, so a code of 0 reaches NCK as the text
        ' "0".
        sql = sql & NCK(CStr(objFurikae.相手先コード), "") & ","
        sql = sql & NCK(CStr(objFurikae.税区分コード), "") & ","
        sql = sql & VC2(objFurikae.税区分) & ","
        sql = sql & NCK(CStr(objFurikae.摘要コード), "")
        sql = sql & ")"

        If sqlCn.State = ConnectionState.Open Then
            sqlCn.Close()
        End If
        sqlCn.Open()
        Dim tran As OleDbTransaction
        ' Open and BeginTransaction sit outside the Try, so if either throws, the exception goes
        ' to the caller and no -1 is returned.
        tran = sqlCn.BeginTransaction()
        Try
            Dim cmd As New OleDbCommand(sql, sqlCn)
            cmd.Transaction = tran
            cmd.ExecuteNonQuery()
            tran.Commit()

        Catch ex As Exception
            ' On any failure the message is shown and the transaction is rolled back, so no
            ' partial row is left. The connection is closed and -1 is returned.
            System.Windows.Forms.MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            tran.Rollback()

            If sqlCn.State = ConnectionState.Open Then
                sqlCn.Close()
            End If

            iRet = -1
            Return iRet
        End Try

        ' This is reached only after Commit has succeeded.
        sqlCn.Close()

        iRet = 0
        Return iRet
    End Function

    ''' <summary>
    ''' Rewrites the row that matches the current member and objFurikae.コマンド, and returns 0 or -1 in
    ''' the same way as fnInsertCommand. The key columns are set to the values they are matched on,
    ''' so only the other seven columns actually change. If no row matches, zero rows are affected,
    ''' no exception occurs, and 0 is still returned.
    ''' </summary>
    Private Function fnUpdateCommand(ByVal objFurikae As clsFurikaeData) As Integer

        Dim iRet As Integer

        Dim sqlCn As New OleDbConnection()
        sqlCn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" _
                                & Application.StartupPath & "\aoiro5_h.mdb"

        'SQL文
        Dim sql As String
        sql = "Update MST_SIWAKE_KEY SET "
        sql = sql & "KAIINN_NO=" & commonApp.objKaiinn.KaiinnNo & ","
        sql = sql & "KAIINN_SNO=" & commonApp.objKaiinn.KaiinnSno & ","
        sql = sql & "COMMAND=" & VC2(objFurikae.コマンド) & ","
        sql = sql & "KARI_MKAMOKU_CD=" & NCK(objFurikae.借方4桁コード, "") & ","
        sql = sql & "KASI_MKAMOKU_CD=" & NCK(objFurikae.貸方4桁コード, "") & ","
        sql = sql & "DENPYO_TEKIYOU=" & VC2(objFurikae.摘要) & ","
        ' ToString is used here where fnInsertCommand uses CStr. For numeric values both give the
        ' same text.
        sql = sql & "AITESAKI_CD=" & NCK(objFurikae.相手先コード.ToString, "") & ","
        sql = sql & "ZEI_KUBUN_CD=" & NCK(objFurikae.税区分コード.ToString, "") & ","
        sql = sql & "ZEI_KUBUN=" & VC2(objFurikae.税区分) & ","
        sql = sql & "TEKIYOU_CD=" & NCK(objFurikae.摘要コード.ToString, "")
        ' The WHERE clause uses the same three-part key that fnSelectSiwakeKey reads by, so the
        ' row written is the one a later lookup of that command returns.
        sql = sql & " Where KAIINN_NO=" & commonApp.objKaiinn.KaiinnNo
        sql = sql & " And KAIINN_SNO=" & commonApp.objKaiinn.KaiinnSno
        sql = sql & " And COMMAND=" & VC2(objFurikae.コマンド)

        If sqlCn.State = ConnectionState.Open Then
            sqlCn.Close()
        End If
        sqlCn.Open()
        Dim tran As OleDbTransaction
        tran = sqlCn.BeginTransaction()
        Try
            Dim cmd As New OleDbCommand(sql, sqlCn)
            cmd.Transaction = tran
            cmd.ExecuteNonQuery()
            tran.Commit()

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            tran.Rollback()
            iRet = -1

            If sqlCn.State = ConnectionState.Open Then
                sqlCn.Close()
            End If
            Return iRet
        End Try

        sqlCn.Close()

        iRet = 0
        Return iRet
    End Function

    ''' <summary>
    ''' Unlocks the whole active row so the clipboard paste can fill every column. After the paste
    ''' it relocks columns 4, 6 and 8 onward, leaving only columns 0–3, 5 and 7 editable. Column 13
    ''' is set to "1", which SetFurikaeObj reads back as LeaveCellFlg.
    ''' </summary>
    Private Sub ContextMenu_Paste(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim shtFudateItiran As SheetView = sprdFurikae.Sheets(0)
        shtFudateItiran.Cells(shtFudateItiran.ActiveRowIndex, 0, sprdFurikae.Sheets(0).ActiveRowIndex, sprdFurikae.Sheets(0).ColumnCount - 1).Locked = False

        sprdFurikae.ActiveSheet.ClipboardPaste(ClipboardPasteOptions.All)

        shtFudateItiran.Cells(shtFudateItiran.ActiveRowIndex, 13).Value = "1"
        shtFudateItiran.Cells(shtFudateItiran.ActiveRowIndex, 4).Locked = True
        shtFudateItiran.Cells(shtFudateItiran.ActiveRowIndex, 6).Locked = True
        shtFudateItiran.Cells(shtFudateItiran.ActiveRowIndex, 8, shtFudateItiran.ActiveRowIndex, shtFudateItiran.ColumnCount - 1).Locked = True

        ' Pasting into the last row appends a new blank row and scrolls to it, so the sheet always
        ' ends in an empty row. For example, with RowCount 10 and active row 9, RowCount becomes
        ' 11 and row 10 is shown at the bottom.
        If shtFudateItiran.ActiveRow.Index = sprdFurikae.Sheets(0).RowCount - 1 Then
            sprdFurikae.Sheets(0).RowCount = sprdFurikae.Sheets(0).RowCount + 1
            sprdFurikae.ShowRow(0, sprdFurikae.Sheets(0).RowCount - 1, VerticalPosition.Bottom)
        End If
        ' gChangeItemF = 1 marks the grid as changed.
        gChangeItemF = 1
    End Sub

    Private Sub ContextMenu_Copy(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Copies the active sheet's selection. The locking that a later paste needs is handled in
        ' ContextMenu_Paste.
        sprdFurikae.ActiveSheet.ClipboardCopy()

    End Sub

    ''' <summary>
    ''' Removes the active row after a yes/no prompt and flags the change.
    ''' </summary>
    Private Sub ContextMenu_Delete(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intAns As Integer

        Dim shtFudateItiran As SheetView = sprdFurikae.Sheets(0)
        ' The last row is the blank row that ContextMenu_Paste keeps at the end, so it is never
        ' deleted. For example, with RowCount 10, active row 9 exits here, while active row 3
        ' removes row 3 and leaves RowCount 9.
        If shtFudateItiran.ActiveRowIndex = sprdFurikae.Sheets(0).RowCount - 1 Then
            Exit Sub
        End If

        ' No row can be deleted while cmdKensaku is disabled.
        If cmdKensaku.Enabled = False Then
            Exit Sub
        End If

        '削除（末尾）
        intAns = MessageBox.Show("行を削除します。よろしいですか？", "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If intAns = System.Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        sprdFurikae.Sheets(0).Rows.Remove(shtFudateItiran.ActiveRowIndex, 1)

        gChangeItemF = 1
    End Sub

    '各オブジェクトに対するデータセットロジック
    '分譲クラスに代入
    Public Sub SetFurikaeObj(ByVal iRow As Integer, ByRef objFurikae As clsFurikaeData)
        ' Copies one row of sprdFurikae into objFurikae. Columns 4 and 6 are not read; these are
        ' the columns ContextMenu_Paste locks. Non-numeric text in a numeric column makes CDec,
        ' CInt or CLng throw, and the exception goes to the caller.
        Dim strIchiran As SheetView
        strIchiran = sprdFurikae.Sheets(0)

        objFurikae.月日 = NCK(strIchiran.Cells(iRow, 0).Value, "")

        objFurikae.金額 = CDec(NCK(strIchiran.Cells(iRow, 1).Value, "0"))

        Dim wKamoku As String
        wKamoku = NCK(strIchiran.Cells(iRow, 3).Value, "")
        If wKamoku <> "" Then
            ' Account codes are normalised to four characters. Text of up to two characters is
            ' padded on the left and gets "00" appended, so "5" becomes "0500". Longer text is
            ' padded to at least four digits, so "123" becomes "0123", while "12345" stays
            ' "12345".
            If Len(wKamoku) <= 2 Then
                objFurikae.借方4桁コード = Format(CLng(wKamoku), "00") + "00"
            Else
                objFurikae.借方4桁コード = Format(CLng(wKamoku), "0000")
            End If
        Else
            objFurikae.借方4桁コード = ""
        End If
        wKamoku = NCK(strIchiran.Cells(iRow, 5).Value, "")
        If wKamoku <> "" Then
            If Len(wKamoku) <= 2 Then
                objFurikae.貸方4桁コード = Format(CLng(wKamoku), "00") + "00"
            Else
                objFurikae.貸方4桁コード = Format(CLng(wKamoku), "0000")
            End If
        Else
            objFurikae.貸方4桁コード = ""
        End If

        objFurikae.摘要 = NCK(strIchiran.Cells(iRow, 7).Value, "")

        objFurikae.摘要コード = CInt(NCK(strIchiran.Cells(iRow, 12).Value, "0"))

        objFurikae.相手先コード = CInt(NCK(strIchiran.Cells(iRow, 9).Value, "0"))

        objFurikae.税区分コード = CInt(NCK(strIchiran.Cells(iRow, 10).Value, "0"))

        objFurikae.税区分 = NCK(strIchiran.Cells(iRow, 11).Value, "")

        objFurikae.入出力区分 = CInt(NCK(strIchiran.Cells(iRow, 8).Value, "0"))

        ' Trimming makes a command typed with surrounding spaces give the same key value used by
        ' the COMMAND lookups.
        objFurikae.コマンド = Trim(NCK(strIchiran.Cells(iRow, 2).Value, ""))

        objFurikae.LeaveCellFlg = CInt(NCK(strIchiran.Cells(iRow, 13).Value, "0"))

    End Sub

    '各オブジェクトに対するデータセットロジック
    '分譲クラスに代入
    Public Sub SetNikkeiObj(ByVal iRow As Integer, ByRef objNikkei As clsNikkeiData)
        ' Copies one row of sprdNikkei into objNikkei. The column positions differ from those of
        ' sprdFurikae.
        Dim strIchiran As SheetView
        strIchiran = sprdNikkei.Sheets(0)

        objNikkei.現金 = CDec(NCK(strIchiran.Cells(iRow, 0).Value, "0"))
        objNikkei.現金以外 = CDec(NCK(strIchiran.Cells(iRow, 1).Value, "0"))
        ' The left-hand code joins columns 5 and 6 exactly as entered, with no padding, so "12"
        ' and "34" give "1234".
        objNikkei.左端科目4桁コード = NCK(strIchiran.Cells(iRow, 5).Value, "") & NCK(strIchiran.Cells(iRow, 6).Value, "")
        Dim wKamoku As String
        ' Column 2 is normalised with the same rule as the debit and credit codes in
        ' SetFurikaeObj.
        wKamoku = NCK(strIchiran.Cells(iRow, 2).Value, "")
        If wKamoku <> "" Then
            If Len(wKamoku) <= 2 Then
                objNikkei.現金以外4桁コード = Format(CLng(wKamoku), "00") + "00"
            Else
                objNikkei.現金以外4桁コード = Format(CLng(wKamoku), "0000")
            End If
        Else
            objNikkei.現金以外4桁コード = ""
        End If

        objNikkei.摘要コード = CInt(NCK(strIchiran.Cells(iRow, 13).Value, "0"))
        objNikkei.摘要 = NCK(strIchiran.Cells(iRow, 4).Value, "")
        objNikkei.税区分コード = CInt(NCK(strIchiran.Cells(iRow, 11).Value, "0"))
        objNikkei.税区分 = NCK(strIchiran.Cells(iRow, 12).Value, "")
        objNikkei.相手先コード = CInt(NCK(strIchiran.Cells(iRow, 10).Value, "0"))
        objNikkei.LeaveCellFlg = CInt(NCK(strIchiran.Cells(iRow, 15).Value, "0"))

        objNikkei.伝票数 = CInt(NCK(strIchiran.Cells(iRow, 9).Value, "0"))

    End Sub

    ''' <summary>
    ''' Looks up the key row for strCommand under the current member. It returns 0 with objCommand
    ''' filled, 1 if no row exists, or -1 after showing an open or query error. Only the first row
    ''' read is used.
    ''' </summary>
    Public Function fnSelectSiwakeKey(ByVal strCommand As String, ByRef objCommand As clsFurikaeData) As Integer
        Dim iRet As Integer
        Dim sqlCn As New OleDbConnection()
        sqlCn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" _
                                & Application.StartupPath & "\aoiro5_h.mdb"

        Dim sql As String
        Dim sqlDR As OleDbDataReader


        sql = "Select "
        sql = sql & "KAIINN_NO,"
        sql = sql & "KAIINN_SNO,"
        sql = sql & "COMMAND,"
        sql = sql & "KARI_MKAMOKU_CD,"
        sql = sql & "KASI_MKAMOKU_CD,"
        sql = sql & "DENPYO_TEKIYOU,"
        sql = sql & "AITESAKI_CD,"
        sql = sql & "ZEI_KUBUN_CD,"
        sql = sql & "ZEI_KUBUN,"
        sql = sql & "TEKIYOU_CD"
        sql = sql & " from MST_SIWAKE_KEY"
        sql = sql & " Where KAIINN_NO=" & commonApp.objKaiinn.KaiinnNo
        sql = sql & " And KAIINN_SNO=" & commonApp.objKaiinn.KaiinnSno
        sql = sql & " And COMMAND=" & VC2(strCommand)

        Try
            sqlCn.Open()
            Dim comm As OleDbCommand = New OleDbCommand(sql, sqlCn)
            sqlDR = comm.ExecuteReader

            ' If no row is found, objCommand is left untouched and 1 is returned.
            If sqlDR.Read = False Then
                iRet = 1
                sqlDR.Close()
                sqlCn.Close()
                Return iRet
            End If

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            iRet = -1

            If sqlCn.State = ConnectionState.Open Then
                sqlCn.Close()
            End If
            Return iRet
        End Try

        ' These assignments run after the Try. An empty column gives "" from ToString, and
        ' CInt("") then throws to the caller. objCommand.コマンド is never assigned, so it keeps the
        ' caller's value.
        objCommand.借方4桁コード = sqlDR.Item("KARI_MKAMOKU_CD").ToString
        objCommand.貸方4桁コード = sqlDR.Item("KASI_MKAMOKU_CD").ToString
        objCommand.摘要 = sqlDR.Item("DENPYO_TEKIYOU").ToString
        objCommand.摘要コード = CInt(sqlDR.Item("TEKIYOU_CD").ToString)
        objCommand.相手先コード = CInt(sqlDR.Item("AITESAKI_CD").ToString)
        objCommand.税区分コード = CInt(sqlDR.Item("ZEI_KUBUN_CD").ToString)
        objCommand.税区分 = sqlDR.Item("ZEI_KUBUN").ToString
        iRet = 0
        If sqlCn.State = ConnectionState.Open Then
            sqlCn.Close()
        End If

        Return iRet
    End Function
    ''' <summary>
    ''' Deletes DAT_SIWAKE rows for the member on the caller's connection and transaction. It never
    ''' commits or rolls back, so the caller decides the outcome.
    ''' </summary>
    Public Function fnDeleteSiwake(ByVal cn As OleDbConnection, ByVal tran As OleDbTransaction) As Integer

        '********************************************************************************
        '*  機能     : 現在の日付弥生伝票ファイルを削除する                               *
        '*  返り値   : WF-戻り値.......成功[ 0] / 失敗[ -1]                               *
        '********************************************************************************
        Dim iRet As Integer

        Dim sql As String
		Dim sqlCmd As OleDbCommand

        Dim shtFurikae As SheetView
        shtFurikae = sprdFurikae.Sheets(0)

        Dim str開始年月日 As String
        Dim str終了年月日 As String
        Dim strFiscal As String

        strFiscal = txtDenpyouTukihi.Text
        ' The result of fnApp_ConvNen is used as the year part. In day mode it is prefixed to the
        ' month-day digits, and in month mode it is compared with DENPYO_NEN.
        str終了年月日 = commonApp.fnApp_ConvNen(commonApp.objKaiinn.Kisyunbi, CInt(lblNen.Text), strFiscal)
        ' The start date is the year label followed by Kisyunbi padded to four digits; for
        ' example, a Kisyunbi of 401 contributes "0401".
        str開始年月日 = lblNen.Text & Format(commonApp.objKaiinn.Kisyunbi, "0000")
        Dim str決算最終月日 As String
        ' This end date is used as the upper bound for year mode.
        str決算最終月日 = commonApp.fnApp_KaikeiLastDate(CInt(lblNen.Text))
        sql = ""
        sql = sql & "Delete From DAT_SIWAKE "

        sql = sql & " Where KAIINN_NO = ?"
        sql = sql & " And KAIINN_SNO = ?"

        Dim paramValues As New List(Of String)
        paramValues.Add(lblKaiinnNo.Text)
        paramValues.Add(txtSNo.Text)

        Dim strDate As String
        ' cmbHyoujiHani picks the deletion range. If its text is none of the three values, only
        ' the member conditions apply, and every DAT_SIWAKE row of that member is deleted.
        If cmbHyoujiHani.Text = "日" Then
            strDate = str終了年月日
            ' The first two and last two characters of the trimmed text are taken, so four digits
            ' and text with a separator between month and day give the same four digits.
            strDate = strDate & Strings.Left(Trim(txtDenpyouTukihi.Text), 2)
            strDate = strDate & Strings.Right(Trim(txtDenpyouTukihi.Text), 2)

            sql = sql & " And DENPYO_DATE = ?"
            paramValues.Add(strDate)
        ElseIf cmbHyoujiHani.Text = "月" Then
            strDate = Strings.Left(Trim(txtDenpyouTukihi.Text), 2)
            sql = sql & " And DENPYO_NEN = ?"
            sql = sql & " And DENPYO_TUKI = ?"
            paramValues.Add(str終了年月日)
            paramValues.Add(strDate)
        ElseIf cmbHyoujiHani.Text = "年" Then
            sql = sql & " And DENPYO_DATE >= ?"
            sql = sql & " And DENPYO_DATE <= ?"
            paramValues.Add(str開始年月日)
            paramValues.Add(str決算最終月日)
        End If

        Try
            sqlCmd = New OleDbCommand(sql, cn)
            sqlCmd.Transaction = tran
            ' The parameters are positional, so the order of Add must follow the order of the
            ' question marks. Each value is trimmed and converted with CLng; non-numeric text
            ' throws inside the Try, shows the message and returns -1.
            For Each strValue As String In paramValues
                sqlCmd.Parameters.AddWithValue("?", CLng(Trim(strValue)))
            Next
            sqlCmd.ExecuteNonQuery()

        Catch ex As Exception
            ' The failure path does not roll back, because the transaction belongs to the caller.
            System.Windows.Forms.MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            iRet = -1
            Return iRet
        End Try

        iRet = 0
        ' Assigning to the function name sets the return value of 0, the same as Return.
        fnDeleteSiwake = iRet
    End Function

End Class
