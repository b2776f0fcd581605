Option Strict Off
Option Explicit On

' The dialogs end with Me.Dispose(), also when shown with ShowDialog. Mono enables the forms that
' ShowDialog disabled again only in OnFormClosed, which Dispose never reaches, so the screen
' behind would stay disabled; each dialog reaches it when it is disposed.
' A dialog whose load failed disposes itself in Shown. Mono raises Shown before ShowDialog's loop
' has started (which then fails on the disposed form); these dialogs raise it from the loop, once
' it runs, as .NET does.

Partial Class frmTekiyou
    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        BeginInvoke(New MethodInvoker(Sub() MyBase.OnShown(e)))
    End Sub

    Private Sub sbModalDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        OnFormClosed(New FormClosedEventArgs(CloseReason.None))
    End Sub
End Class

Partial Class FrmKamokuItiran
    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        BeginInvoke(New MethodInvoker(Sub() MyBase.OnShown(e)))
    End Sub

    Private Sub sbModalDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        OnFormClosed(New FormClosedEventArgs(CloseReason.None))
    End Sub
End Class

Partial Class frmCommandTouroku
    Private Sub sbModalDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        OnFormClosed(New FormClosedEventArgs(CloseReason.None))
    End Sub
End Class

Partial Class frmKensaku
    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        BeginInvoke(New MethodInvoker(Sub() MyBase.OnShown(e)))
    End Sub

    Private Sub sbModalDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        OnFormClosed(New FormClosedEventArgs(CloseReason.None))
    End Sub
End Class

Partial Class frmKensakuKekka
    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        BeginInvoke(New MethodInvoker(Sub() MyBase.OnShown(e)))
    End Sub

    Private Sub sbModalDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        OnFormClosed(New FormClosedEventArgs(CloseReason.None))
    End Sub
End Class

Partial Class frmSort
    Private Sub sbModalDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        OnFormClosed(New FormClosedEventArgs(CloseReason.None))
    End Sub
End Class
