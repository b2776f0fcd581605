' Stand-in for System.Data.OleDb.OleDbDataReader (the Microsoft Jet 4.0 OLE DB provider reached through
' System.Data.OleDb), reading an SQLite result through Mono.Data.Sqlite. Only the members the programs
' call: Read, Close and the columns by name (any case); NULL comes back as DBNull.Value.
Option Strict On

Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly mCommand As SqliteCommand
        Private ReadOnly mReader As SqliteDataReader

        Friend Sub New(command As SqliteCommand, reader As SqliteDataReader)
            mCommand = command
            mReader = reader
        End Sub

        Public Function Read() As Boolean
            Return mReader.Read()
        End Function

        Default Public ReadOnly Property Item(name As String) As Object
            Get
                Return mReader.GetValue(mReader.GetOrdinal(name))
            End Get
        End Property

        Public Sub Close()
            Dispose()
        End Sub

        ' Called by Close, and when the connection closes.
        Friend Sub Dispose() Implements IDisposable.Dispose
            mReader.Dispose()
            mCommand.Dispose()
        End Sub

    End Class

End Namespace
