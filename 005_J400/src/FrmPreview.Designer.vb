<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPreview
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ARViewer1 = New DataDynamics.ActiveReports.Viewer.Viewer
        Me.SuspendLayout()
        '
        'ARViewer1
        '
        Me.ARViewer1.BackColor = System.Drawing.SystemColors.Control
        Me.ARViewer1.Document = New DataDynamics.ActiveReports.Document.Document("ARNet Document")
        Me.ARViewer1.Location = New System.Drawing.Point(5, 3)
        Me.ARViewer1.Name = "ARViewer1"
        Me.ARViewer1.ReportViewer.CurrentPage = 0
        Me.ARViewer1.ReportViewer.MultiplePageCols = 3
        Me.ARViewer1.ReportViewer.MultiplePageRows = 2
        Me.ARViewer1.ReportViewer.ViewType = DataDynamics.ActiveReports.Viewer.ViewType.Normal
        Me.ARViewer1.Size = New System.Drawing.Size(825, 540)
        Me.ARViewer1.TabIndex = 0
        Me.ARViewer1.TableOfContents.Text = "Table Of Contents"
        Me.ARViewer1.TableOfContents.Width = 200
        Me.ARViewer1.TabTitleLength = 35
        Me.ARViewer1.Toolbar.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        '
        'FrmPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(834, 549)
        Me.Controls.Add(Me.ARViewer1)
        Me.Name = "FrmPreview"
        Me.Text = "プレビュー"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ARViewer1 As DataDynamics.ActiveReports.Viewer.Viewer
End Class
