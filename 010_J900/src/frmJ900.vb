' Packs a database file from the program folder into an LZH archive and emails it through an SMTP
' server the user enters. On load, the form refuses to run as a second copy and resets the shared
' member and account objects. It then loads member data through commonApp.fnApp_GetKaiinnInfo and
' restores the last SMTP server name. The run button checks the server name, calls fnCreateLZH,
' passes the same archive path to fnSendMail and closes the form. Pressing Enter moves focus like
' Tab.
Imports System.Runtime.InteropServices
Imports System.Data.OleDb

Public Class frmJ900

    '*** DLL呼び出し追加　2012/7/10 from ***************************************************
    'lhaを使用した圧縮用
    Private Declare Ansi Function Unlha Lib "UNLHA32.DLL" (ByVal Callhwnd As Integer, ByVal LHACommand As String, ByVal RetBuff As String, ByVal RetBuffSize As Integer) As Integer
    '-------------------------------------------------------------------------------
    'メール送信用
    Private Declare Ansi Function SendMail Lib "bsmtp" (<MarshalAs(UnmanagedType.LPStr)> ByRef szServer As String, <MarshalAs(UnmanagedType.LPStr)> ByRef szTo As String, <MarshalAs(UnmanagedType.LPStr)> ByRef szFrom As String, <MarshalAs(UnmanagedType.LPStr)> ByRef szSubject As String, <MarshalAs(UnmanagedType.LPStr)> ByRef szBody As String, <MarshalAs(UnmanagedType.LPStr)> ByRef szFile As String) As String
    '*** DLL呼び出し追加　2012/7/10 to ***************************************************

    Public Function fnSendMail(ByVal utmp As String) As Integer

        ' メール送信 Add Start 2012.7.10
        Dim aryCL As String()
        Dim strRet As String
        Dim strSmtpServer As String
        Dim strToUser As String
        Dim strFromUser As String
        Dim strSubject As String
        Dim strBody As String
        Dim strZipName As String


        ' Element 0 is the program path, so aryCL(1) is the first real argument: "0" sends from
        ' the member to the office, and any other value swaps sender and recipient.
        aryCL = Environment.GetCommandLineArgs()

        strSmtpServer = txtSmtp.Text
        '######################################################################################
        'SMTPサーバー名を設定へ保存 Add Start 2013.04.02
        My.Settings.SmtpServerName = strSmtpServer
        My.Settings.Save()
        '######################################################################################

        If aryCL(1) = "0" Then
            '会計事務所へ送信
            strToUser = commonApp.objKaiinn.Mailk
            strFromUser = commonApp.objKaiinn.Mailj
            strSubject = "<" & commonApp.objKaiinn.Nen & "年度　相談用データ>青色申告会"
        Else
            '会員へ送信
            strToUser = commonApp.objKaiinn.Mailj
            strFromUser = commonApp.objKaiinn.Mailk
            strSubject = commonApp.objKaiinn.Name & "(" & commonApp.objKaiinn.KaiinnNo & ")  <" & commonApp.objKaiinn.Nen & "年度相談用データ> "
        End If

        strBody = strSubject
        strZipName = utmp

        ' The DLL returns a string that is empty on success and holds error text otherwise, and
        ' that text is shown to the user.
        strRet = SendMail(strSmtpServer, strToUser, strFromUser, strSubject, strBody, strZipName)

        ' Len of a non-empty string is nonzero, which VB treats as True.
        If Len(strRet) Then
            MsgBox("送信エラー：" & strRet, MsgBoxStyle.Critical, "青色会計ソフトVer5.0")
            fnSendMail = -1
            Exit Function
        Else
            MsgBox("メール送信が正常に完了しました。" & strRet, MsgBoxStyle.Information, "青色会計ソフトVer5.0")
        End If

        fnSendMail = 0

    End Function

    Public Function fnCreateLZH() As Integer

        Dim myForm As IntPtr

        Dim iRet As Integer
        Dim sRCmd As String
        Dim sRBuff As String
        Dim strFileName As String
        Dim strZipName As String
        Dim strMDBSrc As String
        Dim strMDBDes As String

        ' The main window handle is passed to Unlha as the calling window.
        myForm = Process.GetCurrentProcess().MainWindowHandle

        ' The 1024-space buffer receives Unlha's output text, and the size passed to Unlha must
        ' match it.
        sRBuff = Space(1024)
        strFileName = "aoiro5_h.mdb"

        ' The archive name carries the year, so Nen = 24 gives aoiro5_bak24.lzh. cmdExec_Click
        ' rebuilds this same path, so both places must change together.
        strZipName = "aoiro5_bak" & commonApp.objKaiinn.Nen & ".lzh"

        strMDBDes = Application.StartupPath & "\" & strZipName
        strMDBSrc = Application.StartupPath & "\" & strFileName


        ' The "a" command adds the source file to the archive, and the quotes keep paths that
        ' contain spaces intact.
        sRCmd = "a " & Chr(34) & strMDBDes & Chr(34) & " " & Chr(34) & strMDBSrc & Chr(34)
        iRet = Unlha(CInt(myForm), sRCmd, sRBuff, 1024)

        ' Any nonzero return is treated as failure.
        If iRet Then
            MessageBox.Show("圧縮エラー", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            fnCreateLZH = -1
            Exit Function
        End If

        fnCreateLZH = 0

    End Function

    Private Sub frmJ900_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

    End Sub

    Private Sub frmJ900_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Enter moves to the next tab-stop control and wraps around. Setting Handled stops the key
        ' from reaching the control.
        If e.KeyChar = ChrW(Keys.Return) Then
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True
        End If
    End Sub

    Private Sub frmJ900_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = "青色会計ソフトVer5.0" & "<メールデータ作成･送信>"

        Me.KeyPreview = True

        '##重複起動を禁止 Start 2011/09/22
        Dim stTargetPro As String = Process.GetCurrentProcess().ProcessName
        ' More than one process with this name means another copy is running, and End stops the
        ' whole application at once.
        If Process.GetProcessesByName(stTargetPro).Length > 1 Then
            'すでに起動していると判断する場合の処理
            MessageBox.Show("アプリケーションは既に起動されています。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If
        '##重複起動を禁止 End 2011/09/22

        '--------------------
        '   会員リセット
        '--------------------
        commonApp.objKaiinn = New clsKaiinn
        commonApp.objKamoku = New clsKamoku

        Me.Cursor = Cursors.WaitCursor

        Dim iRet As Integer
        ' A return of 1 means no member record and shows a message first, while any other nonzero
        ' value ends the program silently.
        iRet = commonApp.fnApp_GetKaiinnInfo("", "")
        Me.Cursor = Cursors.Default

        If iRet = 1 Then
            Beep()
            Dim strMsg As String
            strMsg = "会員情報がありません。"
            MessageBox.Show(strMsg, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        ElseIf iRet Then
            End
        End If

        'メール送信　初期値SMTPサーバー名の読込 2013.04.02
        Me.txtSmtp.Text = My.Settings.SmtpServerName

    End Sub

    Private Sub cmdExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExec.Click
        'データバックアップ(LZH)
        Dim iRet As Integer
        Dim strZipName As String

        ' An empty server name stops the run before any file is written.
        If txtSmtp.Text = "" Then
            MessageBox.Show("SMTPサーバ名を入力してください。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            txtSmtp.Focus()
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        iRet = fnCreateLZH()
        If iRet Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        ' This must match the name built in fnCreateLZH.
        strZipName = Application.StartupPath & "\" & "aoiro5_bak" & commonApp.objKaiinn.Nen & ".lzh"

        iRet = fnSendMail(strZipName)

        ' The form closes whatever fnSendMail returns, because that function has already reported
        ' the result in a message box.
        Me.Close()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
