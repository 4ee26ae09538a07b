<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_config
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_config))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PictureBox_OpacityDown = New System.Windows.Forms.PictureBox()
        Me.Label_Opacity = New System.Windows.Forms.Label()
        Me.PictureBox_OpacityUp = New System.Windows.Forms.PictureBox()
        Me.Button_SaveClose = New System.Windows.Forms.Button()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.PictureBox_MoveDown = New System.Windows.Forms.PictureBox()
        Me.PictureBox_MoveUp = New System.Windows.Forms.PictureBox()
        Me.Label_Move = New System.Windows.Forms.Label()
        Me.PictureBox_MoveLeft = New System.Windows.Forms.PictureBox()
        Me.PictureBox_MoveRight = New System.Windows.Forms.PictureBox()
        Me.CheckedListBox_skin = New System.Windows.Forms.CheckedListBox()
        Me.Button_keyConfig = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label_Size = New System.Windows.Forms.Label()
        Me.PictureBox_SizeDown = New System.Windows.Forms.PictureBox()
        Me.PictureBox_SizeUp = New System.Windows.Forms.PictureBox()
        Me.CheckBox_Preview = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox_OpacityDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_OpacityUp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.PictureBox_MoveDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_MoveUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_MoveLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_MoveRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBox_SizeDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_SizeUp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PictureBox_OpacityDown)
        Me.GroupBox1.Controls.Add(Me.Label_Opacity)
        Me.GroupBox1.Controls.Add(Me.PictureBox_OpacityUp)
        Me.GroupBox1.Font = New System.Drawing.Font("メイリオ", 11.8209!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(305, 108)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "透過率"
        '
        'PictureBox_OpacityDown
        '
        Me.PictureBox_OpacityDown.BackgroundImage = My.Resources.Resources.minus
        Me.PictureBox_OpacityDown.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox_OpacityDown.ErrorImage = Nothing
        Me.PictureBox_OpacityDown.InitialImage = Nothing
        Me.PictureBox_OpacityDown.Location = New System.Drawing.Point(20, 39)
        Me.PictureBox_OpacityDown.Name = "PictureBox_OpacityDown"
        Me.PictureBox_OpacityDown.Size = New System.Drawing.Size(51, 51)
        Me.PictureBox_OpacityDown.TabIndex = 2
        Me.PictureBox_OpacityDown.TabStop = False
        '
        'Label_Opacity
        '
        Me.Label_Opacity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Opacity.BackColor = System.Drawing.Color.White
        Me.Label_Opacity.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_Opacity.Font = New System.Drawing.Font("メイリオ", 18.26866!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label_Opacity.Location = New System.Drawing.Point(76, 39)
        Me.Label_Opacity.Name = "Label_Opacity"
        Me.Label_Opacity.Size = New System.Drawing.Size(151, 51)
        Me.Label_Opacity.TabIndex = 3
        Me.Label_Opacity.Text = "35%"
        Me.Label_Opacity.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'PictureBox_OpacityUp
        '
        Me.PictureBox_OpacityUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox_OpacityUp.BackgroundImage = My.Resources.Resources.plus
        Me.PictureBox_OpacityUp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox_OpacityUp.ErrorImage = Nothing
        Me.PictureBox_OpacityUp.InitialImage = Nothing
        Me.PictureBox_OpacityUp.Location = New System.Drawing.Point(233, 39)
        Me.PictureBox_OpacityUp.Name = "PictureBox_OpacityUp"
        Me.PictureBox_OpacityUp.Size = New System.Drawing.Size(51, 51)
        Me.PictureBox_OpacityUp.TabIndex = 1
        Me.PictureBox_OpacityUp.TabStop = False
        '
        'Button_SaveClose
        '
        Me.Button_SaveClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_SaveClose.Font = New System.Drawing.Font("メイリオ", 11.8209!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_SaveClose.Location = New System.Drawing.Point(290, 558)
        Me.Button_SaveClose.Name = "Button_SaveClose"
        Me.Button_SaveClose.Size = New System.Drawing.Size(180, 52)
        Me.Button_SaveClose.TabIndex = 2
        Me.Button_SaveClose.Text = "保存"
        Me.Button_SaveClose.UseVisualStyleBackColor = True
        '
        'Button_Cancel
        '
        Me.Button_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Cancel.Font = New System.Drawing.Font("メイリオ", 11.8209!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_Cancel.Location = New System.Drawing.Point(488, 558)
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.Size = New System.Drawing.Size(180, 52)
        Me.Button_Cancel.TabIndex = 3
        Me.Button_Cancel.Text = "キャンセル"
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.GroupBox4)
        Me.GroupBox2.Controls.Add(Me.CheckedListBox_skin)
        Me.GroupBox2.Controls.Add(Me.Button_keyConfig)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Font = New System.Drawing.Font("メイリオ", 11.8209!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 126)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(656, 422)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "スキン"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.PictureBox_MoveDown)
        Me.GroupBox4.Controls.Add(Me.PictureBox_MoveUp)
        Me.GroupBox4.Controls.Add(Me.Label_Move)
        Me.GroupBox4.Controls.Add(Me.PictureBox_MoveLeft)
        Me.GroupBox4.Controls.Add(Me.PictureBox_MoveRight)
        Me.GroupBox4.Font = New System.Drawing.Font("メイリオ", 11.8209!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(20, 194)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(305, 213)
        Me.GroupBox4.TabIndex = 8
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "位置"
        '
        'PictureBox_MoveDown
        '
        Me.PictureBox_MoveDown.BackgroundImage = My.Resources.Resources.arrow_down
        Me.PictureBox_MoveDown.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox_MoveDown.ErrorImage = Nothing
        Me.PictureBox_MoveDown.InitialImage = Nothing
        Me.PictureBox_MoveDown.Location = New System.Drawing.Point(128, 149)
        Me.PictureBox_MoveDown.Name = "PictureBox_MoveDown"
        Me.PictureBox_MoveDown.Size = New System.Drawing.Size(51, 51)
        Me.PictureBox_MoveDown.TabIndex = 5
        Me.PictureBox_MoveDown.TabStop = False
        Me.PictureBox_MoveDown.Tag = "4"
        '
        'PictureBox_MoveUp
        '
        Me.PictureBox_MoveUp.BackgroundImage = My.Resources.Resources.arrow_up
        Me.PictureBox_MoveUp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox_MoveUp.ErrorImage = Nothing
        Me.PictureBox_MoveUp.InitialImage = Nothing
        Me.PictureBox_MoveUp.Location = New System.Drawing.Point(128, 31)
        Me.PictureBox_MoveUp.Name = "PictureBox_MoveUp"
        Me.PictureBox_MoveUp.Size = New System.Drawing.Size(51, 51)
        Me.PictureBox_MoveUp.TabIndex = 4
        Me.PictureBox_MoveUp.TabStop = False
        Me.PictureBox_MoveUp.Tag = "3"
        '
        'Label_Move
        '
        Me.Label_Move.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Move.BackColor = System.Drawing.Color.White
        Me.Label_Move.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_Move.Font = New System.Drawing.Font("メイリオ", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label_Move.Location = New System.Drawing.Point(76, 90)
        Me.Label_Move.Name = "Label_Move"
        Me.Label_Move.Size = New System.Drawing.Size(151, 51)
        Me.Label_Move.TabIndex = 3
        Me.Label_Move.Text = "↓：0d%" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "→：0d%"
        Me.Label_Move.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'PictureBox_MoveLeft
        '
        Me.PictureBox_MoveLeft.BackgroundImage = My.Resources.Resources.arrow_left
        Me.PictureBox_MoveLeft.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox_MoveLeft.ErrorImage = Nothing
        Me.PictureBox_MoveLeft.InitialImage = Nothing
        Me.PictureBox_MoveLeft.Location = New System.Drawing.Point(20, 90)
        Me.PictureBox_MoveLeft.Name = "PictureBox_MoveLeft"
        Me.PictureBox_MoveLeft.Size = New System.Drawing.Size(51, 51)
        Me.PictureBox_MoveLeft.TabIndex = 2
        Me.PictureBox_MoveLeft.TabStop = False
        Me.PictureBox_MoveLeft.Tag = "2"
        '
        'PictureBox_MoveRight
        '
        Me.PictureBox_MoveRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox_MoveRight.BackgroundImage = My.Resources.Resources.arrow_right
        Me.PictureBox_MoveRight.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox_MoveRight.ErrorImage = Nothing
        Me.PictureBox_MoveRight.InitialImage = Nothing
        Me.PictureBox_MoveRight.Location = New System.Drawing.Point(233, 90)
        Me.PictureBox_MoveRight.Name = "PictureBox_MoveRight"
        Me.PictureBox_MoveRight.Size = New System.Drawing.Size(51, 51)
        Me.PictureBox_MoveRight.TabIndex = 1
        Me.PictureBox_MoveRight.TabStop = False
        Me.PictureBox_MoveRight.Tag = "1"
        '
        'CheckedListBox_skin
        '
        Me.CheckedListBox_skin.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckedListBox_skin.FormattingEnabled = True
        Me.CheckedListBox_skin.IntegralHeight = False
        Me.CheckedListBox_skin.Location = New System.Drawing.Point(20, 39)
        Me.CheckedListBox_skin.Name = "CheckedListBox_skin"
        Me.CheckedListBox_skin.Size = New System.Drawing.Size(616, 142)
        Me.CheckedListBox_skin.TabIndex = 5
        '
        'Button_keyConfig
        '
        Me.Button_keyConfig.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_keyConfig.Location = New System.Drawing.Point(449, 194)
        Me.Button_keyConfig.Name = "Button_keyConfig"
        Me.Button_keyConfig.Size = New System.Drawing.Size(187, 56)
        Me.Button_keyConfig.TabIndex = 5
        Me.Button_keyConfig.Text = "キー設定"
        Me.Button_keyConfig.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.Label_Size)
        Me.GroupBox3.Controls.Add(Me.PictureBox_SizeDown)
        Me.GroupBox3.Controls.Add(Me.PictureBox_SizeUp)
        Me.GroupBox3.Font = New System.Drawing.Font("メイリオ", 11.8209!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(331, 299)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(305, 108)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "大きさ"
        '
        'Label_Size
        '
        Me.Label_Size.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Size.BackColor = System.Drawing.Color.White
        Me.Label_Size.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_Size.Font = New System.Drawing.Font("メイリオ", 18.26866!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label_Size.Location = New System.Drawing.Point(76, 39)
        Me.Label_Size.Name = "Label_Size"
        Me.Label_Size.Size = New System.Drawing.Size(151, 51)
        Me.Label_Size.TabIndex = 3
        Me.Label_Size.Text = "100%"
        Me.Label_Size.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'PictureBox_SizeDown
        '
        Me.PictureBox_SizeDown.BackgroundImage = My.Resources.Resources.minus
        Me.PictureBox_SizeDown.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox_SizeDown.ErrorImage = Nothing
        Me.PictureBox_SizeDown.InitialImage = Nothing
        Me.PictureBox_SizeDown.Location = New System.Drawing.Point(20, 39)
        Me.PictureBox_SizeDown.Name = "PictureBox_SizeDown"
        Me.PictureBox_SizeDown.Size = New System.Drawing.Size(51, 51)
        Me.PictureBox_SizeDown.TabIndex = 2
        Me.PictureBox_SizeDown.TabStop = False
        Me.PictureBox_SizeDown.Tag = "1"
        '
        'PictureBox_SizeUp
        '
        Me.PictureBox_SizeUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox_SizeUp.BackgroundImage = My.Resources.Resources.plus
        Me.PictureBox_SizeUp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox_SizeUp.ErrorImage = Nothing
        Me.PictureBox_SizeUp.InitialImage = Nothing
        Me.PictureBox_SizeUp.Location = New System.Drawing.Point(233, 39)
        Me.PictureBox_SizeUp.Name = "PictureBox_SizeUp"
        Me.PictureBox_SizeUp.Size = New System.Drawing.Size(51, 51)
        Me.PictureBox_SizeUp.TabIndex = 1
        Me.PictureBox_SizeUp.TabStop = False
        Me.PictureBox_SizeUp.Tag = "2"
        '
        'CheckBox_Preview
        '
        Me.CheckBox_Preview.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBox_Preview.AutoCheck = False
        Me.CheckBox_Preview.AutoSize = True
        Me.CheckBox_Preview.Checked = True
        Me.CheckBox_Preview.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_Preview.Font = New System.Drawing.Font("メイリオ", 11.8209!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox_Preview.Location = New System.Drawing.Point(32, 566)
        Me.CheckBox_Preview.Name = "CheckBox_Preview"
        Me.CheckBox_Preview.Size = New System.Drawing.Size(198, 38)
        Me.CheckBox_Preview.TabIndex = 6
        Me.CheckBox_Preview.Text = "プレビュー表示"
        Me.CheckBox_Preview.UseVisualStyleBackColor = True
        '
        'Form_config
        '
        Me.AcceptButton = Me.Button_SaveClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button_Cancel
        Me.ClientSize = New System.Drawing.Size(680, 622)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.CheckBox_Preview)
        Me.Controls.Add(Me.Button_SaveClose)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form_config"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "VirtualPadの設定"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.PictureBox_OpacityDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_OpacityUp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.PictureBox_MoveDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_MoveUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_MoveLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_MoveRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.PictureBox_SizeDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_SizeUp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox_OpacityDown As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox_OpacityUp As System.Windows.Forms.PictureBox
    Friend WithEvents Label_Opacity As System.Windows.Forms.Label
    Friend WithEvents Button_SaveClose As System.Windows.Forms.Button
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Button_keyConfig As System.Windows.Forms.Button
    Friend WithEvents CheckedListBox_skin As System.Windows.Forms.CheckedListBox
    Friend WithEvents CheckBox_Preview As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox_MoveDown As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox_MoveUp As System.Windows.Forms.PictureBox
    Friend WithEvents Label_Move As System.Windows.Forms.Label
    Friend WithEvents PictureBox_MoveLeft As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox_MoveRight As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label_Size As System.Windows.Forms.Label
    Friend WithEvents PictureBox_SizeDown As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox_SizeUp As System.Windows.Forms.PictureBox
End Class
