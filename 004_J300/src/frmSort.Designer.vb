<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSort
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmbKey1 = New System.Windows.Forms.ComboBox
        Me.cmbKey2 = New System.Windows.Forms.ComboBox
        Me.cmbKey3 = New System.Windows.Forms.ComboBox
        Me.cmbKey4 = New System.Windows.Forms.ComboBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmbKey1
        '
        Me.cmbKey1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKey1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbKey1.FormattingEnabled = True
        Me.cmbKey1.Location = New System.Drawing.Point(111, 48)
        Me.cmbKey1.Name = "cmbKey1"
        Me.cmbKey1.Size = New System.Drawing.Size(121, 21)
        Me.cmbKey1.TabIndex = 0
        '
        'cmbKey2
        '
        Me.cmbKey2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKey2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbKey2.FormattingEnabled = True
        Me.cmbKey2.Location = New System.Drawing.Point(111, 93)
        Me.cmbKey2.Name = "cmbKey2"
        Me.cmbKey2.Size = New System.Drawing.Size(121, 21)
        Me.cmbKey2.TabIndex = 1
        '
        'cmbKey3
        '
        Me.cmbKey3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKey3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbKey3.FormattingEnabled = True
        Me.cmbKey3.Location = New System.Drawing.Point(111, 139)
        Me.cmbKey3.Name = "cmbKey3"
        Me.cmbKey3.Size = New System.Drawing.Size(121, 21)
        Me.cmbKey3.TabIndex = 2
        '
        'cmbKey4
        '
        Me.cmbKey4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKey4.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbKey4.FormattingEnabled = True
        Me.cmbKey4.Location = New System.Drawing.Point(111, 182)
        Me.cmbKey4.Name = "cmbKey4"
        Me.cmbKey4.Size = New System.Drawing.Size(121, 21)
        Me.cmbKey4.TabIndex = 3
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(288, 31)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(76, 36)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(288, 77)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(76, 36)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "キャンセル"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmSort
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(389, 269)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmbKey4)
        Me.Controls.Add(Me.cmbKey3)
        Me.Controls.Add(Me.cmbKey2)
        Me.Controls.Add(Me.cmbKey1)
        Me.Name = "frmSort"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmSort"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmbKey1 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbKey2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbKey3 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbKey4 As System.Windows.Forms.ComboBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
