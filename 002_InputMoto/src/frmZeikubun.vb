' Lets the user change the tax category of each description entry under the account picked in
' frmInputMoto, then rewrites the matching journal entries to agree. Load fills the tax-category
' combo and then calls fnDataSelect to fill the grid. The update button opens one connection with
' a transaction and calls fnUpdateTekiyou, which writes each grid row to MST_TEKIYOU. For each row
' it then uses fnSelectSiwake on a second connection to find the DAT_SIWAKE rows to rewrite.
' lblKamokuCD, set during Load, is the account code that every later search and update filters on,
' and any -1 makes the caller roll back the whole transaction.
Imports System.Data.OleDb
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

''' <summary>
''' LoadErrFlg is set by Load when tax categories cannot be read; the Shown handler checks it, since
''' Shown fires only after Load completes, so the warning appears with the form before it closes.
''' </summary>
Public Class frmZeikubun
    '****************
    '初期表示
    '****************
    Private LoadErrFlg As Boolean

    ''' <summary>
    ''' Returns 0 with the counterparty name, 1 with an empty name when no MST_AITESAKI row matches
    ''' the account, counterparty code and both member numbers, or -1 with an empty name after
    ''' showing the exception. It opens and closes its own connection, so it reads outside any
    ''' caller's transaction.
    ''' </summary>
    Public Function fnSelectAiteByAiteCD(ByVal strKamokucd As String, ByVal strAitecd As String, ByRef AitesakiName As String) As Integer
        Dim cnData As OleDbCommand
        Dim cnDB As New OleDbConnection
        Dim strSQL As String = ""
        Dim myReader As OleDbDataReader

        'メインデータベースに接続する

        cnDB.ConnectionString = _
            "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        ' OLE DB placeholders are positional, so parameters must be added in the same order as the
        ' ? marks; the @ names given to AddWithValue do not bind anything.
        strSQL = "select aitesaki_name from MST_AITESAKI"
        strSQL = strSQL & " Where KAMOKU_CD = ?"
        strSQL = strSQL & " and aitesaki_cd = ?"
        strSQL = strSQL & " and KAIINN_NO = ?"
        strSQL = strSQL & " and KAIINN_SNO = ?"

        Try
            cnDB.Open()
            cnData = New OleDbCommand(strSQL, cnDB)
            cnData.Parameters.AddWithValue("@KAMOKU_CD", strKamokucd)
            cnData.Parameters.AddWithValue("@AITESAKI_CD", strAitecd)
            cnData.Parameters.AddWithValue("@KAIINN_NO", objKaiinn.KaiinnNo)
            cnData.Parameters.AddWithValue("@KAIINN_SNO", objKaiinn.KaiinnSno)
            myReader = cnData.ExecuteReader

            If myReader.Read = False Then
                AitesakiName = ""
                If cnDB.State = ConnectionState.Open Then
                    cnDB.Close()
                End If
                Return 1
            End If
            AitesakiName = NCK(myReader("aitesaki_name").ToString, "")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnDB.State = ConnectionState.Open Then
                cnDB.Close()
            End If
            AitesakiName = ""
            fnSelectAiteByAiteCD = -1
            Exit Function
        End Try

        fnSelectAiteByAiteCD = 0

        If cnDB.State = ConnectionState.Open Then
            cnDB.Close()
        End If
    End Function

    ''' <summary>
    ''' Leaves an open reader on the caller's connection over the current member's DAT_SIWAKE rows
    ''' whose debit or credit account equals lblKamokuCD.Text and whose description code matches;
    ''' the caller reads it to the end. Returns 0, or -1 with readerSiwake left Nothing.
    ''' </summary>
    Public Function fnSelectSiwake(ByVal cn As OleDbConnection, ByRef readerSiwake As OleDbDataReader, ByVal MKamokuCD As String, ByVal TekiyouCD As String) As Integer
        Dim cmSiwake As OleDbCommand
        Dim strSQL As String = ""

        readerSiwake = Nothing

        strSQL = strSQL & "select * from DAT_SIWAKE"
        strSQL = strSQL & " Where KAIINN_NO=?"
        strSQL = strSQL & " and KAIINN_SNO=?"
        strSQL = strSQL & " and (KARI_MKAMOKU_CD=?"
        strSQL = strSQL & "  OR KASI_MKAMOKU_CD=?)"
        strSQL = strSQL & " and TEKIYOU_CD=?"

        Try
            cmSiwake = New OleDbCommand(strSQL, cn)
            cmSiwake.Parameters.AddWithValue("@KAIINN_NO", objKaiinn.KaiinnNo)
            cmSiwake.Parameters.AddWithValue("@KAIINN_SNO", objKaiinn.KaiinnSno)
            ' The same account code is supplied twice because each ? inside the OR needs its own
            ' positional parameter.
            cmSiwake.Parameters.AddWithValue("@KARI_MKAMOKU_CD", lblKamokuCD.Text)
            cmSiwake.Parameters.AddWithValue("@KASI_MKAMOKU_CD", lblKamokuCD.Text)
            cmSiwake.Parameters.AddWithValue("@TEKIYOU_CD", TekiyouCD)
            readerSiwake = cmSiwake.ExecuteReader
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' For each grid row, updates MST_TEKIYOU through cn under tran, then reads matching journal
    ''' entries on cnDB and updates each one through cn under tran. Returns 0 when every row
    ''' succeeds, or -1 at the first failure, leaving the rollback to cmdUp_Click.
    ''' </summary>
    Public Function fnUpdateTekiyou(ByVal cn As OleDbConnection, ByVal tran As OleDbTransaction) As Integer
        Dim cm As New OleDbCommand
        Dim cnDB As New OleDbConnection
        Dim tmpDenpyoDate As Integer
        Dim tmpDenpyoSyl As Integer
        Dim ret As Integer
        Dim strSQL As String
        Dim tmpKariMKamokuCD As String
        Dim tmpKasiMKamokuCD As String
        Dim myReader As OleDbDataReader = Nothing
        Dim TekiyouName As String = ""
        Dim tmpKamokuCD As String = ""
        Dim tmpAitesakiCD As String = ""

        Dim MySheet As SheetView = sprdList.Sheets(0)

        cnDB.ConnectionString = _
            "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        For i As Integer = 0 To MySheet.RowCount - 1
            Dim TekiyouCD As String = NCK(MySheet.Cells(i, 0).Value, "0")            '摘要コード
            Dim Tekiyou As String = NCK(MySheet.Cells(i, 1).Value, "")      '摘要
            Dim Zeikubunn As String = NCK(MySheet.Cells(i, 2).Value, "0")
            ' GetText gives the combo's display text "code：name" built in Load, not the stored
            ' code, so the suffix below is cut from that text by character position.
            Dim ZAZUKEZeikbunn2 As String = MySheet.GetText(i, 2)
            If Microsoft.VisualBasic.Left(ZAZUKEZeikbunn2, 1) = "0" Then
                ZAZUKEZeikbunn2 = ""
            Else
                If objKaiinn.Zeikubun = 1 Then
                    ' The comparison is between strings, so a code such as "10" also falls in this
                    ' range because it sorts between "1" and "5". For display text "3：abc" this
                    ' branch yields "(b)" from the 4th character, while the Else takes the 3rd and
                    ' yields "(a)".
                    If Zeikubunn >= "1" And Zeikubunn <= "5" Then
                        ZAZUKEZeikbunn2 = "(" & Mid(ZAZUKEZeikbunn2, 4, 1) & ")"
                    Else
                        ZAZUKEZeikbunn2 = "(" & Mid(ZAZUKEZeikbunn2, 3, 1) & ")"
                    End If
                ElseIf objKaiinn.Zeikubun = 2 Then
                    ZAZUKEZeikbunn2 = "(" & Mid(ZAZUKEZeikbunn2, 3, 1) & ")"
                Else
                    ZAZUKEZeikbunn2 = ""
                End If
            End If

            ' The description text goes into the SQL through VC2, while the tax code and the keys
            ' are passed as parameters.
            strSQL = ""
            '更新
            strSQL = strSQL & "update MST_TEKIYOU SET"
            strSQL = strSQL & " TEKIYOU=" & VC2(Tekiyou) & ","
            strSQL = strSQL & " ZEI_KUBUN_CD=?"
            strSQL = strSQL & " Where KAIINN_NO=?"
            strSQL = strSQL & " and KAIINN_SNO=?"
            strSQL = strSQL & " and MKAMOKU_CD=?"
            strSQL = strSQL & " and TEKIYOU_CD=?"

            Try
                cm = New OleDbCommand(strSQL, cn)
                cm.Parameters.AddWithValue("@ZEI_KUBUN_CD", Zeikubunn)
                cm.Parameters.AddWithValue("@KAIINN_NO", objKaiinn.KaiinnNo)
                cm.Parameters.AddWithValue("@KAIINN_SNO", objKaiinn.KaiinnSno)
                cm.Parameters.AddWithValue("@MKAMOKU_CD", lblKamokuCD.Text)
                cm.Parameters.AddWithValue("@TEKIYOU_CD", TekiyouCD)
                cm.Transaction = tran
                cm.ExecuteNonQuery()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                cnDB.Close()
                Return -1
            End Try

            ' cnDB is closed and reopened for every grid row, so each description's search starts
            ' on a fresh connection kept apart from cn and its transaction.
            If cnDB.State = ConnectionState.Open Then
                cnDB.Close()
            End If
            cnDB.Open()

            '各摘要ごとに該当仕訳の検索
            ret = fnSelectSiwake(cnDB, myReader, lblKamokuCD.Text, TekiyouCD)
            If ret = -1 Then
                If cnDB.State = ConnectionState.Open Then
                    cnDB.Close()
                End If
                Return -1
            End If
            ' The jump to NEXTREC reads the first row; NEXTREC, DOREAD and NEXTTEKI together form
            ' a read loop that moves to the next grid row once the reader is exhausted, including
            ' when nothing matched.
            GoTo NEXTREC

            '仕訳をひとつずつ更新（相手先名付きの更新）
