Option Strict Off
Option Explicit On

' The dialogs end with Me.Dispose(), also when shown with ShowDialog. Mono enables the forms that
' ShowDialog disabled again only in OnFormClosed, which Dispose never reaches, so the screen
' behind would stay disabled; each dialog reaches it when it is disposed.

Partial Class frmTekiyou
    Private Sub sbModalDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        OnFormClosed(New FormClosedEventArgs(CloseReason.None))
    End Sub
End Class

Partial Class FrmKamokuItiran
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
    Private Sub sbModalDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        OnFormClosed(New FormClosedEventArgs(CloseReason.None))
    End Sub
End Class

Partial Class frmKensakuKekka
    Private Sub sbModalDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        OnFormClosed(New FormClosedEventArgs(CloseReason.None))
    End Sub
End Class

Partial Class frmSort
    Private Sub sbModalDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        OnFormClosed(New FormClosedEventArgs(CloseReason.None))
    End Sub
End Class
