' Backs up the database by packing it into an LZH archive with UNLHA32.DLL and then copying that
' archive to a location the user picks. On load the form refuses to run as a second instance and
' needs fnApp_GetKaiinnInfo to succeed. On execute, the archive is first written in the
' application folder. The default destination then comes from the ENV table through fnSelectEnv,
' and the archive is copied out only after the save dialog.
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic

Public Class frmJB00

	' パッケージ化メソッドの宣言
	Private Declare Function Unlha Lib "UNLHA32.DLL" ( _
	ByVal Callhwnd As Integer, _
	ByVal LHACommand As String, _
	ByVal RetBuff As String, _
	ByVal RetBuffSize As Integer) As Integer

	''' <summary>
	''' Returns 0 with FolderName set from the first ENV row, 1 when the table has no rows, and -1
	''' after showing the message of any exception. On 1 or -1, FolderName keeps the value it was
	''' passed.
	''' </summary>
	Public Function fnSelectEnv(ByRef FolderName As String) As Integer
		Dim oleCmd As OleDbCommand
		Dim oleCon As New OleDbConnection
		Dim oleRd As OleDbDataReader
		Dim SqlCmd As String

        SqlCmd = "Select * from ENV"

        oleCon.ConnectionString = CONNECTION_STRING & Application.StartupPath & "\" & DEF_JETMDB
		Try
			oleCon.Open()
			oleCmd = New OleDbCommand(SqlCmd, oleCon)
			oleRd = oleCmd.ExecuteReader()
			If oleRd.Read = False Then
				If oleCon.State = ConnectionState.Open Then
					oleCon.Close()
				End If
				Return (1)
			End If
			' A DBNull column becomes an empty string through ToString, and NCK keeps it empty.
			FolderName = common.NCK(oleRd("FOLDER_NAME").ToString, "")
		Catch ex As Exception
            MessageBox.Show(ex.Message, DEF_SYSNAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			If oleCon.State = ConnectionState.Open Then
				oleCon.Close()
			End If
			Return (-1)
		End Try
		If oleCon.State = ConnectionState.Open Then
			oleCon.Close()
		End If
		Return (0)
	End Function
	Private Sub frmJB00_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		If e.KeyCode = Keys.Enter Then
			' With KeyPreview on, Enter moves focus to the next tab-stop control instead of
			' reaching the focused control.
			SelectNextControl(ActiveControl, True, True, True, True)
			e.Handled = True
		End If
	End Sub

	Private Sub frmJB00_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim msg As String
		Dim Ret As Integer

		Me.Text = "青色会計ソフトVer5.0<バックアップ作成>"
		KeyPreview = True '自身がすべてのキーイベントを受け取る

        ' More than one process with this name means another copy is already running, and End
        ' terminates at once.
        If Diagnostics.Process.GetProcessesByName(Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then
			MessageBox.Show("アプリケーションは既に起動されています。", DEF_SYSNAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End
		End If

        'ＤＢと入出力用のバッファを生成(共通）
		objKaiinn = New clsKaiinn
		objKamoku = New clsKamoku

        Me.Cursor = Cursors.WaitCursor
		Ret = fnApp_GetKaiinnInfo("", "")
		Me.Cursor = Cursors.Default
		' A result of 1 means no record was found; any other nonzero result ends the program
		' without a message.
		If Ret = 1 Then
			Beep()
			msg = "会員情報がありません。"
			MessageBox.Show(msg, DEF_SYSNAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End
		ElseIf Ret <> 0 Then
			End
		End If
	End Sub

	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
		Close()
	End Sub

	Private Sub cmdExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExec.Click
		Dim iRet As Long
		Dim LzhCommand As String
		Dim RetBuff As String
		Dim Filename As String
		Dim mdbFilename As String
		Dim lzhFilename As String
		Dim FolderName As String
		Dim hwnd As IntPtr

		hwnd = Process.GetCurrentProcess.MainWindowHandle
        FolderName = ""
        '圧縮対象;ファイル
        mdbFilename = DEF_JETMDB
        ' With Nen = 5 the archive is aoiro5_bak5.lzh, so different Nen values get different
        ' archive names.
        Filename = "aoiro5_bak" & objKaiinn.Nen & ".lzh"

        If Dir(Application.StartupPath & "\" & mdbFilename, FileAttribute.Normal) = "" Then
			MessageBox.Show("ファイルがありません。", DEF_SYSNAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Exit Sub
		End If

		Me.Cursor = Cursors.WaitCursor
		'圧縮後;レスポンス
		RetBuff = Strings.Space(1024)

		'圧縮後;ファイル名称
		lzhFilename = Application.StartupPath & "\" & Filename
		'圧縮対象;ファイル名称
		mdbFilename = Application.StartupPath & "\" & mdbFilename
		' Paths are quoted so that spaces survive, giving a command such as a
		' "C:\App\aoiro5_bak5.lzh" "C:\App\aoiro5_h.mdb", which asks UNLHA32 to add the database
		' to that archive.
		LzhCommand = "a " & Chr(34) & lzhFilename & Chr(34) & " " & Chr(34) & mdbFilename & Chr(34)

		'圧縮処理を実行
		iRet = Unlha(hwnd, LzhCommand, RetBuff, 1024)

		'圧縮エラーの場合　True
		If iRet <> 0 Then
			'圧縮エラーのメッセージ
			MessageBox.Show("圧縮エラー", DEF_SYSNAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Me.Cursor = Cursors.Default
			Exit Sub
		End If

		iRet = fnSelectEnv(FolderName)
		If iRet = -1 Then
			MessageBox.Show("環境設定テーブルが開けません", DEF_SYSNAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Me.Cursor = Cursors.Default
			Exit Sub
		ElseIf iRet = 1 Then
			' When ENV has no row, the root of the C drive is used; a failed read has already left
			' the method above.
			FolderName = "c:\"
		End If

		If Dir(FolderName, FileAttribute.Directory) = "" Then
			MessageBox.Show("バックアップの保存先として「" & FolderName & "」が指定されていますが、" & vbCrLf & "該当するフォルダは見つかりませんでした", DEF_SYSNAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			FolderName = "c:\"
		End If

		SaveFileDialog1.InitialDirectory = FolderName
		SaveFileDialog1.FileName = Filename
        SaveFileDialog1.Filter = "LZHファイル(*.lzh)|*.lzh|すべてのファイル (*.*)|*.*"
		If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
			Me.Cursor = Cursors.Default
			Exit Sub
		End If
		Me.Cursor = Cursors.Default

		'ファイルのコピー  上書き「する」
		Try
			' The archive stays in the application folder after the copy, and a copy error leaves
			' the form open.
			FileCopy(Application.StartupPath & "\" & Filename, SaveFileDialog1.FileName)
		Catch ex As Exception
			MessageBox.Show(ex.Message, DEF_SYSNAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Exit Sub
		End Try

		MessageBox.Show("作成が完了しました", DEF_SYSNAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
		Call Me.Close()

	End Sub
End Class