DOREAD:
            tmpAitesakiCD = NCK(myReader("AITESAKI_CD").ToString, "0")
            tmpDenpyoDate = NCK(myReader("DENPYO_DATE").ToString, "0")
            tmpDenpyoSyl = NCK(myReader("DENPYO_SYL").ToString, "0")
            tmpKariMKamokuCD = NCK(myReader("KARI_MKAMOKU_CD").ToString, "0")
            tmpKasiMKamokuCD = NCK(myReader("KASI_MKAMOKU_CD").ToString, "0")

            ' An entry with counterparty code "0" gets no name. Otherwise fnchkBothAitesaki must
            ' return 1, and tmpKamokuCD, which is passed to it, is then used as the account for
            ' the name lookup. A missing counterparty (return 1) also aborts the whole update.
            If tmpAitesakiCD <> "0" Then
                ret = fnchkBothAitesaki(objKaiinn.KaiinnNo, objKaiinn.KaiinnSno, tmpKariMKamokuCD, tmpKasiMKamokuCD, tmpKamokuCD)
                If ret <> 1 Then
                    cnDB.Close()
                    Return -1
                End If

                '相手先CDから、名前をもらう
                ret = fnSelectAiteByAiteCD(tmpKamokuCD, tmpAitesakiCD, TekiyouName)
                If ret <> 0 Then
                    cnDB.Close()
                    Return -1
                End If
            Else
                TekiyouName = ""
            End If

            strSQL = ""
            '更新
            strSQL = strSQL & "update DAT_SIWAKE SET"
            ' The new description is the description, then the counterparty name, then the tax
            ' suffix, cut to 20 characters. For example, a 15-character description with an
            ' 8-character name keeps only 5 characters of the name and drops the suffix entirely.
            strSQL = strSQL & " DENPYO_TEKIYOU=" & VC2(Microsoft.VisualBasic.Left(Tekiyou & TekiyouName & ZAZUKEZeikbunn2, 20)) & ","
            strSQL = strSQL & " ZEI_KUBUN_CD=?"
            strSQL = strSQL & " Where KAIINN_NO=?"
            strSQL = strSQL & " and KAIINN_SNO=?"
            ' Each journal entry is identified by the member numbers plus its date and serial,
            ' both read from the current reader row.
            strSQL = strSQL & " and DENPYO_DATE=?"
            strSQL = strSQL & " and DENPYO_SYL=?"

            Try
                cm = New OleDbCommand(strSQL, cn)
                cm.Parameters.AddWithValue("@ZEI_KUBUN_CD", Zeikubunn)
                cm.Parameters.AddWithValue("@KAIINN_NO", objKaiinn.KaiinnNo)
                cm.Parameters.AddWithValue("@KAIINN_SNO", objKaiinn.KaiinnSno)
                cm.Parameters.AddWithValue("@DENPYO_DATE", tmpDenpyoDate)
                cm.Parameters.AddWithValue("@DENPYO_SYL", tmpDenpyoSyl)
                cm.Transaction = tran
                cm.ExecuteNonQuery()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                cnDB.Close()
                Return -1
            End Try
