<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_keyconfig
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_keyconfig))
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.Button_SaveClose = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel_Dummy = New System.Windows.Forms.Panel()
        Me.Button_Default = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button_Cancel
        '
        Me.Button_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Cancel.Font = New System.Drawing.Font("メイリオ", 11.8209!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_Cancel.Location = New System.Drawing.Point(818, 484)
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.Size = New System.Drawing.Size(180, 52)
        Me.Button_Cancel.TabIndex = 5
        Me.Button_Cancel.Text = "キャンセル"
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'Button_SaveClose
        '
        Me.Button_SaveClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_SaveClose.Font = New System.Drawing.Font("メイリオ", 11.8209!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_SaveClose.Location = New System.Drawing.Point(620, 484)
        Me.Button_SaveClose.Name = "Button_SaveClose"
        Me.Button_SaveClose.Size = New System.Drawing.Size(180, 52)
        Me.Button_SaveClose.TabIndex = 4
        Me.Button_SaveClose.Text = "OK"
        Me.Button_SaveClose.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoScroll = True
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Panel_Dummy)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(986, 466)
        Me.Panel1.TabIndex = 0
        '
        'Panel_Dummy
        '
        Me.Panel_Dummy.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Dummy.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Dummy.Name = "Panel_Dummy"
        Me.Panel_Dummy.Size = New System.Drawing.Size(10, 14)
        Me.Panel_Dummy.TabIndex = 0
        '
        'Button_Default
        '
        Me.Button_Default.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Default.Font = New System.Drawing.Font("メイリオ", 11.8209!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_Default.Location = New System.Drawing.Point(12, 484)
        Me.Button_Default.Name = "Button_Default"
        Me.Button_Default.Size = New System.Drawing.Size(180, 52)
        Me.Button_Default.TabIndex = 7
        Me.Button_Default.Text = "デフォルト"
        Me.Button_Default.UseVisualStyleBackColor = True
        '
        'Form_keyconfig
        '
        Me.AcceptButton = Me.Button_SaveClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button_Cancel
        Me.ClientSize = New System.Drawing.Size(1010, 548)
        Me.Controls.Add(Me.Button_Default)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_SaveClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form_keyconfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "キー設定"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents Button_SaveClose As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button_Default As System.Windows.Forms.Button
    Friend WithEvents Panel_Dummy As System.Windows.Forms.Panel
End Class
