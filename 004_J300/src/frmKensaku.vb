''' <summary>
''' Search form for transfer vouchers. On load it fills two account combo boxes from MST_KAMOKU,
''' filtered by the current member's numbers. Picking an entry copies its leading code into the
''' matching text box. The amount box accepts only digits, Enter moves focus to the next control,
''' and OK opens the result form modally. Load sets LoadErrFlg, and Shown reads it to report the
''' failure and dispose the form once it has appeared.
''' </summary>
Public Class frmKensaku

    ''' <summary>
    ''' Set True only when the account query in Load throws; reset to False at the start of every
    ''' Load.
    ''' </summary>
    Dim LoadErrFlg As Boolean

    Private Sub txtCode1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode1.TextChanged

    End Sub

    Private Sub frmKensaku_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress

        ' Enter acts like Tab, and marking it handled stops the active control from also
        ' processing the carriage return.
        If e.KeyChar = vbCr Then
            '次のコントロールへ
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True
        End If

    End Sub

    Private Sub frmKensaku_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ConSakusei As New OleDb.OleDbConnection, SQLcmd As OleDb.OleDbCommand
        Dim drList As OleDb.OleDbDataReader
        Dim strSQL As String

        LoadErrFlg = False

        'グローバル変数に設定
        fKensaku = Me

        '画面タイトル設定
        Me.Text = "青色会計ソフトVer5.0<振替伝票検索>"

        cmbKingaku.SelectedIndex = 0

        'DB接続文字列作成
        ConSakusei.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\" & "aoiro5_h.mdb"

        '科目コンボボックスを作成
        strSQL = "Select "
        strSQL = strSQL & "B.KAMOKU_CD,"
        strSQL = strSQL & "B.MKAMOKU_CD,"
        strSQL = strSQL & "B.HOJYO_CD,"
        strSQL = strSQL & "B.KAMOKU_NAME"

        strSQL = strSQL & " From MST_KAMOKU B"

        strSQL = strSQL & " Where B.KAIINN_NO = ?"
        strSQL = strSQL & " And B.KAIINN_SNO = ?"

        strSQL = strSQL & " And B.KAMOKU_YOBI5 = 0"        'ユーザー科目フラグが「OFF」
        strSQL = strSQL & " And B.KAMOKU_YOBI4 <> 0"        '表示フラグが「ON」
        strSQL = strSQL & " And B.KAMOKU_HOJYO = 0"        '補助コードが「0」

        strSQL = strSQL & " ORDER BY B.KAMOKU_CD,B.HOJYO_CD"

        Try
            ConSakusei.Open()
            SQLcmd = New OleDb.OleDbCommand(strSQL, ConSakusei)
            SQLcmd.Parameters.AddWithValue("@KAIINN_NO", objKaiinn.KaiinnNo)
            SQLcmd.Parameters.AddWithValue("@KAIINN_SNO", objKaiinn.KaiinnSno)
            drList = SQLcmd.ExecuteReader()

            '初期項目設定（ブランクを追加）
            cmbKamoku1.Items.Add("")
            cmbKamoku2.Items.Add("")

            '科目コンボボックス設定
            Do Until Not drList.Read
                cmbKamoku1.Items.Add(drList.Item("MKAMOKU_CD").ToString & ":" & drList.Item("KAMOKU_NAME").ToString)
                cmbKamoku2.Items.Add(drList.Item("MKAMOKU_CD").ToString & ":" & drList.Item("KAMOKU_NAME").ToString)
            Loop

        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            LoadErrFlg = True

            ' Closing here and again after the Try means the connection is closed on both the
            ' failing and the succeeding path.
            If ConSakusei.State = ConnectionState.Open Then ConSakusei.Close()
        End Try

        If ConSakusei.State = ConnectionState.Open Then ConSakusei.Close()

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim FSEARCHFORM As New frmKensakuKekka

        ' Modal with this form as owner, so the search form stays blocked until the result form
        ' closes.
        FSEARCHFORM.ShowDialog(Me)
    End Sub

    Private Sub cmbKamoku1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbKamoku1.SelectedIndexChanged

        ' Takes the first four characters, e.g. "1234:Cash" gives "1234", and a code of another
        ' length would be cut wrongly.
        txtCode1.Text = Strings.Left(cmbKamoku1.Text, 4)     '科目コード
    End Sub

    Private Sub cmbKamoku2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbKamoku2.SelectedIndexChanged
        txtCode2.Text = Strings.Left(cmbKamoku2.Text, 4)     '科目コード
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Dispose()       'フォームを閉じる
    End Sub

    Private Sub frmKensaku_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Load cannot usefully close the form, so the failure is handled here once the form is
        ' shown.
        If LoadErrFlg = True Then
            MessageBox.Show("表示できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Dispose()
        End If
    End Sub

    Private Sub txtKingaku_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKingaku.KeyPress

        ' Backspace and Enter pass through so editing and focus moving still work.
        If (e.KeyChar = vbBack) Or (e.KeyChar = vbCr) Then Exit Sub
        ' Only '0' to '9' reach the box, and any other typed character, such as "-" or ",", is
        ' swallowed.
        If e.KeyChar >= "0" And e.KeyChar <= "9" Then
        Else
            e.Handled = True
        End If

    End Sub

    Private Sub txtKingaku_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKingaku.TextChanged

    End Sub
End Class
