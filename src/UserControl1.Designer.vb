<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl1
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.Label_keyname = New System.Windows.Forms.Label()
        Me.Panel_keyconfig = New System.Windows.Forms.Panel()
        Me.Button_keyconfig4 = New System.Windows.Forms.Button()
        Me.Button_keyconfig3 = New System.Windows.Forms.Button()
        Me.Button_keyconfig2 = New System.Windows.Forms.Button()
        Me.Button_keyconfig1 = New System.Windows.Forms.Button()
        Me.Panel_keyconfig.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label_keyname
        '
        Me.Label_keyname.AutoSize = True
        Me.Label_keyname.Font = New System.Drawing.Font("メイリオ", 9.134328!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label_keyname.Location = New System.Drawing.Point(18, 24)
        Me.Label_keyname.Name = "Label_keyname"
        Me.Label_keyname.Size = New System.Drawing.Size(63, 25)
        Me.Label_keyname.TabIndex = 0
        Me.Label_keyname.Text = "ボタン"
        '
        'Panel_keyconfig
        '
        Me.Panel_keyconfig.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_keyconfig.Controls.Add(Me.Button_keyconfig4)
        Me.Panel_keyconfig.Controls.Add(Me.Button_keyconfig3)
        Me.Panel_keyconfig.Controls.Add(Me.Button_keyconfig2)
        Me.Panel_keyconfig.Controls.Add(Me.Button_keyconfig1)
        Me.Panel_keyconfig.Controls.Add(Me.Label_keyname)
        Me.Panel_keyconfig.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_keyconfig.Location = New System.Drawing.Point(0, 0)
        Me.Panel_keyconfig.Name = "Panel_keyconfig"
        Me.Panel_keyconfig.Size = New System.Drawing.Size(926, 77)
        Me.Panel_keyconfig.TabIndex = 8
        '
        'Button_keyconfig4
        '
        Me.Button_keyconfig4.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Button_keyconfig4.Enabled = False
        Me.Button_keyconfig4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button_keyconfig4.Font = New System.Drawing.Font("メイリオ", 13.97015!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_keyconfig4.Location = New System.Drawing.Point(769, 3)
        Me.Button_keyconfig4.Margin = New System.Windows.Forms.Padding(1)
        Me.Button_keyconfig4.Name = "Button_keyconfig4"
        Me.Button_keyconfig4.Size = New System.Drawing.Size(150, 68)
        Me.Button_keyconfig4.TabIndex = 4
        Me.Button_keyconfig4.Tag = "3"
        Me.Button_keyconfig4.UseVisualStyleBackColor = False
        '
        'Button_keyconfig3
        '
        Me.Button_keyconfig3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Button_keyconfig3.Enabled = False
        Me.Button_keyconfig3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button_keyconfig3.Font = New System.Drawing.Font("メイリオ", 13.97015!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_keyconfig3.Location = New System.Drawing.Point(613, 3)
        Me.Button_keyconfig3.Margin = New System.Windows.Forms.Padding(1)
        Me.Button_keyconfig3.Name = "Button_keyconfig3"
        Me.Button_keyconfig3.Size = New System.Drawing.Size(150, 68)
        Me.Button_keyconfig3.TabIndex = 3
        Me.Button_keyconfig3.Tag = "2"
        Me.Button_keyconfig3.UseVisualStyleBackColor = False
        '
        'Button_keyconfig2
        '
        Me.Button_keyconfig2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Button_keyconfig2.Enabled = False
        Me.Button_keyconfig2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button_keyconfig2.Font = New System.Drawing.Font("メイリオ", 13.97015!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_keyconfig2.Location = New System.Drawing.Point(457, 3)
        Me.Button_keyconfig2.Margin = New System.Windows.Forms.Padding(1)
        Me.Button_keyconfig2.Name = "Button_keyconfig2"
        Me.Button_keyconfig2.Size = New System.Drawing.Size(150, 68)
        Me.Button_keyconfig2.TabIndex = 2
        Me.Button_keyconfig2.Tag = "1"
        Me.Button_keyconfig2.UseVisualStyleBackColor = False
        '
        'Button_keyconfig1
        '
        Me.Button_keyconfig1.BackColor = System.Drawing.Color.FloralWhite
        Me.Button_keyconfig1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button_keyconfig1.Font = New System.Drawing.Font("メイリオ", 13.97015!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_keyconfig1.Location = New System.Drawing.Point(301, 3)
        Me.Button_keyconfig1.Margin = New System.Windows.Forms.Padding(1)
        Me.Button_keyconfig1.Name = "Button_keyconfig1"
        Me.Button_keyconfig1.Size = New System.Drawing.Size(150, 68)
        Me.Button_keyconfig1.TabIndex = 1
        Me.Button_keyconfig1.Tag = "0"
        Me.Button_keyconfig1.UseVisualStyleBackColor = False
        '
        'UserControl1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel_keyconfig)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "UserControl1"
        Me.Size = New System.Drawing.Size(926, 77)
        Me.Panel_keyconfig.ResumeLayout(False)
        Me.Panel_keyconfig.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label_keyname As System.Windows.Forms.Label
    Friend WithEvents Panel_keyconfig As System.Windows.Forms.Panel
    Friend WithEvents Button_keyconfig3 As System.Windows.Forms.Button
    Friend WithEvents Button_keyconfig2 As System.Windows.Forms.Button
    Friend WithEvents Button_keyconfig1 As System.Windows.Forms.Button
    Friend WithEvents Button_keyconfig4 As System.Windows.Forms.Button

End Class
