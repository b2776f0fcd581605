''' <summary>
''' A main menu window that runs each task as a separate executable and blocks until that program
''' exits. Each button's Click handler starts a fixed executable, some with a numeric argument, then
''' waits, closes and disposes the Process object. The Load handler refuses a second copy of the
''' menu by counting running processes that share its name. Shared MouseDown and MouseUp handlers
''' swap button images from ImageList1 to show a pressed state. F4 is handled at form level because
''' Load turns on KeyPreview.
''' </summary>
Public Class frmMenuK
    Dim flg As Boolean

    ''' <summary>
    ''' The same pattern repeats in every launcher below. WaitForExit runs on the UI thread, so the
    ''' menu neither repaints nor accepts clicks until the child exits, and only one task can run
    ''' from it at a time. Close then Dispose releases the process handle once the child has ended.
    ''' </summary>
    Private Sub cmdHojyoSettei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHojyoSettei.Click
        ' The argument "1" is passed unchanged as the child's command line. What it selects is
        ' decided inside J200_5.exe.
        Dim p As System.Diagnostics.Process = Process.Start("J200_5.exe", "1")
        p.WaitForExit()
        p.Close()
        p.Dispose()
    End Sub

    Private Sub cmdSiwake_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiwake.Click
        Dim p As System.Diagnostics.Process = Process.Start("J300_5.exe", "1")
        p.WaitForExit()
        p.Close()
        p.Dispose()
    End Sub

    Private Sub cmdGenkinSuitou_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenkinSuitou.Click
        Dim p As System.Diagnostics.Process = Process.Start("J400_5.exe")
        p.WaitForExit()
        p.Close()
        p.Dispose()
    End Sub

    Private Sub cmdMotocyou_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMotocyou.Click
        Dim p As System.Diagnostics.Process = Process.Start("J500_5.exe")
        p.WaitForExit()
        p.Close()
        p.Dispose()
    End Sub

    Private Sub cmdSonekiKeisansyo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSonekiKeisansyo.Click
        Dim p As System.Diagnostics.Process = Process.Start("J600_5.exe")
        p.WaitForExit()
        p.Close()
        p.Dispose()
    End Sub

    Private Sub cmdTaisyakuTaisyouhyou_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTaisyakuTaisyouhyou.Click
        Dim p As System.Diagnostics.Process = Process.Start("J700_5.exe")
        p.WaitForExit()
        p.Close()
        p.Dispose()
    End Sub

    Private Sub cmdTukibetuSyuusi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTukibetuSyuusi.Click
        Dim p As System.Diagnostics.Process = Process.Start("J800_5.exe")
        p.WaitForExit()
        p.Close()
        p.Dispose()
    End Sub

    Private Sub cmdBakup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBakup.Click
        Dim p As System.Diagnostics.Process = Process.Start("JB00_5.exe")
        p.WaitForExit()
        p.Close()
        p.Dispose()
    End Sub

    Private Sub cmdUriKaiGinkouAiteSetti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUriKaiGinkouAiteSetti.Click
        ' JH00_5.exe is shared with cmdFudousanAiteSettei, which passes "3". Only this argument
        ' tells the two buttons apart, so changing either value changes which setting screen the
        ' child opens.
        Dim p As System.Diagnostics.Process = Process.Start("JH00_5.exe", "2")
        p.WaitForExit()
        p.Close()
        p.Dispose()
    End Sub


    Private Sub cmdFudousanAiteSettei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFudousanAiteSettei.Click
        Dim p As System.Diagnostics.Process = Process.Start("JH00_5.exe", "3")
        p.WaitForExit()
        p.Close()
        p.Dispose()
    End Sub

    Private Sub cmdUrikakecyou_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUrikakecyou.Click
        ' JI00_5.exe serves three buttons, with arguments "0" here, "1" for cmdKaikakecyou and "2"
        ' for cmdGinkoucyou. Keep the arguments distinct when adding another caller.
        Dim p As System.Diagnostics.Process = Process.Start("JI00_5.exe", "0")
        p.WaitForExit()
        p.Close()
        p.Dispose()
    End Sub

    Private Sub cmdKaikakecyou_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKaikakecyou.Click
        Dim p As System.Diagnostics.Process = Process.Start("JI00_5.exe", "1")
        p.WaitForExit()
        p.Close()
        p.Dispose()
    End Sub

    Private Sub cmdGinkoucyou_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGinkoucyou.Click
        Dim p As System.Diagnostics.Process = Process.Start("JI00_5.exe", "2")
        p.WaitForExit()
        p.Close()
        p.Dispose()
    End Sub

    Private Sub cmdMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMail.Click
        ' J900_5.exe also receives "1". Its button shares its image pair with cmdHojyoSettei
        ' through the handlers further down.
        Dim p As System.Diagnostics.Process = Process.Start("J900_5.exe", "1")
        p.WaitForExit()
        p.Close()
        p.Dispose()
    End Sub

    Private Sub cmdDataFukkyuu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDataFukkyuu.Click
        Dim p As System.Diagnostics.Process = Process.Start("JC00_5.exe")
        p.WaitForExit()
        p.Close()
        p.Dispose()
    End Sub

    Private Sub frmMenuK_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' This handler sees F4 even when a button has focus, because Load sets KeyPreview. Like
        ' the buttons, the launch blocks the menu until inputmoto_5.exe exits.
        If e.KeyCode = Keys.F4 Then
            Dim p As System.Diagnostics.Process = Process.Start("inputmoto_5.exe")
            p.WaitForExit()
            p.Close()
            p.Dispose()
        End If
    End Sub

    Private Sub frmMenuK_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
    End Sub

    Private Sub frmMenuK_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "青色会計ソフトVer5.0"
        ' Without KeyPreview, key presses would go only to the focused button, and the F4 shortcut
        ' in frmMenuK_KeyDown would not fire.
        Me.KeyPreview = True

        Dim p() As System.Diagnostics.Process
        ' The array includes this process itself, so a length of 1 means no other copy is running.
        ' For example, one copy already open plus this new one gives 2, and the check fails.
        p = System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)
        If p.Length > 1 Then
            ' End, on the next line, terminates the process at once instead of closing the form
            ' normally. The window of the second copy never appears.
            MessageBox.Show("アプリケーションは既に起動されています。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End
        End If
    End Sub

    ''' <summary>
    ''' sender is typed Object and its Image property is reached by late binding. This works only
    ''' when every listed control exposes Image, and an error appears at run time, not at compile
    ''' time. The pairs used are index 3 on press and 0 on release for these buttons.
    ''' </summary>
    Private Sub cmdSiwake_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSiwake.MouseDown, cmdBakup.MouseDown, cmdTukibetuSyuusi.MouseDown, cmdTaisyakuTaisyouhyou.MouseDown, cmdSonekiKeisansyo.MouseDown, cmdMotocyou.MouseDown, cmdGenkinSuitou.MouseDown, cmdGenkinSuitou.MouseDown
        sender.Image = ImageList1.Images(3)
    End Sub

    Private Sub cmdSiwake_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSiwake.MouseUp, cmdBakup.MouseUp, cmdTukibetuSyuusi.MouseUp, cmdTaisyakuTaisyouhyou.MouseUp, cmdSonekiKeisansyo.MouseUp, cmdMotocyou.MouseUp, cmdGenkinSuitou.MouseUp, cmdGenkinSuitou.MouseUp
        sender.Image = ImageList1.Images(0)
    End Sub

    ''' <summary>
    ''' This group uses index 4 on press and 1 on release. Any button added to one Handles list
    ''' should also be added to the matching MouseUp list, or it will keep its pressed image.
    ''' </summary>
    Private Sub cmdUriKaiGinkouAiteSetti_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdUriKaiGinkouAiteSetti.MouseDown, cmdGinkoucyou.MouseDown, cmdUrikakecyou.MouseDown, cmdKaikakecyou.MouseDown, cmdFudousanAiteSettei.MouseDown, cmdYatinsyuunyu.MouseDown
        sender.Image = ImageList1.Images(4)
    End Sub

    Private Sub cmdUriKaiGinkouAiteSetti_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdUriKaiGinkouAiteSetti.MouseUp, cmdGinkoucyou.MouseUp, cmdUrikakecyou.MouseUp, cmdKaikakecyou.MouseUp, cmdFudousanAiteSettei.MouseUp, cmdYatinsyuunyu.MouseUp
        sender.Image = ImageList1.Images(1)
    End Sub

    ''' <summary>
    ''' cmdDataFukkyuu has its own pair, 8 on press and 9 on release, so ImageList1 must hold at
    ''' least ten images.
    ''' </summary>
    Private Sub cmdDataFukkyuu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdDataFukkyuu.MouseDown
        sender.Image = ImageList1.Images(8)
    End Sub

    Private Sub cmdDataFukkyuu_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdDataFukkyuu.MouseUp
        sender.Image = ImageList1.Images(9)
    End Sub

    ''' <summary>
    ''' The cmdHojyoSettei and cmdMail group uses 5 on press and 2 on release.
    ''' </summary>
    Private Sub cmdHojyoSettei_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdHojyoSettei.MouseDown, cmdMail.MouseDown
        sender.Image = ImageList1.Images(5)
    End Sub

    Private Sub cmdHojyoSettei_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdHojyoSettei.MouseUp, cmdMail.MouseUp
        sender.Image = ImageList1.Images(2)
    End Sub

    Private Sub cmdYatinsyuunyu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYatinsyuunyu.Click
        ' JK00_5.exe is started with no argument and blocks the menu like the other launchers.
        Dim p As System.Diagnostics.Process = Process.Start("JK00_5.exe")
        p.WaitForExit()
        p.Close()
        p.Dispose()
    End Sub

    Private Sub cmdEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        ' Me.Close raises the usual closing events first. The End statement after it then stops
        ' the whole application, including any other open forms.
        Me.Close()
        End
    End Sub

    Private Sub cmdEnd_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdEnd.MouseDown
        ' The pressed image comes from ImageList2, not ImageList1. This handler does not wait,
        ' because Click then closes the application.
        Me.cmdEnd.Image = ImageList2.Images(1)
    End Sub

    'ホームページjamp
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' The browser is started without keeping the returned Process or waiting for it, so the
        ' menu stays responsive while the page opens.
        System.Diagnostics.Process.Start("IExplore", "http://www.accounting-support.example/")
    End Sub

    'ヘルプファイル起動
    Private Sub ヘルプToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ヘルプToolStripMenuItem.Click
        ' The relative file name is resolved against the current directory and opened by the
        ' program associated with its file type (Mono's shell-open does not reach it: xdg-open does).
        ' The menu does not wait for it.
        System.Diagnostics.Process.Start("xdg-open", "操作マニュアルV5.pdf")
    End Sub
End Class
