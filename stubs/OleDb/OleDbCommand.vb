' Stand-in for System.Data.OleDb.OleDbCommand, OleDbParameter, OleDbParameterCollection and OleDbType
' (the Microsoft Jet 4.0 OLE DB provider reached through System.Data.OleDb), handing the SQL on to
' SQLite through Mono.Data.Sqlite. Only the members the programs call.
'
' As in OLE DB, each "?" takes the next parameter in the order added; the names ("?", "@X", "@p")
' are not used. Jet reads "1600and" as a number and a keyword; SQLite needs a space between them.
Option Strict On

Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        [Integer] = 3
        [Double] = 5
        VarWChar = 202
    End Enum

    Public Class OleDbParameter

        Public Property ParameterName As String
        Public Property OleDbType As OleDbType
        Public Property Value As Object
        Private ReadOnly mTyped As Boolean

        Public Sub New(name As String, type As OleDbType)
            ParameterName = name
            OleDbType = type
            mTyped = True
        End Sub

        Friend Sub New(name As String, value As Object)
            ParameterName = name
            Me.Value = value
        End Sub

        ' The value as the provider would send it: converted to the parameter's type when one was given.
        Friend Function SqliteValue() As Object
            If Value Is Nothing OrElse TypeOf Value Is DBNull Then Return DBNull.Value
            If Not mTyped Then Return Value
            Select Case OleDbType
                Case OleDbType.Integer : Return Convert.ToInt32(Value)
                Case OleDbType.Double : Return Convert.ToDouble(Value)
                Case Else : Return Convert.ToString(Value)
            End Select
        End Function

    End Class

    Public Class OleDbParameterCollection

        Friend ReadOnly Items As New List(Of OleDbParameter)

        Public Function AddWithValue(parameterName As String, value As Object) As OleDbParameter
            Dim p As New OleDbParameter(parameterName, value)
            Items.Add(p)
            Return p
        End Function

        Public Function Add(parameterName As String, oleDbType As OleDbType) As OleDbParameter
            Dim p As New OleDbParameter(parameterName, oleDbType)
            Items.Add(p)
            Return p
        End Function

        Public Sub AddRange(values As OleDbParameter())
            Items.AddRange(values)
        End Sub

    End Class

    Public Class OleDbCommand

        Private ReadOnly mSql As String
        Private ReadOnly mConnection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection
        ' Kept for the callers; every command of a connection takes part in its transaction.
        Public Property Transaction As OleDbTransaction

        Public Sub New()
        End Sub

        Public Sub New(cmdText As String, connection As OleDbConnection)
            mSql = cmdText
            mConnection = connection
        End Sub

        ' A digit run standing alone (not the end of a name such as REP_01) and glued to a letter gets a
        ' space, outside quoted strings.
        Private Shared ReadOnly Glued As New Regex("(?<![A-Za-z0-9_.])([0-9]+)(?=[A-Za-z])")

        Private Function SqliteCommand() As SqliteCommand
            If mConnection Is Nothing Then Throw New InvalidOperationException("The command has no connection.")
            Dim parts As String() = mSql.Split("'"c)
            For i As Integer = 0 To parts.Length - 1 Step 2
                parts(i) = Glued.Replace(parts(i), "$1 ")
            Next
            Dim cmd As New SqliteCommand(String.Join("'", parts), mConnection.Sqlite())
            For Each p As OleDbParameter In Parameters.Items
                cmd.Parameters.Add(New SqliteParameter With {.Value = p.SqliteValue()})
            Next
            Return cmd
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = SqliteCommand()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Dim cmd As SqliteCommand = SqliteCommand()
            Dim r As New OleDbDataReader(cmd, cmd.ExecuteReader())
            mConnection.KeepUntilClose(r)
            Return r
        End Function

        ' For the data adapter's Fill.
        Friend Function SqliteCommandForFill() As SqliteCommand
            Return SqliteCommand()
        End Function

    End Class

End Namespace
