' Lists the current member's saved commands in a spreadsheet grid, lets the user delete one, and
' copies the chosen one into the active row of the main form's entry grid. On load, each row from
' fnSetCommandTable is written into fixed grid columns, with account names from
' fnApp_GetKamokuInfo and, when a counterpart code is set, a counterpart name from
' fnSelectAitesaki. A button cell deletes the matching MST_SIWAKE_KEY row in a transaction and
' then refreshes the autocomplete list. OK writes the active row into fMain.sprdFurikae and sets
' fMain's flags, while OK and Cancel both dispose the form.
Imports FarPoint.Win.Spread

Public Class frmCommandTouroku
    ''' <summary>
    ''' Looks up one counterpart name by account code and counterpart code for the member in
    ''' objKaiinn. It returns 0 with the name set, 1 with "" when no row matches, or -1 with ""
    ''' after showing the error. Only the first matching row is read.
    ''' </summary>
    Public Function fnSelectAitesaki(ByVal KamokuCD As String, ByVal AitesakiCD As String, ByRef AitesakiName As String) As Integer
        Dim MyOleDbConnection As New System.Data.OleDb.OleDbConnection
        MyOleDbConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        Dim sSql As String
        sSql = ""
        sSql = sSql & "Select "
        sSql = sSql & "KAIINN_NO,"
        sSql = sSql & "KAIINN_SNO,"
        sSql = sSql & "AITESAKI_CD,"
        sSql = sSql & "KAMOKU_CD,"
        sSql = sSql & "AITESAKI_NAME"
        sSql = sSql & " From MST_AITESAKI "
        sSql = sSql & " Where KAIINN_NO = ?"
        sSql = sSql & " And KAIINN_SNO = ?"
        sSql = sSql & " And KAMOKU_CD=?"
        sSql = sSql & " And AITESAKI_CD=?"

        Dim MyOleDbCommand As System.Data.OleDb.OleDbCommand

        Try
            MyOleDbConnection.Open()
            MyOleDbCommand = New System.Data.OleDb.OleDbCommand(sSql, MyOleDbConnection)
            ' OLE DB binds the ? markers by position, so these four values must be added in the
            ' same order as the Where clause; the names given here play no part in matching.
            MyOleDbCommand.Parameters.AddWithValue("@KAIINN_NO", objKaiinn.KaiinnNo)
            MyOleDbCommand.Parameters.AddWithValue("@KAIINN_SNO", objKaiinn.KaiinnSno)
            MyOleDbCommand.Parameters.AddWithValue("@KAMOKU_CD", KamokuCD)
            MyOleDbCommand.Parameters.AddWithValue("@AITESAKI_CD", AitesakiCD)
            Dim MyDataReader As System.Data.OleDb.OleDbDataReader = MyOleDbCommand.ExecuteReader
            ' The connection is closed before leaving early, because the shared close at the end
            ' of the method is not reached on this path.
            If MyDataReader.Read = False Then
                fnSelectAitesaki = 1
                AitesakiName = ""
                If MyOleDbConnection.State = ConnectionState.Open Then
                    MyOleDbConnection.Close()
                End If
                Exit Function
            End If
            AitesakiName = MyDataReader("AITESAKI_NAME").ToString
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            fnSelectAitesaki = -1
            AitesakiName = ""
            If MyOleDbConnection.State = ConnectionState.Open Then
                MyOleDbConnection.Close()
            End If
            Exit Function
        End Try

        ' This close is reached only on the found path, since both the not-found and the error
        ' branches exit earlier.
        If MyOleDbConnection.State = ConnectionState.Open Then
            MyOleDbConnection.Close()
        End If

        fnSelectAitesaki = 0
    End Function
    ''' <summary>
    ''' The confirmation and the database delete run for a button in any column; only the removal of
    ''' the grid row depends on the clicked column.
    ''' </summary>
    Private Sub sprdCommand_ButtonClicked(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles sprdCommand.ButtonClicked
        Dim MyOleDbConnection As New System.Data.OleDb.OleDbConnection
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim rtn As Integer
        Dim MyView As FarPoint.Win.Spread.SheetView

        MyView = sprdCommand.Sheets(0)

        MyOleDbConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        rtn = MessageBox.Show("削除してよろしいですか？", "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' Answering No leaves the shortcut and the grid untouched.
        If rtn = DialogResult.No Then
            Exit Sub
        End If

        Dim sSql As String
        sSql = ""
        sSql = sSql & "Delete From MST_SIWAKE_KEY "
        sSql = sSql & " Where KAIINN_NO = ?"
        sSql = sSql & " And KAIINN_SNO = ?"
        sSql = sSql & " And COMMAND = ?"

        Dim MyOleDbTransaction As System.Data.OleDb.OleDbTransaction = Nothing
        Dim MyOleDbCommand As System.Data.OleDb.OleDbCommand
        Try
            MyOleDbConnection.Open()
            MyOleDbTransaction = MyOleDbConnection.BeginTransaction
            MyOleDbCommand = New System.Data.OleDb.OleDbCommand(sSql, MyOleDbConnection)
            MyOleDbCommand.Parameters.AddWithValue("@KAIINN_NO", objKaiinn.KaiinnNo)
            MyOleDbCommand.Parameters.AddWithValue("@KAIINN_SNO", objKaiinn.KaiinnSno)
            ' The key to delete is the column 0 value of the grid's active row, so the button acts
            ' on whichever row is active when it is clicked.
            MyOleDbCommand.Parameters.AddWithValue("@COMMAND", NCK(MyView.Cells(MyView.ActiveRowIndex, 0).Value, ""))
            MyOleDbCommand.Transaction = MyOleDbTransaction
            MyOleDbCommand.ExecuteNonQuery()
            ' After a failed step the rollback runs and the Sub exits, so the grid row stays and
            ' autocomplete is not refreshed.
            MyOleDbTransaction.Commit()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If MyOleDbTransaction IsNot Nothing Then
                MyOleDbTransaction.Rollback()
            End If
            If MyOleDbConnection.State = ConnectionState.Open Then
                MyOleDbConnection.Close()
            End If
            Exit Sub
        End Try
        ' The row leaves the grid only when the button is in column 11; for other columns the
        ' database row is gone but the grid row stays until the form is loaded again.
        If e.Column = 11 Then
            sprdCommand.Sheets(0).Rows.Remove(sprdCommand.Sheets(0).ActiveRowIndex, 1)
        End If

        ' Runs after every successful delete, whether or not a grid row was removed.
        fnSetCommandAutoComplete()

        If MyOleDbConnection.State = ConnectionState.Open Then
            MyOleDbConnection.Close()
        End If

    End Sub

    ''' <summary>
    ''' Clears the grid, then adds one row for each command record. Columns 0 to 10 hold the
    ''' command, the KARI code and name, the KASI code and name, DENPYO_TEKIYOU, TEKIYOU_CD,
    ''' AITESAKI_CD, the counterpart name and the two tax fields.
    ''' </summary>
    Private Sub frmFurikaeTouroku_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim MyTable As New DataTable
        Dim MyView As New SheetView
        Dim KamokuName As String
        Dim AitesakiName As String
        Dim rtn As Integer
        Dim i As Integer

        KamokuName = ""
        AitesakiName = ""

        MyView = sprdCommand.Sheets(0)

        MyView.RowCount = 0

        ' The return value is not checked; the loop simply runs over whatever rows MyTable holds.
        rtn = fnSetCommandTable(MyTable)

        Me.Text = "青色会計ソフトVer5.0" & "<" & "コマンド登録" & ">"

        For i = 0 To MyTable.Rows.Count - 1
            MyView.RowCount = MyView.RowCount + 1
            MyView.Cells(i, 0).Value = MyTable.Rows(i).Item("COMMAND").ToString
            MyView.Cells(i, 1).Value = MyTable.Rows(i).Item("KARI_MKAMOKU_CD").ToString
            ' The lookup fills the shared objKamoku that the next line reads. A non-zero result
            ' ends loading and leaves the current row partly filled.
            rtn = fnApp_GetKamokuInfo(objKaiinn.KaiinnNo, objKaiinn.KaiinnSno, MyTable.Rows(i).Item("KARI_MKAMOKU_CD").ToString)
            If rtn <> 0 Then
                Exit Sub
            End If
            MyView.Cells(i, 2).Value = objKamoku.Kamoku_Name
            MyView.Cells(i, 3).Value = MyTable.Rows(i).Item("KASI_MKAMOKU_CD").ToString
            rtn = fnApp_GetKamokuInfo(objKaiinn.KaiinnNo, objKaiinn.KaiinnSno, MyTable.Rows(i).Item("KASI_MKAMOKU_CD").ToString)
            If rtn <> 0 Then
                Exit Sub
            End If
            MyView.Cells(i, 4).Value = objKamoku.Kamoku_Name
            MyView.Cells(i, 5).Value = MyTable.Rows(i).Item("DENPYO_TEKIYOU").ToString
            MyView.Cells(i, 7).Value = MyTable.Rows(i).Item("AITESAKI_CD").ToString
            MyView.Cells(i, 9).Value = MyTable.Rows(i).Item("ZEI_KUBUN_CD").ToString
            MyView.Cells(i, 10).Value = MyTable.Rows(i).Item("ZEI_KUBUN").ToString
            MyView.Cells(i, 6).Value = MyTable.Rows(i).Item("TEKIYOU_CD").ToString
            ' A counterpart code of "0" means none, so column 8 stays empty for that row.
            If MyTable.Rows(i).Item("AITESAKI_CD").ToString <> "0" Then
                ' fnchkBothAitesaki sets KamokuName, and that value is then passed to
                ' fnSelectAitesaki as the account code to search under. The lookup runs only when
                ' the check returns 1.
                rtn = KamokuCheck.fnchkBothAitesaki(objKaiinn.KaiinnNo, objKaiinn.KaiinnSno, MyTable.Rows(i).Item("KARI_MKAMOKU_CD").ToString,
                                                    MyTable.Rows(i).Item("KASI_MKAMOKU_CD").ToString, KamokuName)
                If rtn = 1 Then '相手先マスターチェック
                    rtn = fnSelectAitesaki(KamokuName, MyTable.Rows(i).Item("AITESAKI_CD").ToString, AitesakiName)
                    ' Both not found (1) and error (-1) leave a blank name instead of stopping the
                    ' load.
                    If rtn = 0 Then
                        MyView.Cells(i, 8).Value = AitesakiName
                    Else
                        MyView.Cells(i, 8).Value = ""
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies the active command row into the active row of the main grid. With an empty grid it
    ''' only closes the form.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim aSheet As SheetView
        Dim bSheet As SheetView

        aSheet = sprdCommand.Sheets(0)

        If aSheet.RowCount = 0 Then
            Me.Dispose()
            Exit Sub
        End If

        bSheet = fMain.sprdFurikae.Sheets(0)

        bSheet.Cells(bSheet.ActiveRowIndex, 2).Value = aSheet.Cells(aSheet.ActiveRowIndex, 0).Value
        ' A code ending in "00" is cut to its first two characters, so "1200" becomes "12" while
        ' "1234" is copied as it is. Column 3 below is handled the same way.
        bSheet.Cells(bSheet.ActiveRowIndex, 3).Value = IIf(Strings.Right(aSheet.Cells(aSheet.ActiveRowIndex, 1).Value, 2) = "00", Strings.Left(aSheet.Cells(aSheet.ActiveRowIndex, 1).Value, 2), aSheet.Cells(aSheet.ActiveRowIndex, 1).Value)
        bSheet.Cells(bSheet.ActiveRowIndex, 4).Value = aSheet.Cells(aSheet.ActiveRowIndex, 2).Value
        bSheet.Cells(bSheet.ActiveRowIndex, 5).Value = IIf(Strings.Right(aSheet.Cells(aSheet.ActiveRowIndex, 3).Value, 2) = "00", Strings.Left(aSheet.Cells(aSheet.ActiveRowIndex, 3).Value, 2), aSheet.Cells(aSheet.ActiveRowIndex, 3).Value)
        bSheet.Cells(bSheet.ActiveRowIndex, 6).Value = aSheet.Cells(aSheet.ActiveRowIndex, 4).Value
        bSheet.Cells(bSheet.ActiveRowIndex, 7).Value = aSheet.Cells(aSheet.ActiveRowIndex, 5).Value
        ' Source and target columns are not in step: source 6 goes to 12, 7 to 9, and 9 and 10 to
        ' 10 and 11. Source column 8, the counterpart name, is not copied.
        bSheet.Cells(bSheet.ActiveRowIndex, 12).Value = aSheet.Cells(aSheet.ActiveRowIndex, 6).Value
        bSheet.Cells(bSheet.ActiveRowIndex, 9).Value = aSheet.Cells(aSheet.ActiveRowIndex, 7).Value
        bSheet.Cells(bSheet.ActiveRowIndex, 10).Value = aSheet.Cells(aSheet.ActiveRowIndex, 9).Value
        bSheet.Cells(bSheet.ActiveRowIndex, 11).Value = aSheet.Cells(aSheet.ActiveRowIndex, 10).Value
        ' Target column 8 is always reset to "0" and column 13 set to 1, whatever the command row
        ' holds.
        bSheet.Cells(bSheet.ActiveRowIndex, 8).Value = "0"
        bSheet.Cells(bSheet.ActiveRowIndex, 13).Value = 1
        fMain.gChangeItemF = 1
        fMain.gChangeKamokuCodeF = 0

        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Closes without writing anything to the main form.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Has an empty body; OK and the delete button act on whichever row the grid itself marks as
    ''' active.
    ''' </summary>
    Private Sub sprdCommand_CellClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprdCommand.CellClick
    End Sub
End Class