NEXTREC:
            ' Read returning False ends this description's entries.
            If myReader.Read = False Then
                GoTo NEXTTEKI
            End If
            GoTo DOREAD
NEXTTEKI:
        Next

        If cnDB.State = ConnectionState.Open Then
            cnDB.Close()
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Clears the grid and refills it with the account's description entries in code order. Returns
    ''' 0 when rows were found, 1 when none were, or -1 after showing an exception. The member
    ''' numbers are taken from fMain's controls rather than objKaiinn.
    ''' </summary>
    Public Function fnDataSelect(ByVal KamokuCD As String) As Integer
        Dim NoCombo As New ComboBoxCellType
        Dim cnData As OleDbCommand
        Dim cnDB As New OleDbConnection
        Dim DataMode As Integer = 0
        Dim myReader As OleDbDataReader

        Dim MySheet As SheetView = sprdList.Sheets(0)

        Dim strSQL As String = "Select A.tekiyou_cd,A.tekiyou,A.ZEI_KUBUN_CD,B.ZEI_KUBUN from MST_TEKIYOU A,MST_ZEIKUBUN B"
        strSQL = strSQL & " where A.KAIINN_NO=?"
        strSQL = strSQL & " AND A.KAIINN_SNO=?"
        strSQL = strSQL & " AND A.mkamoku_cd=?"
        ' This is an inner join, so a description whose tax code has no MST_ZEIKUBUN row for the
        ' member is left out of the grid.
        strSQL = strSQL & " AND A.ZEI_KUBUN_CD=B.ZEI_KUBUN_CD"
        strSQL = strSQL & " AND B.KAIINN_NO=?"
        strSQL = strSQL & " order by mkamoku_cd,a.TEKIYOU_CD"

        MySheet.RowCount = 0
        'Main開く
        cnDB.ConnectionString = _
            "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        Try
            cnDB.Open()

            cnData = New OleDbCommand(strSQL, cnDB)
            cnData.Parameters.AddWithValue("@A_KAIINN_NO", fMain.lblKaiinnNo.Text)
            cnData.Parameters.AddWithValue("@A_KAIINN_SNO", fMain.txtSNo.Text)
            cnData.Parameters.AddWithValue("@MKAMOKU_CD", KamokuCD)
            cnData.Parameters.AddWithValue("@B_KAIINN_NO", fMain.lblKaiinnNo.Text)
            myReader = cnData.ExecuteReader

            While (myReader.Read())
                MySheet.RowCount = MySheet.RowCount + 1
                ' Column 0 holds the code as an integer. Column 2 holds the tax code string, which
                ' matches the combo's ItemData, so the combo shows the corresponding "code：name"
                ' entry.
                MySheet.Cells(MySheet.RowCount - 1, 0).Value = CInt(NCK(myReader("TEKIYOU_CD").ToString, "0"))
                MySheet.Cells(MySheet.RowCount - 1, 1).Value = myReader("TEKIYOU").ToString
                MySheet.Cells(MySheet.RowCount - 1, 2).Value = myReader("ZEI_KUBUN_CD").ToString
                DataMode = DataMode + 1
            End While
            If DataMode = 0 Then
                cnDB.Close()
                Return 1
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnDB.State = ConnectionState.Open Then
                cnDB.Close()
            End If
            Return -1
        End Try
        'Mainを閉じる
        If cnDB.State = ConnectionState.Open Then
            cnDB.Close()
        End If
        Return 0
    End Function

    Private Sub frmZeikubun_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ZeikbunnCombo As New ComboBoxCellType
        Dim ComboItem(0) As String
        Dim imap As New InputMap
        Dim ComboData(0) As String
        Dim dt As DataTable = Nothing

        Dim ReturnCode As Integer

        Dim MySheet As SheetView = sprdList.Sheets(0)

        Me.Text = "青色会計ソフトVer5.0<摘要一覧>"

        '１行修正
        MySheet.OperationMode = OperationMode.Normal

        ' Enter is mapped in both input-map modes, so it moves to the next column, wrapping to the
        ' next row, whether focus is on the grid or inside an open cell editor.
        imap = sprdList.GetInputMap(InputMapMode.WhenAncestorOfFocused)
        imap.Put(New Keystroke(Keys.Enter, Keys.None), SpreadActions.MoveToNextColumnWrap)
        imap = sprdList.GetInputMap(InputMapMode.WhenFocused)
        imap.Put(New Keystroke(Keys.Enter, Keys.None), SpreadActions.MoveToNextColumnWrap)

        '税区分名を取ってくる
        ReturnCode = fnApp_GetZeikubunInfo(dt)
        ' On failure the combo and grid stay empty, and Shown reports the problem and disposes the
        ' form.
        If ReturnCode = -1 Then
            LoadErrFlg = True
            Exit Sub
        End If
        For i As Integer = 0 To dt.Rows.Count - 1
            ReDim Preserve ComboItem(i)
            ReDim Preserve ComboData(i)
            ' The display text has the form "code：name", which fnUpdateTekiyou later slices by
            ' position to build the description suffix.
            ComboItem(i) = dt.Rows(i)("ZEI_KUBUN_CD").ToString & "：" & dt.Rows(i)("ZEI_KUBUN").ToString
            ComboData(i) = NCK(dt.Rows(i)("ZEI_KUBUN_CD").ToString, "0")
        Next
        ZeikbunnCombo.Items = ComboItem
        ZeikbunnCombo.ItemData = ComboData
        ' With ItemData as the editor value, a cell's Value is the bare tax code while GetText
        ' returns the display text.
        ZeikbunnCombo.EditorValue = EditorValue.ItemData     'Itemsでコンボデータを作った場合
        MySheet.Columns(2).CellType = ZeikbunnCombo

        '科目が選択されていればデータをとってくる
        ReturnCode = fnDataSelect(Microsoft.VisualBasic.Left(frmInputMoto.cmbKamoku.Text, 4))
        lblKamokuCD.Text = Microsoft.VisualBasic.Left(frmInputMoto.cmbKamoku.Text, 4)
        lblKamokuName.Text = Mid(frmInputMoto.cmbKamoku.Text, 5, Len(frmInputMoto.cmbKamoku.Text) - 4)

    End Sub

    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        Dim cn As New OleDbConnection
        Dim tran As OleDbTransaction
        Dim ret As Integer
        Dim Msg As String

        cn.ConnectionString = _
            "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        ' Both the MST_TEKIYOU and the DAT_SIWAKE updates run under this one transaction, so they
        ' are committed or rolled back together.
        cn.Open()
        'トランザクション開始
        tran = cn.BeginTransaction
        Me.Cursor = Cursors.WaitCursor

        ret = fnUpdateTekiyou(cn, tran)
        If ret = -1 Then
            MessageBox.Show("データエラー", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' The rollback undoes every row already written in this run, including earlier
            ' descriptions that had succeeded.
            tran.Rollback()
            cn.Close()
            Me.Cursor = Cursors.Default
            Exit Sub
        ElseIf ret = 1 Then
            MessageBox.Show("対象となるデータはありません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            tran.Rollback()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' Once the commit succeeds, the ledger form is reset: its change flag is cleared, its
        ' panels and buttons are reset, and its grid is emptied, so stale figures are not shown.
        tran.Commit()
        cn.Close()

        Msg = "仕訳データを更新しました" & ControlChars.CrLf & ControlChars.CrLf
        Msg = Msg & "元帳を表示しなおして、確認してください"
        MsgBox(Msg, MsgBoxStyle.Information)

        Me.Cursor = Cursors.Default
        frmInputMoto.gChangeItemF = 0

        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        frmInputMoto.SetButtonEnable(True)      'ボタン制御
        frmInputMoto.pnlAite.Enabled = False

        '前日残高テキストボックスに値を設定
        frmInputMoto.lblZenjituZandaka.Text = ""    '前日残高

        frmInputMoto.cmdSave.Enabled = False
        frmInputMoto.cmdZeikbunUp.Enabled = False

        ' The ledger grid is emptied because its rows no longer match the rewritten descriptions
        ' and tax codes, which the message asks the user to redisplay.
        frmInputMoto.sprdMoto.Sheets(0).RowCount = 0
        MyBase.Dispose()

    End Sub

    Private Sub frmZeikubun_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim msg As String = "摘要一覧は表示できません" & ControlChars.CrLf & "科目コードを確認してください"
        ' Showing the message here rather than in Load lets the form appear first, and it is
        ' disposed right after.
        If LoadErrFlg = True Then
            MessageBox.Show(msg, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            MyBase.Dispose()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Closes the form without writing anything, since only cmdUp_Click saves changes to the
    ''' database.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        MyBase.Dispose()
    End Sub
End Class
