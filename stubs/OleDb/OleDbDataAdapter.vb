' Stand-in for System.Data.OleDb.OleDbDataAdapter (the Microsoft Jet 4.0 OLE DB provider reached through
' System.Data.OleDb), filling a DataSet from SQLite through Mono.Data.Sqlite. Only the members the
' programs call: SelectCommand and Fill(DataSet, table name).
Option Strict On

Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbDataAdapter

        Public Property SelectCommand As OleDbCommand

        Public Function Fill(dataSet As DataSet, srcTable As String) As Integer
            Using cmd As SqliteCommand = SelectCommand.SqliteCommandForFill()
                Using da As New SqliteDataAdapter(cmd)
                    Return da.Fill(dataSet, srcTable)
                End Using
            End Using
        End Function

    End Class

End Namespace
