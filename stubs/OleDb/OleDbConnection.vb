' Stand-in for System.Data.OleDb.OleDbConnection and OleDbTransaction (the Microsoft Jet 4.0 OLE DB
' provider reached through System.Data.OleDb), which do not exist here: the database aoiro5_h.mdb is an
' SQLite file, opened through Mono.Data.Sqlite. Only the members the programs call.
'
' Every OleDbConnection of a process that names the same file shares one SQLite connection, opened
' with the first and closed with the last. The programs keep a reader open on one connection while
' they write through another; on one SQLite connection that never waits on a lock. The journal stays
' in the default DELETE mode, so after every commit, and whenever the program's connections are
' closed, the whole database is in the one file that backup, mail and restore copy by name.
Option Strict On

Imports System.Collections
Imports System.Collections.Generic
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection

        ' One SQLite connection per database file, with the count of OleDbConnections open on it:
        ' path -> {SqliteConnection, count}. Every program compiles its own copy of this class, so the
        ' table lives in the AppDomain, where all copies loaded into one process (tests) find it.
        Private Shared ReadOnly Files As Hashtable = SharedFiles()

        Private Shared Function SharedFiles() As Hashtable
            SyncLock GetType(SqliteConnection)
                Dim h As Hashtable = TryCast(AppDomain.CurrentDomain.GetData("OleDb stand-in files"), Hashtable)
                If h Is Nothing Then
                    h = New Hashtable
                    AppDomain.CurrentDomain.SetData("OleDb stand-in files", h)
                End If
                Return h
            End SyncLock
        End Function

        Private mFile As Object()
        Private mPath As String
        Private ReadOnly mReaders As New List(Of IDisposable)
        Friend Transaction As OleDbTransaction

        Public Property ConnectionString As String = ""

        Public ReadOnly Property State As ConnectionState
            Get
                If mFile Is Nothing Then Return ConnectionState.Closed
                Return ConnectionState.Open
            End Get
        End Property

        ' "Provider=...;Data Source=<folder>\aoiro5_h.mdb": only Data Source counts, "\" becomes "/".
        Private Function DataSource() As String
            For Each part As String In ConnectionString.Split(";"c)
                Dim eq As Integer = part.IndexOf("="c)
                If eq > 0 AndAlso String.Equals(part.Substring(0, eq).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Return IO.Path.GetFullPath(part.Substring(eq + 1).Trim().Replace("\"c, "/"c))
                End If
            Next
            Throw New InvalidOperationException("The ConnectionString has no Data Source.")
        End Function

        Public Sub Open()
            If mFile IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            Dim path As String = DataSource()
            SyncLock Files
                Dim f As Object() = CType(Files(path), Object())
                If f Is Nothing Then
                    ' Jet does not create a missing database; SQLite would create an empty one.
                    If Not IO.File.Exists(path) Then Throw New IO.FileNotFoundException("Could not find file '" & path & "'.", path)
                    Dim c As New SqliteConnection("Data Source=" & path & ";Version=3;Default Timeout=30")
                    c.Open()
                    f = New Object() {c, 0}
                    Files.Add(path, f)
                End If
                f(1) = CInt(f(1)) + 1
                mFile = f
                mPath = path
            End SyncLock
        End Sub

        ' Closing ends this connection's readers and rolls back its unfinished transaction, as OLE DB does.
        Public Sub Close()
            If mFile Is Nothing Then Return
            For Each r As IDisposable In mReaders
                r.Dispose()
            Next
            mReaders.Clear()
            If Transaction IsNot Nothing Then Transaction.Rollback()
            SyncLock Files
                mFile(1) = CInt(mFile(1)) - 1
                If CInt(mFile(1)) = 0 Then
                    Files.Remove(mPath)
                    Sqlite().Dispose()
                End If
            End SyncLock
            mFile = Nothing
        End Sub

        Public Function BeginTransaction() As OleDbTransaction
            If mFile Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
            If Transaction IsNot Nothing Then Throw New InvalidOperationException("The connection already has a transaction.")
            ' A savepoint starts a transaction, or nests in one another OleDbConnection of this file has begun.
            Transaction = New OleDbTransaction(Me, "oledb" & Guid.NewGuid().ToString("N"))
            Execute("SAVEPOINT " & Transaction.Name)
            Return Transaction
        End Function

        Friend Function Sqlite() As SqliteConnection
            If mFile Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
            Return CType(mFile(0), SqliteConnection)
        End Function

        Friend Sub Execute(sql As String)
            Using cmd As New SqliteCommand(sql, Sqlite())
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        ' A reader lives until its connection is closed.
        Friend Sub KeepUntilClose(r As IDisposable)
            mReaders.Add(r)
        End Sub

    End Class

    Public Class OleDbTransaction

        Private ReadOnly mConnection As OleDbConnection
        Friend ReadOnly Name As String

        Friend Sub New(connection As OleDbConnection, name As String)
            mConnection = connection
            Me.Name = name
        End Sub

        ' The connection while the transaction is unfinished; Nothing once it is committed or rolled back.
        Public ReadOnly Property Connection As OleDbConnection
            Get
                If mConnection.Transaction IsNot Me Then Return Nothing
                Return mConnection
            End Get
        End Property

        Public Sub Commit()
            If mConnection.Transaction IsNot Me Then Throw New InvalidOperationException("The transaction has completed.")
            mConnection.Execute("RELEASE " & Name)
            mConnection.Transaction = Nothing
        End Sub

        ' The programs' error paths roll back twice (and after a commit): only the first rollback of an
        ' unfinished transaction does anything.
        Public Sub Rollback()
            If mConnection.Transaction IsNot Me Then Return
            mConnection.Transaction = Nothing
            mConnection.Execute("ROLLBACK TO " & Name)
            mConnection.Execute("RELEASE " & Name)
        End Sub

    End Class

End Namespace
