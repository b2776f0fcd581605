' Test harness. The programs open Application.StartupPath & "\aoiro5_h.mdb", and Mono takes StartupPath from the
' command line of the process, so each job test runs again in a child process started from this folder (tests/bin),
' on a fresh copy of the seed database, with its modal dialogs answered by Dialogs.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Host
    Private ReadOnly Exe As String = New Uri(GetType(Host).Assembly.CodeBase).LocalPath
    Public ReadOnly Folder As String = Path.GetDirectoryName(Exe)

    ' In the test runner: runs the calling test in a child process, fails with its output if it failed, and returns
    ' True so that the caller returns. In the child: returns False, so that the caller runs the job. A program's
    ' argument (arg) comes first on the child's command line, where the program reads it (GetCommandLineArgs()(1)).
    Public Function RanInProgramFolder(test As Object, Optional arg As String = Nothing, <CallerMemberName> Optional name As String = Nothing) As Boolean
        If Environment.GetEnvironmentVariable("AOIRO5_TEST") IsNot Nothing Then Return False
        Dim psi As New ProcessStartInfo("mono", """" & Exe & """ " & If(arg Is Nothing, "", arg & " ") & test.GetType().FullName & " " & name) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .WorkingDirectory = Folder}
        psi.EnvironmentVariables("AOIRO5_TEST") = "1"
        psi.EnvironmentVariables("LANG") = "ja_JP.UTF-8"
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p = Process.Start(psi)
            Dim err = p.StandardError.ReadToEndAsync()
            Dim out = p.StandardOutput.ReadToEndAsync()
            If Not p.WaitForExit(120000) Then p.Kill() : p.WaitForExit()
            Task.WaitAll({out, err}, 10000) ' a program the job started may still hold the pipes
            Assert.True(p.ExitCode = 0, "exit " & p.ExitCode & vbLf & If(out.IsCompleted, out.Result, "") & If(err.IsCompleted, err.Result, ""))
        End Using
        Return True
    End Function

    ' The child: Aoiro5.Tests.exe [<program's argument>] <test class> <test method>
    <STAThread>
    Public Function Main(args As String()) As Integer
        Dim seed = Path.Combine(Folder, "seed", "aoiro5_h.mdb")
        If File.Exists(seed) Then File.Copy(seed, Path.Combine(Folder, "aoiro5_h.mdb"), True)
        Dim t = GetType(Host).Assembly.GetType(args(args.Length - 2))
        Dialogs.Start()
        Try
            t.GetMethod(args(args.Length - 1)).Invoke(Activator.CreateInstance(t), Nothing)
            Return 0
        Catch ex As TargetInvocationException
            Console.WriteLine(ex.InnerException.ToString())
            Console.WriteLine("messages: " & String.Join(" | ", Dialogs.Messages))
            Return 1
        End Try
    End Function

    ' Opens a connection of the test's own to the program folder's database (for setting up and checking rows).
    Public Function Db() As Mono.Data.Sqlite.SqliteConnection
        Dim cn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Path.Combine(Folder, "aoiro5_h.mdb"))
        cn.Open()
        Return cn
    End Function

    Public Function Scalar(sql As String) As Object
        Using cn = Db(), cmd = cn.CreateCommand()
            cmd.CommandText = sql
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ' Adds one journal row (member 1) with its account codes split as the programs store them.
    Public Sub Journal(day As Integer, kari As Integer, kasi As Integer, amount As Decimal, Optional sno As Integer = 1, Optional aite As Integer = 0)
        Execute(String.Format("INSERT INTO DAT_SIWAKE VALUES (1,{0},{1},{2},{3},{4},(SELECT COUNT(*)+1 FROM DAT_SIWAKE),{5},{6},{7},{8},{9},{10},{11},'摘要',0,{12},0,0)",
            sno, day \ 10000, day \ 100 Mod 100, day Mod 100, day, kari, kari \ 100, kari Mod 100, kasi, kasi \ 100, kasi Mod 100, amount, aite))
    End Sub

    ' Calls a control's protected On… method, as its window would on that input.
    Public Sub Raise(c As Control, handler As String, e As EventArgs)
        c.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    Public Sub Execute(sql As String)
        Using cn = Db(), cmd = cn.CreateCommand()
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub
End Module

' Answers the modal dialogs of the child process: each message box is recorded and closed with the next queued
' answer (or its first button), each file dialog gets the next queued path.
Public Module Dialogs
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Answers As New Queue(Of Object)
    Private WithEvents Ticker As Timer

    Public Sub Start()
        Ticker = New Timer With {.Interval = 200, .Enabled = True}
    End Sub

    Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            Select Case f.GetType().Name
                Case "MessageBoxForm"
                    Messages.Add(CStr(Field(f, "msgbox_text")))
                    Dim answer = If(Answers.Count > 0 AndAlso TypeOf Answers.Peek() Is DialogResult, Answers.Dequeue(), Nothing)
                    Dim buttons = CType(Field(f, "buttons"), Button())
                    ' Mono's buttons do not all carry their result (its No button says Cancel): the text names it.
                    Dim pick = buttons.FirstOrDefault(Function(b) b IsNot Nothing AndAlso (answer Is Nothing OrElse b.Text = answer.ToString()))
                    pick.PerformClick()
                Case "DialogForm"
                    Dim dialog = Field(f, "owner")
                    If TypeOf dialog Is FileDialog AndAlso Answers.Count > 0 Then
                        CType(Field(dialog, "fileNameComboBox"), ComboBox).Text = CStr(Answers.Dequeue())
                        CType(Field(dialog, "openSaveButton"), Button).PerformClick()
                    End If
            End Select
        Next
    End Sub

    Private Function Field(o As Object, name As String) As Object
        Dim t = o.GetType()
        Do Until t Is Nothing
            Dim fi = t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
            If fi IsNot Nothing Then Return fi.GetValue(o)
            t = t.BaseType
        Loop
        Return Nothing
    End Function
End Module
