Imports System.Data.OleDb

''' <summary>
''' 相手先一覧: every partner of the member and branch loaded by 枝番確定 (objKaiinn), with its
''' account code and name, in partner code order, so that the user can see which codes are taken
''' (codes are unique within a branch). Shown modal from frmJH00's 相手先一覧の表示.
''' </summary>
Public Class frmAllAitesaki
    Inherits System.Windows.Forms.Form

    Friend WithEvents lvwAitesaki As New ListView
    Friend WithEvents cmdClose As New Button

    ''' <summary>
    ''' Builds the dialog in code: a fixed-size, centred dialog with no minimize or maximize box and
    ''' no taskbar entry, holding the list and the close button.
    ''' </summary>
    Public Sub New()
        Me.Text = "青色会計ソフトVer5.0<相手先一覧>"
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(420, 440)

        lvwAitesaki.SetBounds(12, 12, 396, 370)
        lvwAitesaki.View = View.Details
        lvwAitesaki.FullRowSelect = True
        lvwAitesaki.GridLines = True
        lvwAitesaki.MultiSelect = False
        ' Load fills each item's subitems in this same order: account code, partner code, partner
        ' name; the partner code column is right-aligned.
        lvwAitesaki.Columns.Add("科目コード", 80)
        lvwAitesaki.Columns.Add("相手先コード", 90, HorizontalAlignment.Right)
        lvwAitesaki.Columns.Add("相手先名", 200)

        cmdClose.SetBounds(333, 393, 75, 35)
        cmdClose.Text = "閉じる"
        ' With CancelButton set, pressing Esc clicks cmdClose and so closes the form.
        Me.CancelButton = cmdClose

        Me.Controls.Add(lvwAitesaki)
        Me.Controls.Add(cmdClose)
    End Sub

    Private Sub frmAllAitesaki_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cn As New OleDbConnection
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim strSQL As String

        ' Ordering by AITESAKI_CD first puts rows with the same partner code under different
        ' accounts next to each other.
        strSQL = "Select KAMOKU_CD, AITESAKI_CD, AITESAKI_NAME From MST_AITESAKI"
        strSQL = strSQL & " Where KAIINN_NO = ? And KAIINN_SNO = ?"
        strSQL = strSQL & " Order By AITESAKI_CD, KAMOKU_CD"

        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        Try
            cn.Open()
            cmd = New OleDbCommand(strSQL, cn)
            ' OleDb binds ? placeholders by position, so these two must stay in the Where clause's
            ' order: member number, then branch number.
            cmd.Parameters.AddWithValue("?", objKaiinn.KaiinnNo)
            cmd.Parameters.AddWithValue("?", objKaiinn.KaiinnSno)
            dr = cmd.ExecuteReader()
            While dr.Read
                lvwAitesaki.Items.Add(New ListViewItem(New String() { _
                    dr.Item("KAMOKU_CD").ToString, _
                    dr.Item("AITESAKI_CD").ToString, _
                    NCK(dr.Item("AITESAKI_NAME").ToString, "")}))
            End While
        Catch ex As Exception
            ' Any failure while opening or reading shows its message; rows already added stay in
            ' the list and the form still opens.
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        ' Runs after success and after a caught error; the check skips Close when Open itself
        ' failed.
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
