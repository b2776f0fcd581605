Option Strict Off
Option Explicit On

Imports System.Data.OleDb

''' <summary>
''' What the journal-entry screen and its dialogs share: the main form, the search form, the
''' sort flag, and the member's commands (MST_SIWAKE_KEY).
''' </summary>
Module J300_common
    '仕訳入力画面(Loadで設定)
    Public fMain As FrmJ300
    '検索条件画面
    Public fKensaku As frmKensaku
    '並べ替え中
    Public pflgSort As Boolean

    'コマンド欄の入力候補
    Private mCommandList As New AutoCompleteStringCollection
    ''' <summary>
    ''' The grid whose EditModeOn event is hooked, kept so the handler is added once per grid rather
    ''' than on every call.
    ''' </summary>
    Private mCommandGrid As FarPoint.Win.Spread.FpSpread

    '********************************************************************************
    '*  機能     : 会員のコマンド(仕訳キー)を振替伝票のコマンド欄の入力候補にする     *
    '********************************************************************************
    Public Sub fnSetCommandAutoComplete()
        Dim tbl As New DataTable
        Dim i As Integer

        ' A fresh list is built on each call; the handler reads mCommandList at each edit, so the
        ' next edit sees the new list.
        mCommandList = New AutoCompleteStringCollection
        ' Commands are added only when the lookup returns 0, so no rows (1) or a failed lookup
        ' (-1) leaves the list empty.
        If fnSetCommandTable(tbl) = 0 Then
            For i = 0 To tbl.Rows.Count - 1
                mCommandList.Add(tbl.Rows(i).Item("COMMAND").ToString)
            Next
        End If

        ' fMain must already be set, since it is read here without a check.
        If mCommandGrid IsNot fMain.sprdFurikae Then
            mCommandGrid = fMain.sprdFurikae
            AddHandler mCommandGrid.EditModeOn, AddressOf sprdCommand_EditModeOn
        End If
    End Sub

    'コマンド欄の編集中だけ入力候補を出す
    Private Sub sprdCommand_EditModeOn(ByVal sender As Object, ByVal e As EventArgs)
        ' Edits whose control is not a TextBox get no suggestions and no change.
        Dim txt As TextBox = TryCast(mCommandGrid.EditingControl, TextBox)
        If txt Is Nothing Then Exit Sub
        ' Column 2 is the command column; every other column sets the mode to None, so suggestions
        ' show only while column 2 is edited.
        If mCommandGrid.ActiveSheet.ActiveColumnIndex = 2 Then
            txt.AutoCompleteCustomSource = mCommandList
            txt.AutoCompleteSource = AutoCompleteSource.CustomSource
            txt.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        Else
            txt.AutoCompleteMode = AutoCompleteMode.None
        End If
    End Sub

    '********************************************************************************
    '*  機能     : 会員のコマンド(仕訳キー)の一覧                                     *
    '*  返り値   : 成功[ 0] / データなし[ 1] / 失敗[ -1]                               *
    '********************************************************************************
    Public Function fnSetCommandTable(ByRef tbl As DataTable) As Integer
        Dim cn As New OleDbConnection
        Dim cmd As OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As New DataSet("仕訳キーマスタ")
        Dim strSql As String

        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        strSql = "Select COMMAND,KARI_MKAMOKU_CD,KASI_MKAMOKU_CD,DENPYO_TEKIYOU,AITESAKI_CD,ZEI_KUBUN_CD,ZEI_KUBUN,TEKIYOU_CD"
        strSql = strSql & " from MST_SIWAKE_KEY"
        strSql = strSql & " Where KAIINN_NO=? And KAIINN_SNO=?"
        ' Sorted by COMMAND, so suggestions are added in command order.
        strSql = strSql & " order by COMMAND"

        Try
            cn.Open()
            cmd = New OleDbCommand(strSql, cn)
            cmd.Parameters.AddWithValue("?", objKaiinn.KaiinnNo)
            cmd.Parameters.AddWithValue("?", objKaiinn.KaiinnSno)
            da.SelectCommand = cmd
            da.Fill(ds, "仕訳キーマスタ")
            ' tbl is ByRef, so the caller's table is replaced by the filled one.
            tbl = ds.Tables("仕訳キーマスタ")
            cn.Close()
        Catch ex As Exception
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            ' On failure tbl is left as the caller passed it.
            Return -1
        End Try

        ' An empty result returns 1, which callers can tell apart from success.
        If tbl.Rows.Count = 0 Then
            Return 1
        End If
        Return 0
    End Function
End Module
