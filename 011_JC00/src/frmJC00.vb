' Restores the program's Access database from a user-chosen LZH archive. Before anything else, the
' load handler refuses to run a second copy. The restore button first copies the live database to
' a .bak file. It then reads the preferred backup folder from the ENV table through fnSelectEnv
' and lets the user pick an archive. That archive is copied to temp.lzh and expanded into the
' startup folder through UNLHA32.DLL. The .bak copy exists so the database can be put back if
' expansion fails and leaves it missing.
Option Explicit On
Option Strict On


Imports System.IO
Imports System.Runtime.InteropServices

Public Class frmJC00

    ''' <summary>
    ''' Entry point of UNLHA32.DLL; it takes a command line and a return buffer and returns zero on
    ''' success.
    ''' </summary>
    Private Declare Function Unlha Lib "UNLHA32.DLL" (ByVal Callhwnd As Integer, ByVal LHACommand As String, ByVal RetBuff As String, ByVal RetBuffSize As Integer) As Integer


    ''' <summary>
    ''' Reads FOLDER_NAME from the first row of ENV and returns 0 on success, 1 when the table is
    ''' empty (FolderName untouched), or -1 after showing the exception message.
    ''' </summary>
    Function fnSelectEnv(ByRef FolderName As String) As Integer

        Dim SqlStr As String
        Dim RtnCode As Integer
        Dim FolderCnt As Integer

        Dim cn As New System.Data.OleDb.OleDbConnection
        Dim Cmd As System.Data.OleDb.OleDbCommand
        Dim Dr As System.Data.OleDb.OleDbDataReader

        'SQL設定
        SqlStr = "Select * from ENV"

        '接続文字設定
        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        ' The Finally block closes the connection on every path, including the early exits, so the
        ' State checks keep a second Close from running.
        Try
            '接続
            cn.Open()

            'コマンド設定
            Cmd = New System.Data.OleDb.OleDbCommand(SqlStr, cn)

            'DataReader取得
            Dr = Cmd.ExecuteReader()
            '未読ならば読み込む
            If Dr.Read() = False Then
                'すでにクローズされていたらクローズしない
                If cn.State = Data.ConnectionState.Open Then cn.Close()

                fnSelectEnv = 1 '該当データ無し
                Exit Function
            End If

            FolderName = NCK(Dr.Item("FOLDER_NAME").ToString, "")

        Catch Oraex As Exception
            MessageBox.Show(Oraex.Message, "青色会計ソフトVer5.0", _
            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            'すでにクローズされていたらクローズしない
            If cn.State = Data.ConnectionState.Open Then cn.Close()

            Return -1
        Finally
            'すでにクローズされていたらクローズしない
            If cn.State = Data.ConnectionState.Open Then cn.Close()
        End Try

        Return 0

    End Function


    ''' <summary>
    ''' KeyPreview is set in Load, so the form sees Enter before the focused control and turns it
    ''' into a Tab-like move, wrapping past the last control.
    ''' </summary>
    Private Sub frmJC00_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = "青色会計ソフトVer5.0<データ復旧>"

        Me.KeyPreview = True

        '起動プロセスのコレクションを取得する
        Dim ps() As System.Diagnostics.Process = _
            System.Diagnostics.Process.GetProcessesByName( _
            System.Diagnostics.Process.GetCurrentProcess.ProcessName)
        '起動しているプロセス数を調べる
        If ps.Length > 1 Then
            '起動していると判断する
            MessageBox.Show("アプリケーションは既に起動されています。", _
                "青色会計ソフトVer5.0", _
             MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If

        Label1.Text = "データをパソコンに取り込みます。" & vbCrLf & _
        "この処理を実行すると現在の仕訳データは削除されます。" & vbCrLf & _
        "処理を実行してよければ「取り込み」ボタンをクリックしてください。"

    End Sub

    Private Sub cmdExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExec.Click

        Dim LHACommand As String
        Dim RetCode As Long
        Dim RetBuff As String
        Dim LHAHandle As System.IntPtr

        Dim DbName As String
        Dim FileName As String
        Dim LhaName As String
        Dim FolderName As String

        Dim StrMsg As String


        LHAHandle = System.Diagnostics.Process.GetCurrentProcess.MainWindowHandle

        ' Unlha writes its messages into this 1024-character buffer, and that same size is passed
        ' with the call.
        RetBuff = Space(1024)

        '各名称の設定
        FolderName = ""
        DbName = "aoiro5_h.mdb"
        FileName = "aoiro5_h.bak"
        LhaName = "aoiro5_bak.lzh"


        'データベースをコピーする
        If Dir(Application.StartupPath & "\" & FileName) <> "" Then Kill(Application.StartupPath & "\" & FileName)

        If Dir(Application.StartupPath & "\" & DbName) <> "" Then
            FileCopy(Application.StartupPath & "\" & DbName, Application.StartupPath & "\" & FileName)
        Else
            MessageBox.Show(DbName & "がありません", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If

        ' An empty ENV table (1) falls back to c:\, but an unreadable one (-1) stops the restore,
        ' leaving the .bak already made.
        Select Case fnSelectEnv(FolderName)
            Case -1
                MessageBox.Show("環境設定テーブルが開けません", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            Case 1
                FolderName = "c:\"
        End Select

        ' A stored folder that no longer exists also falls back to c:\, so the dialog always opens
        ' in a directory.
        If Dir(FolderName, FileAttribute.Directory) = "" Then
            MessageBox.Show("バックアップが保存されているフォルダとして「" & FolderName & "」が指定されていますが、" & vbCrLf & "該当するフォルダは見つかりませんでした", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            FolderName = "c:\"
        End If

        OpenFileDialog1.InitialDirectory = FolderName
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "LZHファイル(*.lzh)|*.lzh|すべてのファイル (*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = DialogResult.Cancel Then Exit Sub


        If Dir(OpenFileDialog1.FileName) = "" Then
            MessageBox.Show("指定ファイルは存在しません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If

        Me.Cursor = Cursors.WaitCursor

        '一時ファイルを作成する
        If Dir(Application.StartupPath & "\temp.lzh") <> "" Then Kill(Application.StartupPath & "\temp.lzh")
        ' Expanding a fixed-name copy keeps the command line independent of the chosen file's name
        ' and path.
        FileCopy(OpenFileDialog1.FileName, Application.StartupPath & "\temp.lzh")

        '解凍する
        LHACommand = "e -c " & """" & Application.StartupPath & "\temp.lzh" & """" & " " & """" & Application.StartupPath & "\" & """" & " *.*"
        RetCode = Unlha(LHAHandle.ToInt32, LHACommand, RetBuff, 1024)
        If RetCode <> 0 Then
            MessageBox.Show("解凍エラー", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' The .bak is copied back only when the database file is missing, so a partly written
            ' database is left in place.
            If Dir(Application.StartupPath & "\" & DbName) = "" Then FileCopy(Application.StartupPath & "\" & FileName, Application.StartupPath & "\" & DbName)
            Me.Close()
            Exit Sub
        End If

        Kill(Application.StartupPath & "\temp.lzh")

        Me.Cursor = Cursors.Default
        MessageBox.Show("データの復旧が完了しました", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Me.Close()
    End Sub

    Private Sub cmdEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        Me.Close()
    End Sub

End Class
