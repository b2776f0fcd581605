''' <summary>
''' Shows an ActiveReports viewer in a maximized form and changes its toolbar: on load it removes
''' the tool at index 23 and adds a text "終了" button with Id 333. The ToolClick handler closes the
''' form when that Id is clicked, and Resize keeps the viewer sized to the form.
''' </summary>
Public Class FrmPreview

    ''' <summary>Form_Load</summary>
  Private Sub FrmPreview_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' サイズ、位置(中央)、最大化よう設定
    Me.Left = (Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2
    Me.Top = (Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2
    ' The centered Left and Top become the window's position when it is restored from maximized.
    Me.WindowState = FormWindowState.Maximized

    '"ページ設定"を削除(ｲﾝﾃﾞｯｸｽ 23)
    Me.ARViewer1.Toolbar.Tools.Remove(Me.ARViewer1.Toolbar.Tools(23))

    ' カスタムボタン生成
    Dim btnFinish As New DataDynamics.ActiveReports.Toolbar.Button
    btnFinish.Caption = "終了"
    btnFinish.ToolTip = "画面を閉じます"
    btnFinish.ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.Text
    ' Must match the Id checked in ARViewer1_ToolClick.
    btnFinish.Id = CType(333, Long)
    ' ツールバー追加
    Me.ARViewer1.Toolbar.Tools.Add(btnFinish)
  End Sub


   ''' <summary>Form_Resize</summary>
  Private Sub FrmPreview_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    ' ARVieweのサイズ変更
    If (Me.Height - 70) >= 0 Then
      ' A form 100 high gives a viewer 74 high; below 70 the viewer height is left unchanged.
      Me.ARViewer1.Height = Me.Height - 26
    End If

    If (Me.Width - 23) >= 0 Then
      ' A form 200 wide gives a viewer 193 wide.
      Me.ARViewer1.Width = Me.Width - 7
    End If
  End Sub


   ''' <summary>ARViewer ToolClick</summary>
   Private Sub ARViewer1_ToolClick(ByVal sender As Object, ByVal e As DataDynamics.ActiveReports.Toolbar.ToolClickEventArgs) Handles ARViewer1.ToolClick
     ' Clicks on any other tool are ignored here.
     If e.Tool.Id = 333 Then

       ' 終了ボタン押下
       Me.Close()
     End If
   End Sub

  Private Sub ARViewer1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ARViewer1.Load

  End Sub

End Class
