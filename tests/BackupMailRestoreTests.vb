Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports Xunit

' Backup (JB00), mail (J900) and restore (JC00): the database packed into aoiro5_bak<Nen>.lzh (Nen 2026 in the seed).
Public Class BackupMailRestoreTests
    ' バックアップ作成 copies the archive to the file picked; データの復旧 from it brings the database back as it
    ' was then (the journal row added later is gone) and keeps the replaced one as aoiro5_h.bak.
    <Fact>
    Public Sub BackupThenRestore()
        If RanInProgramFolder(Me) Then Return
        Dim saved = Path.Combine(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName, "aoiro5_bak2026.lzh")
        File.Delete(Path.Combine(Folder, "aoiro5_h.bak"))
        Dialogs.Answers.Enqueue(saved)
        Dim backup As New JB00.frmJB00
        backup.Show()
        backup.cmdExec.PerformClick()
        Assert.True(File.Exists(saved))
        Journal(20260105, 1100, 5501, 300)
        Dialogs.Answers.Enqueue(saved)
        Dim restore As New JC00.frmJC00
        restore.Show()
        restore.cmdExec.PerformClick()
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM DAT_SIWAKE"))
        Assert.True(File.Exists(Path.Combine(Folder, "aoiro5_h.bak")))
        Assert.Equal({"作成が完了しました", "データの復旧が完了しました"}, Dialogs.Messages)
        Directory.Delete(Path.GetDirectoryName(saved), True)
    End Sub

    ' メールデータ作成･送信 as the menu starts it ("1": to the member, from the office) through a local SMTP sink.
    <Fact>
    Public Sub MailToMember()
        If RanInProgramFolder(Me, "1") Then Return
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        ' The Mailbox handler makes its Maildir only where no folder is yet.
        Dim box = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Using sink = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m aiosmtpd -n -l localhost:" & port & " -c aiosmtpd.handlers.Mailbox " & box) With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            Try
                For i = 1 To 100
                    Try
                        Using New TcpClient("localhost", port)
                        End Using
                        Exit For
                    Catch ex As SocketException
                        Threading.Thread.Sleep(100)
                    End Try
                Next
                Dim form As New J900.frmJ900
                form.Show()
                form.txtSmtp.Text = "localhost:" & port
                form.cmdExec.PerformClick()
                Assert.Equal({"メール送信が正常に完了しました。"}, Dialogs.Messages)
                Dim mail = File.ReadAllText(Directory.GetFiles(Path.Combine(box, "new")).Single())
                Assert.Contains("To: member@example.localhost", mail)
                Dim subject = String.Concat(From m In Regex.Matches(mail, "=\?UTF-8\?B\?([^?]*)\?=").Cast(Of Match)()
                                            Select Encoding.UTF8.GetString(Convert.FromBase64String(m.Groups(1).Value)))
                Assert.Equal("会員1(00001)  <2026年度相談用データ> ", subject)
                Dim attached = Regex.Match(mail, "filename=""aoiro5_bak2026.lzh""\s+([A-Za-z0-9+/=\s]+)").Groups(1).Value
                Assert.Equal(File.ReadAllBytes(Path.Combine(Folder, "aoiro5_bak2026.lzh")), Convert.FromBase64String(attached))
            Finally
                sink.Kill()
                sink.WaitForExit()
                If Directory.Exists(box) Then Directory.Delete(box, True)
            End Try
        End Using
    End Sub

    ' An empty SMTP-server box is refused before any archive is made.
    <Fact>
    Public Sub MailRefusesEmptyServer()
        If RanInProgramFolder(Me) Then Return
        File.Delete(Path.Combine(Folder, "aoiro5_bak2026.lzh"))
        Dim form As New J900.frmJ900
        form.Show()
        form.txtSmtp.Text = ""
        form.cmdExec.PerformClick()
        Assert.Equal({"SMTPサーバ名を入力してください。"}, Dialogs.Messages)
        Assert.False(File.Exists(Path.Combine(Folder, "aoiro5_bak2026.lzh")))
    End Sub
End Class
