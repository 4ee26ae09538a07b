''' <summary>
''' Lets the user tune the skin windows in Skin_Form: opacity, scale, position offset, which skins
''' are listed or hidden, and whether a live preview shows. On load it swaps the designer step
''' buttons for nested PictureBox subclasses that fire their handler straight from window messages.
''' This makes a pen or touch press step at once and then auto-repeat while held. It also reads the
''' skins from the skin folder and the saved per-skin settings from main_INI into TempSaveClassList.
''' The step handlers change the live skin windows and record their results in that list, keyed by
''' the selected list index. Save &amp; Close writes everything back to VirtualPad.ini, renumbering
''' slots; Cancel writes nothing.
''' </summary>
Public Class Form_config
    ''' <summary>
    ''' Pointer message ids for the form's own window; of these, only WM_POINTERUPDATE is
    ''' intercepted below, and down and up fall through to the base handler.
    ''' </summary>
    Const WM_POINTERUPDATE As Integer = &H245 '0x0245
    Const WM_POINTERDOWN As Integer = &H246 '0x0246
    Const WM_POINTERUP As Integer = &H247 '0x0247
    ''' <summary>
    ''' Drops every pointer-update message aimed at the form itself: it sets the result to 0 and
    ''' never calls the base handler. All other messages, including pointer down and up, take the
    ''' normal path.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Select Case m.Msg
            Case WM_POINTERUPDATE
                m.Result = New IntPtr(0)
            Case Else
                MyBase.WndProc(m)
        End Select
    End Sub

    ''' <summary>
    ''' Step button for the opacity setting. It turns mouse, pen and touch presses into direct calls
    ''' to Form_config.PictureBox_OpacityDown_MouseDown. It keeps its own two tick stamps, so each
    ''' instance has its own repeat timing.
    ''' </summary>
    Public Class MyPictureBox_Opacity
        Inherits PictureBox
        Const WM_LBUTTONDOWN As Integer = &H201 '0x0201
        Const WM_POINTERUPDATE As Integer = &H245 '0x0245
        Const WM_POINTERDOWN As Integer = &H246 '0x0246
        Const WM_POINTERUP As Integer = &H247 '0x0247
        ''' <summary>
        ''' Keeps the low 16 bits as a signed value: the left shift moves them to the top and the
        ''' arithmetic right shift sign-extends them back. For example, &amp;H0010FFFF gives -1.
        ''' </summary>
        Private Function LOWORD(ByVal DWORD As Integer) As Short
            Return CShort((DWORD << 16) >> 16)
        End Function

        ''' <summary>
        ''' Arithmetic shift, so the top 16 bits come back sign-extended; &amp;HFFFF0010 gives -1.
        ''' </summary>
        Private Function HIWORD(ByVal DWORD As Integer) As Short
            Return CShort(DWORD >> 16)
        End Function
        ''' <summary>
        ''' Tick count at the last pointer-down; it starts the hold delay that gates repeats.
        ''' </summary>
        Dim TouchWaitTimeStart As Integer
        ''' <summary>
        ''' Tick count of the last call sent to the handler, either from the press or from a repeat;
        ''' it sets the repeat spacing.
        ''' </summary>
        Dim TouchWaitTimeLoop As Integer
        ''' <summary>
        ''' A press calls the handler once, and a held pointer calls it again after a 300-tick hold
        ''' and then at most every 60 ticks. For example, a press at 1000 fires. An update at 1200
        ''' is dropped, one at 1310 fires, one at 1350 is skipped and one at 1375 fires.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As Message)
            Select Case m.Msg
                Case WM_POINTERUPDATE
                    ' Within 300 ticks of the press, updates are consumed with a zero result, so
                    ' holding briefly gives exactly one step.
                    If GetTickCount() - TouchWaitTimeStart < 300 Then
                        m.Result = New IntPtr(0)
                        Exit Sub
                    End If
                    ' Past the hold delay but under 60 ticks since the last step, the message is
                    ' neither answered nor passed to the base handler.
                    If GetTickCount() - TouchWaitTimeLoop < 60 Then
                        Exit Sub
                    End If
                    ' The coordinates are unpacked from lParam and offset by the control's Left
                    ' and Top. The handler acts only on the sender's Name, though.
                    Dim e As New MouseEventArgs(MouseButtons.Left, 1, LOWORD(m.LParam.ToInt32) - Left, HIWORD(m.LParam.ToInt32) - Top, 0)
                    Form_config.PictureBox_OpacityDown_MouseDown(Me, e)
                    m.Result = New IntPtr(0)
                    ' Restarting the repeat clock after each fired step spaces the next repeat 60
                    ' ticks later.
                    TouchWaitTimeLoop = GetTickCount()
                ' A pointer press steps at once and resets both stamps, so the hold delay counts
                ' from this press.
                Case WM_POINTERDOWN
                    Dim e As New MouseEventArgs(MouseButtons.Left, 1, LOWORD(m.LParam.ToInt32) - Left, HIWORD(m.LParam.ToInt32) - Top, 0)
                    Form_config.PictureBox_OpacityDown_MouseDown(Me, e)
                    m.Result = New IntPtr(0)
                    TouchWaitTimeStart = GetTickCount()
                    TouchWaitTimeLoop = GetTickCount()
                ' Pointer release is consumed with no step and no base handling.
                Case WM_POINTERUP
                    m.Result = New IntPtr(0)
                ' A mouse click steps once. Returning without the base handler means the
                ' PictureBox never sees the click, and a held mouse button gives no repeats.
                Case WM_LBUTTONDOWN
                    Dim e As New MouseEventArgs(MouseButtons.Left, 1, LOWORD(m.LParam.ToInt32) - Left, HIWORD(m.LParam.ToInt32) - Top, 0)
                    Form_config.PictureBox_OpacityDown_MouseDown(Me, e)
                    m.Result = New IntPtr(0)
                    Return
                Case Else
                    MyBase.WndProc(m)
            End Select
        End Sub
    End Class
    ''' <summary>
    ''' Same message handling and timing as the opacity button, but each step goes to
    ''' PictureBox_SizeDown_MouseDown, which reads this control's Tag to choose shrink or grow.
    ''' </summary>
    Public Class MyPictureBox_Size
        Inherits PictureBox
        Const WM_LBUTTONDOWN As Integer = &H201 '0x0201
        Const WM_POINTERUPDATE As Integer = &H245 '0x0245
        Const WM_POINTERDOWN As Integer = &H246 '0x0246
        Const WM_POINTERUP As Integer = &H247 '0x0247
        Private Function LOWORD(ByVal DWORD As Integer) As Short
            Return CShort((DWORD << 16) >> 16)
        End Function

        Private Function HIWORD(ByVal DWORD As Integer) As Short
            Return CShort(DWORD >> 16)
        End Function
        Dim TouchWaitTimeStart As Integer
        Dim TouchWaitTimeLoop As Integer
        ''' <summary>
        ''' A press steps once; a held pointer repeats after 300 ticks and then at most every 60
        ''' ticks. Under the hold delay updates get a zero result; under the repeat gap they are
        ''' left unanswered.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As Message)
            Select Case m.Msg
                Case WM_POINTERUPDATE
                    If GetTickCount() - TouchWaitTimeStart < 300 Then
                        m.Result = New IntPtr(0)
                        Exit Sub
                    End If
                    If GetTickCount() - TouchWaitTimeLoop < 60 Then
                        Exit Sub
                    End If
                    Dim e As New MouseEventArgs(MouseButtons.Left, 1, LOWORD(m.LParam.ToInt32) - Left, HIWORD(m.LParam.ToInt32) - Top, 0)
                    Form_config.PictureBox_SizeDown_MouseDown(Me, e)
                    m.Result = New IntPtr(0)
                    TouchWaitTimeLoop = GetTickCount()
                ' Press: one size step, then both tick stamps restart from now.
                Case WM_POINTERDOWN
                    Dim e As New MouseEventArgs(MouseButtons.Left, 1, LOWORD(m.LParam.ToInt32) - Left, HIWORD(m.LParam.ToInt32) - Top, 0)
                    Form_config.PictureBox_SizeDown_MouseDown(Me, e)
                    m.Result = New IntPtr(0)
                    TouchWaitTimeStart = GetTickCount()
                    TouchWaitTimeLoop = GetTickCount()
                Case WM_POINTERUP
                    m.Result = New IntPtr(0)
                ' Mouse click: one size step with no repeat and no base processing.
                Case WM_LBUTTONDOWN
                    Dim e As New MouseEventArgs(MouseButtons.Left, 1, LOWORD(m.LParam.ToInt32) - Left, HIWORD(m.LParam.ToInt32) - Top, 0)
                    Form_config.PictureBox_SizeDown_MouseDown(Me, e)
                    m.Result = New IntPtr(0)
                    Return
                Case Else
                    MyBase.WndProc(m)
            End Select
        End Sub

    End Class
    ''' <summary>
    ''' Same message handling and timing as the other step buttons, but steps go to
    ''' PictureBox_MoveDown_MouseDown, which reads the Tag (1 to 4) to pick the direction of the
    ''' offset change.
    ''' </summary>
    Public Class MyPictureBox_Move
        Inherits PictureBox
        Const WM_LBUTTONDOWN As Integer = &H201 '0x0201
        Const WM_POINTERUPDATE As Integer = &H245 '0x0245
        Const WM_POINTERDOWN As Integer = &H246 '0x0246
        Const WM_POINTERUP As Integer = &H247 '0x0247
        Private Function LOWORD(ByVal DWORD As Integer) As Short
            Return CShort((DWORD << 16) >> 16)
        End Function

        Private Function HIWORD(ByVal DWORD As Integer) As Short
            Return CShort(DWORD >> 16)
        End Function
        Dim TouchWaitTimeStart As Integer
        Dim TouchWaitTimeLoop As Integer
        ''' <summary>
        ''' Pointer press fires one move step, holding repeats after 300 ticks and then every 60 or
        ''' more, release is swallowed, and a mouse click fires once without reaching the base
        ''' PictureBox.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As Message)
            Select Case m.Msg
                Case WM_POINTERUPDATE
                    If GetTickCount() - TouchWaitTimeStart < 300 Then
                        m.Result = New IntPtr(0)
                        Exit Sub
                    End If
                    If GetTickCount() - TouchWaitTimeLoop < 60 Then
                        Exit Sub
                    End If
                    Dim e As New MouseEventArgs(MouseButtons.Left, 1, LOWORD(m.LParam.ToInt32) - Left, HIWORD(m.LParam.ToInt32) - Top, 0)
                    Form_config.PictureBox_MoveDown_MouseDown(Me, e)
                    m.Result = New IntPtr(0)
                    TouchWaitTimeLoop = GetTickCount()
                Case WM_POINTERDOWN
                    Dim e As New MouseEventArgs(MouseButtons.Left, 1, LOWORD(m.LParam.ToInt32) - Left, HIWORD(m.LParam.ToInt32) - Top, 0)
                    Form_config.PictureBox_MoveDown_MouseDown(Me, e)
                    m.Result = New IntPtr(0)
                    TouchWaitTimeStart = GetTickCount()
                    TouchWaitTimeLoop = GetTickCount()
                Case WM_POINTERUP
                    m.Result = New IntPtr(0)
                Case WM_LBUTTONDOWN
                    Dim e As New MouseEventArgs(MouseButtons.Left, 1, LOWORD(m.LParam.ToInt32) - Left, HIWORD(m.LParam.ToInt32) - Top, 0)
                    Form_config.PictureBox_MoveDown_MouseDown(Me, e)
                    m.Result = New IntPtr(0)
                    Return
                Case Else
                    MyBase.WndProc(m)
            End Select
        End Sub
    End Class

    ''' <summary>
    ''' Closing this window also closes Form_start.
    ''' </summary>
    Private Sub Form_config_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Form_start.Close()
    End Sub

    Private Sub Form_config_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim i As Integer

        ' Places the form a fifth of the way across its screen and centred vertically. On a
        ' 1920x1080 screen a 400x300 form lands at (304, 390).
        Dim Mybounds As Rectangle = Screen.GetBounds(Me)
        Dim DisplayWidth As Integer = Mybounds.Width
        Mybounds = Screen.GetBounds(Me)
        Dim DisplayHight As Integer = Mybounds.Height
        Me.Location = New Point((DisplayWidth - Me.Width) \ 5, (DisplayHight - Me.Height) \ 2)


        '透過率　下
        TempMyPictureBox_OpacityDown = New MyPictureBox_Opacity
        ' Each designer PictureBox is replaced by a subclass instance in the same group box. The
        ' copy takes its border, bounds, anchor, image, layout and Tag, so the Tag values the size
        ' and move handlers read carry over. The original is then hidden, and BringToFront keeps
        ' the copy on top.
        Me.TempMyPictureBox_OpacityDown.Name = "MyPictureBox_OpacityDown"
        GroupBox1.Controls.Add(Me.TempMyPictureBox_OpacityDown)
        Me.TempMyPictureBox_OpacityDown.BringToFront()
        Me.TempMyPictureBox_OpacityDown.BorderStyle = PictureBox_OpacityDown.BorderStyle
        Me.TempMyPictureBox_OpacityDown.Bounds = PictureBox_OpacityDown.Bounds
        Me.TempMyPictureBox_OpacityDown.Anchor = PictureBox_OpacityDown.Anchor
        Me.TempMyPictureBox_OpacityDown.BackgroundImageLayout = PictureBox_OpacityDown.BackgroundImageLayout
        Me.TempMyPictureBox_OpacityDown.BackgroundImage = PictureBox_OpacityDown.BackgroundImage
        Me.TempMyPictureBox_OpacityDown.Tag = PictureBox_OpacityDown.Tag
        PictureBox_OpacityDown.Visible = False
        '透過率　上
        TempMyPictureBox_OpacityUp = New MyPictureBox_Opacity
        Me.TempMyPictureBox_OpacityUp.Name = "MyPictureBox_OpacityUp"
        GroupBox1.Controls.Add(Me.TempMyPictureBox_OpacityUp)
        Me.TempMyPictureBox_OpacityUp.BringToFront()
        Me.TempMyPictureBox_OpacityUp.BorderStyle = PictureBox_OpacityUp.BorderStyle
        Me.TempMyPictureBox_OpacityUp.Bounds = PictureBox_OpacityUp.Bounds
        Me.TempMyPictureBox_OpacityUp.Anchor = PictureBox_OpacityUp.Anchor
        Me.TempMyPictureBox_OpacityUp.BackgroundImageLayout = PictureBox_OpacityUp.BackgroundImageLayout
        Me.TempMyPictureBox_OpacityUp.BackgroundImage = PictureBox_OpacityUp.BackgroundImage
        Me.TempMyPictureBox_OpacityUp.Tag = PictureBox_OpacityUp.Tag
        PictureBox_OpacityUp.Visible = False
        'サイズ　下
        TempMyPictureBox_SizeDown = New MyPictureBox_Size
        Me.TempMyPictureBox_SizeDown.Name = "MyPictureBox_SizeDown"
        GroupBox3.Controls.Add(Me.TempMyPictureBox_SizeDown)
        Me.TempMyPictureBox_SizeDown.BringToFront()
        Me.TempMyPictureBox_SizeDown.BorderStyle = PictureBox_SizeDown.BorderStyle
        Me.TempMyPictureBox_SizeDown.Bounds = PictureBox_SizeDown.Bounds
        Me.TempMyPictureBox_SizeDown.Anchor = PictureBox_SizeDown.Anchor
        Me.TempMyPictureBox_SizeDown.BackgroundImageLayout = PictureBox_SizeDown.BackgroundImageLayout
        Me.TempMyPictureBox_SizeDown.BackgroundImage = PictureBox_SizeDown.BackgroundImage
        Me.TempMyPictureBox_SizeDown.Tag = PictureBox_SizeDown.Tag
        PictureBox_SizeDown.Visible = False
        'サイズ　上
        TempMyPictureBox_SizeUp = New MyPictureBox_Size
        Me.TempMyPictureBox_SizeUp.Name = "MyPictureBox_SizeUp"
        GroupBox3.Controls.Add(Me.TempMyPictureBox_SizeUp)
        Me.TempMyPictureBox_SizeUp.BringToFront()
        Me.TempMyPictureBox_SizeUp.BorderStyle = PictureBox_SizeUp.BorderStyle
        Me.TempMyPictureBox_SizeUp.Bounds = PictureBox_SizeUp.Bounds
        Me.TempMyPictureBox_SizeUp.Anchor = PictureBox_SizeUp.Anchor
        Me.TempMyPictureBox_SizeUp.BackgroundImageLayout = PictureBox_SizeUp.BackgroundImageLayout
        Me.TempMyPictureBox_SizeUp.BackgroundImage = PictureBox_SizeUp.BackgroundImage
        Me.TempMyPictureBox_SizeUp.Tag = PictureBox_SizeUp.Tag
        PictureBox_SizeUp.Visible = False
        '位置　下
        TempMyPictureBox_MoveDown = New MyPictureBox_Move()
        Me.TempMyPictureBox_MoveDown.Name = "MyPictureBox_MoveDown"
        GroupBox4.Controls.Add(Me.TempMyPictureBox_MoveDown)
        Me.TempMyPictureBox_MoveDown.BringToFront()
        Me.TempMyPictureBox_MoveDown.BorderStyle = PictureBox_MoveDown.BorderStyle
        Me.TempMyPictureBox_MoveDown.Bounds = PictureBox_MoveDown.Bounds
        Me.TempMyPictureBox_MoveDown.Anchor = PictureBox_MoveDown.Anchor
        Me.TempMyPictureBox_MoveDown.BackgroundImageLayout = PictureBox_MoveDown.BackgroundImageLayout
        Me.TempMyPictureBox_MoveDown.BackgroundImage = PictureBox_MoveDown.BackgroundImage
        Me.TempMyPictureBox_MoveDown.Tag = PictureBox_MoveDown.Tag
        PictureBox_MoveDown.Visible = False
        '位置　上
        TempMyPictureBox_MoveUp = New MyPictureBox_Move()
        Me.TempMyPictureBox_MoveUp.Name = "MyPictureBox_MoveUp"
        GroupBox4.Controls.Add(Me.TempMyPictureBox_MoveUp)
        Me.TempMyPictureBox_MoveUp.BringToFront()
        Me.TempMyPictureBox_MoveUp.BorderStyle = PictureBox_MoveUp.BorderStyle
        Me.TempMyPictureBox_MoveUp.Bounds = PictureBox_MoveUp.Bounds
        Me.TempMyPictureBox_MoveUp.Anchor = PictureBox_MoveUp.Anchor
        Me.TempMyPictureBox_MoveUp.BackgroundImageLayout = PictureBox_MoveUp.BackgroundImageLayout
        Me.TempMyPictureBox_MoveUp.BackgroundImage = PictureBox_MoveUp.BackgroundImage
        Me.TempMyPictureBox_MoveUp.Tag = PictureBox_MoveUp.Tag
        PictureBox_MoveUp.Visible = False
        '位置　左
        TempMyPictureBox_MoveLeft = New MyPictureBox_Move()
        Me.TempMyPictureBox_MoveLeft.Name = "MyPictureBox_MoveLeft"
        GroupBox4.Controls.Add(Me.TempMyPictureBox_MoveLeft)
        Me.TempMyPictureBox_MoveLeft.BringToFront()
        Me.TempMyPictureBox_MoveLeft.BorderStyle = PictureBox_MoveLeft.BorderStyle
        Me.TempMyPictureBox_MoveLeft.Bounds = PictureBox_MoveLeft.Bounds
        Me.TempMyPictureBox_MoveLeft.Anchor = PictureBox_MoveLeft.Anchor
        Me.TempMyPictureBox_MoveLeft.BackgroundImageLayout = PictureBox_MoveLeft.BackgroundImageLayout
        Me.TempMyPictureBox_MoveLeft.BackgroundImage = PictureBox_MoveLeft.BackgroundImage
        Me.TempMyPictureBox_MoveLeft.Tag = PictureBox_MoveLeft.Tag
        PictureBox_MoveLeft.Visible = False
        '位置　右
        TempMyPictureBox_MoveRight = New MyPictureBox_Move()
        Me.TempMyPictureBox_MoveRight.Name = "MyPictureBox_MoveRight"
        GroupBox4.Controls.Add(Me.TempMyPictureBox_MoveRight)
        Me.TempMyPictureBox_MoveRight.BringToFront()
        Me.TempMyPictureBox_MoveRight.BorderStyle = PictureBox_MoveRight.BorderStyle
        Me.TempMyPictureBox_MoveRight.Bounds = PictureBox_MoveRight.Bounds
        Me.TempMyPictureBox_MoveRight.Anchor = PictureBox_MoveRight.Anchor
        Me.TempMyPictureBox_MoveRight.BackgroundImageLayout = PictureBox_MoveRight.BackgroundImageLayout
        Me.TempMyPictureBox_MoveRight.BackgroundImage = PictureBox_MoveRight.BackgroundImage
        Me.TempMyPictureBox_MoveRight.Tag = PictureBox_MoveRight.Tag
        PictureBox_MoveRight.Visible = False

        Me.Activate()
        FormTopRefresh(Me)

        Dim buff As String
        ' Any stored value other than "0", including the default "1", turns the preview on.
        buff = main_INI.Read("config_skinpreview", "1")
        If buff = "0" Then
            CheckBox_Preview.Checked = False
        Else
            CheckBox_Preview.Checked = True
        End If
        ' The label is the opacity source for the step handler, which parses it back. The text
        ' must stay a whole number followed by "%".
        Label_Opacity.Text = CInt(Form_start.SettingOpacity * 100) & "%"

        ' Each subfolder of the skin directory that holds a skin_main.ini becomes one list entry.
        ' The folder's index in this loop is not the list index, because folders without the file
        ' are skipped.
        Dim SkinDirectory As String() = IO.Directory.GetDirectories(AppPathAdd & "skin")
        ' Items are DictionaryEntry pairs: the list shows Value (the display name), and Key holds
        ' the full skin_main.ini path read back through DictionaryEntryItem.HideItem.
        CheckedListBox_skin.DisplayMember = "Value"
        CheckedListBox_skin.ValueMember = "Key"


        For i = 0 To SkinDirectory.Length - 1
            Dim SkinFile As String
            SkinFile = SkinDirectory(i) & "\skin_main.ini"

            If IO.File.Exists(SkinFile) = True Then
                Dim SkinIniClass As New skin_main_INI
                SkinIniClass.FileLoad(SkinFile)
                ' The skin's own name is used when present; otherwise the folder name is shown.
                Dim SkinName As String = SkinIniClass.Read("name", Nothing)
                SkinIniClass = Nothing
                If SkinName <> Nothing Then
                    CheckedListBox_skin.Items.Add(New DictionaryEntry(SkinFile, SkinName))
                Else
                    CheckedListBox_skin.Items.Add(New DictionaryEntry(SkinFile, IO.Path.GetFileName(SkinDirectory(i))))
                End If

                ' Every skin starts checked; unchecking below comes only from the saved hidden
                ' list.
                CheckedListBox_skin.SetItemCheckState(CheckedListBox_skin.Items.Count - 1, CheckState.Checked)
            End If

        Next

        ' One slot per list item, so an index into the list is also an index into
        ' TempSaveClassList. With no skins this gives an empty array.
        ReDim TempSaveClassList(CheckedListBox_skin.Items.Count - 1)

        Dim iii As Integer


        '既に使用しているスキン有無
        Dim RIndex As Integer
        ' Stays 0 when no item matches a SKINPPATH entry, so the first list item is selected in
        ' that case.
        RIndex = Nothing
        Dim RIndex_flag As Integer
        RIndex_flag = 0

        Dim ii As Integer

        'まず表示しているスキンフォルダをセット
        'アイテム数だけループ
        For iii = 0 To CheckedListBox_skin.Items.Count - 1
            'main_INIクラスにセットされている数だけループ
            For ii = 0 To main_INI.SKINPPATH.Length - 1
                '一致していたら
                If LCase(DictionaryEntryItem.HideItem(CheckedListBox_skin.Items.Item(iii))) = LCase(AppPathAdd & main_INI.SKINPPATH(ii)) Then
                    ' Exit For only leaves the inner loop, so this flag stops a later item from
                    ' overriding the first one that matched. The earliest matching list item wins.
                    If RIndex_flag = 1 Then
                        Exit For
                    End If
                    '保存中スキンindex保持
                    RIndex = iii
                    RIndex_flag = 1
                    Exit For
                End If
            Next
        Next
        'チェック状態が保存されているアイテムを設定
        If HideSkinPath Is Nothing = False Then
            ' Hidden paths are read in order until the first empty entry. Each one unchecks every
            ' list item whose path matches it, ignoring case, after adding AppPathAdd.
            Dim skip As String
            For iiii = 0 To HideSkinPath.Count - 1
                skip = HideSkinPath(iiii)
                If skip = Nothing Then
                    Exit For
                End If
                For iii = 0 To CheckedListBox_skin.Items.Count - 1
                    If LCase(DictionaryEntryItem.HideItem(CheckedListBox_skin.Items.Item(iii))) = LCase(AppPathAdd & skip) Then
                        CheckedListBox_skin.SetItemCheckState(iii, CheckState.Unchecked)
                    End If
                Next
            Next
        End If

        Dim ItemSkinFile As String
        Dim ItemSkinFileTempName As String
        Dim SaveFound As Integer
        Dim SkinNo As Integer
        ' For each listed skin, this finds the setting_skinNN slot, from 00 to 99, that names it.
        ' The scan stops at the first missing slot, so slots must be numbered without gaps. SkinNo
        ' keeps the matched slot number for the key names read below.
        For i = 0 To CheckedListBox_skin.Items.Count - 1
            ' Saved paths are stored relative to AppPathAdd, so each one gets that prefix before
            ' the case-insensitive comparison with the item's full path.
            ItemSkinFile = DictionaryEntryItem.HideItem(CheckedListBox_skin.Items.Item(i))
            SaveFound = 0
            If ItemSkinFile <> Nothing Then
                For SkinNo = 0 To 99
                    ItemSkinFileTempName = main_INI.Read("setting_skin" & Format(SkinNo, "00"), Nothing)
                    If LCase(ItemSkinFile) = LCase(AppPathAdd & ItemSkinFileTempName) Then
                        SaveFound = 1
                        Exit For
                    End If
                    ' The match is tested before the empty-slot check, so the last filled slot is
                    ' still compared before the scan stops.
                    If ItemSkinFileTempName = Nothing Then
                        Exit For
                    End If
                Next
            End If
            ' A listed skin with saved settings gets its entry at the same index as its list row.
            ' The later step handlers rely on that alignment.
            If SaveFound = 1 Then
                '一時退避が見つかったら今開いているフォルダ保存
                If i > TempSaveClassList.Length - 1 Then
                    ReDim Preserve TempSaveClassList(i)
                End If
                TempSaveClassList(i) = New Form_configSave_Class
                TempSaveClassList(i).Path = ItemSkinFile
                'unanchored座標
                TempSaveClassList(i).left = main_INI.Read("skin" & Format(SkinNo, "00") & "_left", "0d%")
                TempSaveClassList(i).top = main_INI.Read("skin" & Format(SkinNo, "00") & "_top", "0d%")
                TempSaveClassList(i).Size = main_INI.Read("skin" & Format(SkinNo, "00") & "_size", "1")
                Dim FormNo As Integer
                ' Forms are read from 00 up to 15 and stop at the first form with no assigned
                ' buttons. Later forms are not loaded after such a gap.
                For FormNo = 0 To 15
                    Dim buttonsaveCount As Integer
                    buttonsaveCount = 0
                    Dim ButtonNo As Integer
                    ' First pass only counts the filled button keys among the 256 possible, to
                    ' size the storage before filling it.
                    For ButtonNo = 0 To 255
                        ItemSkinFileTempName = main_INI.Read("skin" & Format(SkinNo, "00") & "_form" & Format(FormNo, "00") & "_button" & Format(ButtonNo, "000") & "_assign", Nothing)
                        If ItemSkinFileTempName <> Nothing Then
                            buttonsaveCount = buttonsaveCount + 1
                        End If
                    Next
                    If buttonsaveCount = 0 Then
                        Exit For
                    End If
                    ReDim Preserve TempSaveClassList(i).Form(FormNo)
                    TempSaveClassList(i).Form(FormNo) = New Form_configSave_Class.Button_Class
                    ' Storage holds one row per counted button and four columns, one per
                    ' comma-separated field of the assign value.
                    ReDim Preserve TempSaveClassList(i).Form(FormNo).Button_assign_SaveBefore(buttonsaveCount - 1, 3)
                    TempSaveClassList(i).Form(FormNo).ButtonCount = buttonsaveCount
                    For ButtonNo = 0 To 255
                        ItemSkinFileTempName = main_INI.Read("skin" & Format(SkinNo, "00") & "_form" & Format(FormNo, "00") & "_button" & Format(ButtonNo, "000") & "_assign", Nothing)
                        If ItemSkinFileTempName <> Nothing Then
                            Dim ItemSkinFileTempNameSplit() As String
                            ' Each assign value is expected to hold at least four comma-separated
                            ' fields; the first four are kept.
                            ItemSkinFileTempNameSplit = Split(ItemSkinFileTempName, ",")
                            TempSaveClassList(i).Form(FormNo).Button_assign_SaveBefore(ButtonNo, 0) = ItemSkinFileTempNameSplit(0)
                            TempSaveClassList(i).Form(FormNo).Button_assign_SaveBefore(ButtonNo, 1) = ItemSkinFileTempNameSplit(1)
                            TempSaveClassList(i).Form(FormNo).Button_assign_SaveBefore(ButtonNo, 2) = ItemSkinFileTempNameSplit(2)
                            TempSaveClassList(i).Form(FormNo).Button_assign_SaveBefore(ButtonNo, 3) = ItemSkinFileTempNameSplit(3)
                        End If
                    Next
                Next
            End If
        Next

        ' Second pass over all 100 slots, skipping empty ones, for saved skins that matched no
        ' list item. Their settings are carried along so that Save & Close writes them back.
        For SkinNo = 0 To 99
            ItemSkinFile = main_INI.Read("setting_skin" & Format(SkinNo, "00"), Nothing)
            If ItemSkinFile <> Nothing Then
                SaveFound = 0
                If ItemSkinFile <> Nothing Then
                    ' Searches every existing entry by full path, ignoring case, to see whether
                    ' the first pass already loaded this slot.
                    For i = 0 To TempSaveClassList.Length - 1
                        If TempSaveClassList(i) Is Nothing = False Then
                            ItemSkinFileTempName = TempSaveClassList(i).Path
                            If LCase(AppPathAdd & ItemSkinFile) = LCase(ItemSkinFileTempName) Then
                                SaveFound = 1
                                Exit For
                            End If
                        End If
                    Next
                End If
                If SaveFound = 0 Then
                    ' After a full search with no match, i equals the array length, so this grows
                    ' the array by one and appends. For example, with 3 entries the new one lands
                    ' at index 3, past every list row.
                    ReDim Preserve TempSaveClassList(i)
                    TempSaveClassList(i) = New Form_configSave_Class
                    TempSaveClassList(i).Path = AppPathAdd & ItemSkinFile
                    'unanchored座標
                    TempSaveClassList(i).left = main_INI.Read("skin" & Format(SkinNo, "00") & "_left", "0d%")
                    TempSaveClassList(i).top = main_INI.Read("skin" & Format(SkinNo, "00") & "_top", "0d%")
                    TempSaveClassList(i).Size = main_INI.Read("skin" & Format(SkinNo, "00") & "_size", "1")
                    Dim FormNo As Integer
                    For FormNo = 0 To 15
                        Dim buttonsaveCount As Integer
                        buttonsaveCount = 0
                        Dim ButtonNo As Integer
                        For ButtonNo = 0 To 255
                            ItemSkinFileTempName = main_INI.Read("skin" & Format(SkinNo, "00") & "_form" & Format(FormNo, "00") & "_button" & Format(ButtonNo, "000") & "_assign", Nothing)
                            If ItemSkinFileTempName <> Nothing Then
                                buttonsaveCount = buttonsaveCount + 1
                            End If
                        Next
                        If buttonsaveCount = 0 Then
                            Exit For
                        End If
                        ReDim Preserve TempSaveClassList(i).Form(FormNo)
                        TempSaveClassList(i).Form(FormNo) = New Form_configSave_Class.Button_Class
                        ReDim Preserve TempSaveClassList(i).Form(FormNo).Button_assign_SaveBefore(buttonsaveCount - 1, 3)
                        TempSaveClassList(i).Form(FormNo).ButtonCount = buttonsaveCount
                        For ButtonNo = 0 To 255
                            ItemSkinFileTempName = main_INI.Read("skin" & Format(SkinNo, "00") & "_form" & Format(FormNo, "00") & "_button" & Format(ButtonNo, "000") & "_assign", Nothing)
                            If ItemSkinFileTempName <> Nothing Then
                                Dim ItemSkinFileTempNameSplit() As String
                                ItemSkinFileTempNameSplit = Split(ItemSkinFileTempName, ",")
                                TempSaveClassList(i).Form(FormNo).Button_assign_SaveBefore(ButtonNo, 0) = ItemSkinFileTempNameSplit(0)
                                TempSaveClassList(i).Form(FormNo).Button_assign_SaveBefore(ButtonNo, 1) = ItemSkinFileTempNameSplit(1)
                                TempSaveClassList(i).Form(FormNo).Button_assign_SaveBefore(ButtonNo, 2) = ItemSkinFileTempNameSplit(2)
                                TempSaveClassList(i).Form(FormNo).Button_assign_SaveBefore(ButtonNo, 3) = ItemSkinFileTempNameSplit(3)
                            End If
                        Next
                    Next
                End If
            End If

        Next


        ' Changing the selection raises SelectedIndexChanged, which loads the chosen skin and
        ' applies the preview visibility.
        CheckedListBox_skin.SelectedIndex = RIndex
    End Sub

    ''' <summary>
    ''' Per-skin working copy of the saved settings, indexed like CheckedListBox_skin, with appended
    ''' entries for saved skins that are not listed. Nothing in a slot means no saved or edited
    ''' settings; Save &amp; Close skips such slots.
    ''' </summary>
    Public TempSaveClassList() As Form_configSave_Class
    ''' <summary>
    ''' Replacement step buttons created in Load. They are public because the nested controls call
    ''' back into this form's handlers.
    ''' </summary>
    Public TempMyPictureBox_OpacityDown As MyPictureBox_Opacity
    Public TempMyPictureBox_OpacityUp As MyPictureBox_Opacity
    Public TempMyPictureBox_SizeDown As MyPictureBox_Size
    Public TempMyPictureBox_SizeUp As MyPictureBox_Size
    Public TempMyPictureBox_MoveRight As MyPictureBox_Move
    Public TempMyPictureBox_MoveLeft As MyPictureBox_Move
    Public TempMyPictureBox_MoveDown As MyPictureBox_Move
    Public TempMyPictureBox_MoveUp As MyPictureBox_Move
    ''' <summary>
    ''' If the Cancel button reaches the bottom edge, the client area grows to leave 10 pixels below
    ''' it. A button bottom of 300 in a 290-high client area gives a height of 310.
    ''' </summary>
    Private Sub Form_config_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Button_Cancel.Bottom >= Me.ClientSize.Height Then
            Me.ClientSize = New Size(Me.ClientSize.Width, Button_Cancel.Bottom + 10)
        End If
    End Sub
    ''' <summary>
    ''' Steps the opacity by 5 percentage points, kept within 5 to 100. The current value is parsed
    ''' from Label_Opacity and the direction comes from the sender's Name. For example, "35%"
    ''' stepped up gives 40 and opacity 0.40. At 100 or 5 the value stays put and the label is left
    ''' alone.
    ''' </summary>
    Sub PictureBox_OpacityDown_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Dim selectsender As MyPictureBox_Opacity
        selectsender = DirectCast(sender, MyPictureBox_Opacity)
        Dim i As Integer
        Dim buff As Double
        Dim label_buff As String
        label_buff = Label_Opacity.Text
        ' Drops the trailing "%" before conversion.
        label_buff = Microsoft.VisualBasic.Left(label_buff, label_buff.Length - 1)
        If selectsender.Name = "MyPictureBox_OpacityUp" Then
            If CInt(label_buff) >= 100 Then
                buff = CInt(label_buff)
            Else
                buff = CInt(label_buff) + 5
                Label_Opacity.Text = buff & "%"
            End If
        ElseIf selectsender.Name = "MyPictureBox_OpacityDown" Then
            If CInt(label_buff) <= 5 Then
                buff = CInt(label_buff)
            Else
                buff = CInt(label_buff) - 5
                Label_Opacity.Text = buff & "%"
            End If
        End If

        ' Converts percent to the 0 to 1 range used by Form.Opacity.
        buff = buff / 100

        ' Applied live to Form_start and kept in SettingOpacity, which Save & Close writes as a
        ' whole percent.
        Form_start.SettingOpacity = buff
        Form_start.Opacity = buff
        ' Each skin window rebuilds its layered window so the new opacity shows on it.
        For i = 0 To Skin_Form.Length - 1
            Skin_Form(i).LayeredWindowCreate()
        Next
    End Sub
    ''' <summary>
    ''' Closes without writing the INI file. Changes already made to the live windows and to
    ''' TempSaveClassList are not saved.
    ''' </summary>
    Private Sub Button_Cancel_Click(sender As Object, e As EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub
    Private Sub Button_keyConfig_Click(sender As Object, e As EventArgs) Handles Button_keyConfig.Click
        Form_keyconfig.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Writes all settings to main_INI and then to VirtualPad.ini in one pass. Keys are renumbered
    ''' from 00, so the load-time scans, which stop at the first missing slot, find them again.
    ''' </summary>
    Private Sub Button_SaveClose_Click(sender As Object, e As EventArgs) Handles Button_SaveClose.Click
        Dim i As Integer
        Dim buff As String
        Dim iii As Integer
        Dim SkinNo As Integer
        Dim HideCount As Integer
        Dim BlankLineWritten As Integer
        Dim ButtonNo As Integer

        ' Stored as a whole percent; 0.4 becomes 40.
        main_INI.Write(CInt(Form_start.SettingOpacity * 100), "opacity")

        If CheckBox_Preview.Checked = False Then
            buff = "0"
        Else
            buff = "1"
        End If
        main_INI.Write(buff, "config_skinpreview")
        ' Paths are saved relative to the application folder by removing AppPathAdd.
        main_INI.Write(Replace(DictionaryEntryItem.HideItem(CheckedListBox_skin.SelectedItem), AppPathAdd, Nothing), "skin")
        SkinNo = 0
        ' Unchecked items become listhide_skin00, 01 and so on in list order, with no gaps. Load
        ' reads them until the first empty one.
        For i = 0 To CheckedListBox_skin.Items.Count - 1
            If CheckedListBox_skin.GetItemCheckState(i) = CheckState.Unchecked Then
                ' The blank write is issued once, before the first hidden entry only.
                If BlankLineWritten = 0 Then
                    main_INI.Write(Nothing, Nothing)
                    BlankLineWritten = 1
                End If
                main_INI.Write(Replace(DictionaryEntryItem.HideItem(CheckedListBox_skin.Items(i)), AppPathAdd, Nothing), "listhide_skin" & Format(HideCount, "00"))
                HideCount = HideCount + 1
            End If
        Next

        ' Only filled slots are written, and SkinNo counts only those. Entries at indexes 0, 1 and
        ' 3 are saved as setting_skin00, 01 and 02.
        If TempSaveClassList Is Nothing = False Then
            For iii = 0 To TempSaveClassList.Length - 1
                If TempSaveClassList(iii) Is Nothing = False Then
                    main_INI.Write(Nothing, Nothing)
                    main_INI.Write(Replace(TempSaveClassList(iii).Path, AppPathAdd, Nothing), "setting_skin" & Format(SkinNo, "00"))
                    'unanchored座標
                    main_INI.Write(TempSaveClassList(iii).left, "skin" & Format(SkinNo, "00") & "_left")
                    main_INI.Write(TempSaveClassList(iii).top, "skin" & Format(SkinNo, "00") & "_top")
                    main_INI.Write(TempSaveClassList(iii).Size, "skin" & Format(SkinNo, "00") & "_size")
                    ' Form blocks are written in array order. Buttons are written from 000 up to
                    ' ButtonCount - 1, with the four stored fields joined by commas as load splits
                    ' them.
                    If TempSaveClassList(iii).Form Is Nothing = False Then
                        For i = 0 To TempSaveClassList(iii).Form.Length - 1
                            For ButtonNo = 0 To TempSaveClassList(iii).Form(i).ButtonCount - 1
                                buff = "skin" & Format(SkinNo, "00") & "_form" & Format(i, "00") & "_button" & Format(ButtonNo, "000") & "_assign"
                                Dim buff2 As String
                                buff2 = TempSaveClassList(iii).Form(i).Button_assign_SaveBefore(ButtonNo, 0) & "," & _
                                        TempSaveClassList(iii).Form(i).Button_assign_SaveBefore(ButtonNo, 1) & "," & _
                                        TempSaveClassList(iii).Form(i).Button_assign_SaveBefore(ButtonNo, 2) & "," & _
                                        TempSaveClassList(iii).Form(i).Button_assign_SaveBefore(ButtonNo, 3)
                                main_INI.Write(buff2, buff)
                            Next
                        Next
                    End If
                    SkinNo = SkinNo + 1
                End If
            Next
        End If
        ' Everything goes to disk only here, and then the window closes.
        main_INI.FileWrite(AppPathAdd & "VirtualPad.ini")
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears the current skin before loading the newly selected one. The preview checkbox then
    ''' decides whether its windows are shown.
    ''' </summary>
    Private Sub CheckedListBox_skin_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CheckedListBox_skin.SelectedIndexChanged
        SkinClear()

        SkinLoad(DictionaryEntryItem.HideItem(CheckedListBox_skin.SelectedItem))

        If CheckBox_Preview.Checked = False Then
            Form1_VisibleChange(False)
        Else
            Form1_VisibleChange(True)
        End If


    End Sub
    ''' <summary>
    ''' The handler sets Checked itself and then shows or hides the skin windows to match the new
    ''' state.
    ''' </summary>
    Private Sub CheckBox_Preview_Click(sender As Object, e As EventArgs) Handles CheckBox_Preview.Click
        If CheckBox_Preview.Checked = True Then
            CheckBox_Preview.Checked = False
            Form1_VisibleChange(False)
        Else
            CheckBox_Preview.Checked = True
            Form1_VisibleChange(True)
        End If

    End Sub
    ''' <summary>
    ''' Hides or shows every window in Skin_Form. When showing, it clears their TopMost flags. It
    ''' then briefly sets this form TopMost and clears it, which raises this form above them without
    ''' leaving it always on top.
    ''' </summary>
    Sub Form1_VisibleChange(Send_Visible As Boolean)
        Dim i As Integer
        If Send_Visible = False Then
            For i = 0 To Skin_Form.Length - 1
                Skin_Form(i).Visible = False
            Next
        Else
            For i = 0 To Skin_Form.Length - 1
                Skin_Form(i).Visible = True
                Skin_Form(i).TopMost = False
            Next
            TopMost = True
            TopMost = False
        End If
    End Sub

    ''' <summary>
    ''' Changes the scale of every skin window by 0.01 per step: Tag 1 shrinks and Tag 2 grows. It
    ''' then recomputes the window bounds from the defaults, the anchors and the stored offset, and
    ''' rescales each button.
    ''' </summary>
    Private Sub PictureBox_SizeDown_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Dim i As Integer
        Dim DownUp As Integer
        Dim selectsender As MyPictureBox_Size
        selectsender = DirectCast(sender, MyPictureBox_Size)
        DownUp = selectsender.Tag
        For i = 0 To Skin_Form.Length - 1
            Dim tempMonitorWidth As Integer
            Dim tempMonitorHeight As Integer
            tempMonitorWidth = Screen.GetBounds(Skin_Form(i)).Width
            tempMonitorHeight = Screen.GetBounds(Skin_Form(i)).Height
            Dim tempRectangle As Rectangle
            ' Tags other than 1 or 2 leave the scale as is but still rerun the layout below.
            If DownUp = 1 Then
                Skin_Form(i).sizechange_Size = Skin_Form(i).sizechange_Size - 0.01
            ElseIf DownUp = 2 Then
                Skin_Form(i).sizechange_Size = Skin_Form(i).sizechange_Size + 0.01
            End If
            ' Scale factors for the child pictures are the default factors times the new size.
            Skin_Form(i).BAIRITU_Width = Skin_Form(i).BAIRITU_DefaultWidth * Skin_Form(i).sizechange_Size
            Skin_Form(i).BAIRITU_Height = Skin_Form(i).BAIRITU_DefaultHeight * Skin_Form(i).sizechange_Size
            Dim j As Integer
            Dim temp_Left As Integer
            temp_Left = 0
            Dim temp_Top As Integer
            temp_Top = 0
            Dim temp_Right As Integer
            temp_Right = 0
            Dim temp_Bottom As Integer
            temp_Bottom = 0
            Dim tempanchor As String
            tempanchor = Nothing
            ' Anchor words are turned into four flags. With no anchor array the loop runs zero
            ' times and the window is centred.
            For j = 0 To If(Skin_Form(i).sizechange_anchor Is Nothing, -1, Skin_Form(i).sizechange_anchor.Length - 1)
                tempanchor = Skin_Form(i).sizechange_anchor(j)
                If tempanchor = "left" Then
                    temp_Left = 1
                ElseIf tempanchor = "top" Then
                    temp_Top = 1
                ElseIf tempanchor = "right" Then
                    temp_Right = 1
                ElseIf tempanchor = "bottom" Then
                    temp_Bottom = 1
                End If
            Next
            Dim temp_leftStr As String
            Dim temp_leftInt As Double
            temp_leftStr = Nothing
            temp_leftStr = Skin_Form(i).movechange_left
            temp_leftInt = 0

            Dim temp_topStr As String
            Dim temp_topInt As Double
            temp_topStr = Nothing
            temp_topStr = Skin_Form(i).movechange_top
            temp_topInt = 0

            ' Offset strings carry a unit. "d%" is percent of the monitor, "%" is percent of the
            ' skin's default size, "px" is pixels, and a bare number is pixels. "*d%" is tested
            ' before "*%" because both end in "%". For example, "10d%" on a 1920-wide screen is
            ' 192, and "10%" with DefaultWidth 300 is 30.
            If temp_leftStr Like "*d%" Then
                temp_leftInt = tempMonitorWidth * (Microsoft.VisualBasic.Left(temp_leftStr, temp_leftStr.Length - 2) / 100)
            ElseIf temp_leftStr Like "*%" Then
                temp_leftInt = Skin_Form(i).DefaultWidth * (Microsoft.VisualBasic.Left(temp_leftStr, temp_leftStr.Length - 1) / 100)
            ElseIf temp_leftStr Like "*px" Then
                temp_leftInt = Microsoft.VisualBasic.Left(temp_leftStr, temp_leftStr.Length - 2)
            ElseIf IsNumeric(temp_leftStr) = True Then
                temp_leftInt = CInt(temp_leftStr)
            End If
            If temp_topStr Like "*d%" Then
                temp_topInt = tempMonitorHeight * (Microsoft.VisualBasic.Left(temp_topStr, temp_topStr.Length - 2) / 100)
            ElseIf temp_topStr Like "*%" Then
                temp_topInt = Skin_Form(i).DefaultHeight * (Microsoft.VisualBasic.Left(temp_topStr, temp_topStr.Length - 1) / 100)
            ElseIf temp_topStr Like "*px" Then
                temp_topInt = Microsoft.VisualBasic.Left(temp_topStr, temp_topStr.Length - 2)
            ElseIf IsNumeric(temp_topStr) = True Then
                temp_topInt = CInt(temp_topStr)
            End If

            ' Without anchors the window scales about its default centre. DefaultWidth 300 at size
            ' 0.9 gives width 270, and X becomes offset + DefaultLeft + 15.
            If Skin_Form(i).sizechange_anchor Is Nothing = True Then
                tempRectangle.Width = Skin_Form(i).sizechange_Size * Skin_Form(i).DefaultWidth
                tempRectangle.Height = Skin_Form(i).sizechange_Size * Skin_Form(i).DefaultHeight
                tempRectangle.X = temp_leftInt + Skin_Form(i).DefaultLeft + ((Skin_Form(i).DefaultWidth - tempRectangle.Width) \ 2)
                tempRectangle.Y = temp_topInt + Skin_Form(i).DefaultTop + ((Skin_Form(i).DefaultHeight - tempRectangle.Height) \ 2)
            Else
                ' Left-only anchoring keeps the left edge fixed, and right-only keeps the right
                ' edge. Neither centres the window; both keep the default width and ignore the
                ' scale. The vertical block below uses the same rules with top and bottom.
                If temp_Left = 1 AndAlso temp_Right = 0 Then
                    tempRectangle.Width = Skin_Form(i).sizechange_Size * Skin_Form(i).DefaultWidth
                    tempRectangle.X = temp_leftInt + Skin_Form(i).DefaultLeft
                ElseIf temp_Left = 0 AndAlso temp_Right = 1 Then
                    tempRectangle.Width = Skin_Form(i).sizechange_Size * Skin_Form(i).DefaultWidth
                    tempRectangle.X = temp_leftInt + Skin_Form(i).DefaultLeft + (Skin_Form(i).DefaultWidth - tempRectangle.Width)
                ElseIf temp_Left = 0 AndAlso temp_Right = 0 Then
                    tempRectangle.Width = Skin_Form(i).sizechange_Size * Skin_Form(i).DefaultWidth
                    tempRectangle.X = temp_leftInt + Skin_Form(i).DefaultLeft + ((Skin_Form(i).DefaultWidth - tempRectangle.Width) \ 2)
                ElseIf temp_Left = 1 AndAlso temp_Right = 1 Then
                    tempRectangle.Width = Skin_Form(i).DefaultWidth
                    tempRectangle.X = temp_leftInt + Skin_Form(i).DefaultLeft
                End If
                If temp_Top = 1 AndAlso temp_Bottom = 0 Then
                    tempRectangle.Height = Skin_Form(i).sizechange_Size * Skin_Form(i).DefaultHeight
                    tempRectangle.Y = temp_topInt + Skin_Form(i).DefaultTop
                ElseIf temp_Top = 0 AndAlso temp_Bottom = 1 Then
                    tempRectangle.Height = Skin_Form(i).sizechange_Size * Skin_Form(i).DefaultHeight
                    tempRectangle.Y = temp_topInt + Skin_Form(i).DefaultTop + (Skin_Form(i).DefaultHeight - tempRectangle.Height)
                ElseIf temp_Top = 0 AndAlso temp_Bottom = 0 Then
                    tempRectangle.Height = Skin_Form(i).sizechange_Size * Skin_Form(i).DefaultHeight
                    tempRectangle.Y = temp_topInt + Skin_Form(i).DefaultTop + ((Skin_Form(i).DefaultHeight - tempRectangle.Height) \ 2)
                ElseIf temp_Top = 1 AndAlso temp_Bottom = 1 Then
                    tempRectangle.Height = Skin_Form(i).DefaultHeight
                    tempRectangle.Y = temp_topInt + Skin_Form(i).DefaultTop
                End If
            End If

            ' The window gets its new bounds first; its button pictures are then scaled inside it.
            Skin_Form(i).Bounds = tempRectangle
            ' Each button's position and size are its default rectangle times the scale factors;
            ' the detection areas below are scaled the same way.
            For j = 0 To Skin_Form(i).ButtonPictureBox.Length - 1
                Skin_Form(i).ButtonPictureBox(j).Left = Skin_Form(i).BAIRITU_Width * Skin_Form(i).ButtonDefaultRectangle(j).Left
                Skin_Form(i).ButtonPictureBox(j).Top = Skin_Form(i).BAIRITU_Height * Skin_Form(i).ButtonDefaultRectangle(j).Top
                Skin_Form(i).ButtonPictureBox(j).Size = New Size(Skin_Form(i).ButtonDefaultRectangle(j).Width * Skin_Form(i).BAIRITU_Width,
                                                                 Skin_Form(i).ButtonDefaultRectangle(j).Height * Skin_Form(i).BAIRITU_Height)
            Next
            For j = 0 To Skin_Form(i).ButtonDetectionPictureBox.Length - 1
                Skin_Form(i).ButtonDetectionPictureBox(j).Left = Skin_Form(i).BAIRITU_Width * Skin_Form(i).ButtonDetectionDefaultRectangle(j).Left
                Skin_Form(i).ButtonDetectionPictureBox(j).Top = Skin_Form(i).BAIRITU_Height * Skin_Form(i).ButtonDetectionDefaultRectangle(j).Top
                Skin_Form(i).ButtonDetectionPictureBox(j).Size = New Size(Skin_Form(i).ButtonDetectionDefaultRectangle(j).Width * Skin_Form(i).BAIRITU_Width, _
                                                                          Skin_Form(i).ButtonDetectionDefaultRectangle(j).Height * Skin_Form(i).BAIRITU_Height)
            Next

            Dim ListInt As Integer
            ListInt = CheckedListBox_skin.SelectedIndex
            ' The settings entry for the selected skin is created on first edit, with that skin's
            ' full path, so Save & Close writes it.
            If TempSaveClassList(ListInt) Is Nothing = True Then
                TempSaveClassList(ListInt) = New Form_configSave_Class
                TempSaveClassList(ListInt).Path = DictionaryEntryItem.HideItem(CheckedListBox_skin.SelectedItem)
            End If
            TempSaveClassList(ListInt).Size = Skin_Form(i).sizechange_Size
            ' Rounding through 10000 removes floating drift from the repeated 0.01 steps. A size
            ' of 0.9500000001 gives 9500, then 95, shown as "95%". With several skin windows, the
            ' label and the stored size show the last one.
            Label_Size.Text = CInt(Skin_Form(i).sizechange_Size * 10000) \ 100 & "%"

        Next

    End Sub

    ''' <summary>
    ''' Moves every skin window by one unit of its own offset unit. Tag 1 adds 1 to the left offset,
    ''' 2 subtracts 1 from it, 3 subtracts 1 from the top offset and 4 adds 1 to it. The offset
    ''' string is rewritten in the same unit, converted to pixels and laid out as in the size
    ''' handler.
    ''' </summary>
    Private Sub PictureBox_MoveDown_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Dim DownUp As Integer
        Dim i As Integer
        Dim selectsender As MyPictureBox_Move
        selectsender = DirectCast(sender, MyPictureBox_Move)
        DownUp = selectsender.Tag
        For i = 0 To Skin_Form.Length - 1
            Dim tempMonitorWidth As Integer
            Dim tempMonitorHeight As Integer
            tempMonitorWidth = Screen.GetBounds(Skin_Form(i)).Width
            tempMonitorHeight = Screen.GetBounds(Skin_Form(i)).Height
            Dim j As Integer
            Dim temp_Left As Integer
            temp_Left = 0
            Dim temp_Top As Integer
            temp_Top = 0
            Dim temp_Right As Integer
            temp_Right = 0
            Dim temp_Bottom As Integer
            temp_Bottom = 0
            Dim tempanchor As String
            tempanchor = Nothing
            For j = 0 To If(Skin_Form(i).sizechange_anchor Is Nothing, -1, Skin_Form(i).sizechange_anchor.Length - 1)
                tempanchor = Skin_Form(i).sizechange_anchor(j)
                If tempanchor = "left" Then
                    temp_Left = 1
                ElseIf tempanchor = "top" Then
                    temp_Top = 1
                ElseIf tempanchor = "right" Then
                    temp_Right = 1
                ElseIf tempanchor = "bottom" Then
                    temp_Bottom = 1
                End If
            Next
            Dim temp_leftStr As String
            Dim temp_leftInt As Double
            temp_leftStr = Nothing
            temp_leftStr = Skin_Form(i).movechange_left
            temp_leftInt = 0

            Dim temp_topStr As String
            Dim temp_topInt As Double
            temp_topStr = Nothing
            temp_topStr = Skin_Form(i).movechange_top
            temp_topInt = 0

            ' Here the unit is only stripped, not converted, so the step below adds or removes one
            ' unit of whatever unit the string uses.
            If temp_leftStr Like "*d%" Then
                temp_leftInt = Microsoft.VisualBasic.Left(temp_leftStr, temp_leftStr.Length - 2)
            ElseIf temp_leftStr Like "*%" Then
                temp_leftInt = Microsoft.VisualBasic.Left(temp_leftStr, temp_leftStr.Length - 1)
            ElseIf temp_leftStr Like "*px" Then
                temp_leftInt = Microsoft.VisualBasic.Left(temp_leftStr, temp_leftStr.Length - 2)
            ElseIf IsNumeric(temp_leftStr) = True Then
                temp_leftInt = CInt(temp_leftStr)
            End If
            If temp_topStr Like "*d%" Then
                temp_topInt = Microsoft.VisualBasic.Left(temp_topStr, temp_topStr.Length - 2)
            ElseIf temp_topStr Like "*%" Then
                temp_topInt = Microsoft.VisualBasic.Left(temp_topStr, temp_topStr.Length - 1)
            ElseIf temp_topStr Like "*px" Then
                temp_topInt = Microsoft.VisualBasic.Left(temp_topStr, temp_topStr.Length - 2)
            ElseIf IsNumeric(temp_topStr) = True Then
                temp_topInt = CInt(temp_topStr)
            End If

            If DownUp = 1 Then
                temp_leftInt = temp_leftInt + 1
            ElseIf DownUp = 2 Then
                temp_leftInt = temp_leftInt - 1
            ElseIf DownUp = 3 Then
                temp_topInt = temp_topInt - 1
            ElseIf DownUp = 4 Then
                temp_topInt = temp_topInt + 1
            End If

            ' The stored string keeps its unit, and the number is then converted to pixels. For
            ' example, "5d%" stepped by Tag 1 becomes "6d%", which is 115.2 on a 1920-wide
            ' monitor.
            If temp_leftStr Like "*d%" Then
                Skin_Form(i).movechange_left = temp_leftInt & "d%"
                temp_leftInt = tempMonitorWidth * (temp_leftInt / 100)
            ElseIf temp_leftStr Like "*%" Then
                Skin_Form(i).movechange_left = temp_leftInt & "%"
                temp_leftInt = Skin_Form(i).DefaultWidth * (temp_leftInt / 100)
            ElseIf temp_leftStr Like "*px" Then
                Skin_Form(i).movechange_left = temp_leftInt & "px"
            ElseIf IsNumeric(temp_leftStr) = True Then
                Skin_Form(i).movechange_left = "" & temp_leftInt
            End If
            If temp_topStr Like "*d%" Then
                Skin_Form(i).movechange_top = temp_topInt & "d%"
                temp_topInt = tempMonitorHeight * (temp_topInt / 100)
            ElseIf temp_topStr Like "*%" Then
                Skin_Form(i).movechange_top = temp_topInt & "%"
                temp_topInt = Skin_Form(i).DefaultHeight * (temp_topInt / 100)
            ElseIf temp_topStr Like "*px" Then
                Skin_Form(i).movechange_top = temp_topInt & "px"
            ElseIf IsNumeric(temp_topStr) = True Then
                Skin_Form(i).movechange_top = temp_topInt
            End If


            Dim tempRectangle As Rectangle
            ' Same bounds rules as the size handler: centred without anchors, the anchored edges
            ' stay fixed, and both opposite anchors keep the default size.
            If Skin_Form(i).sizechange_anchor Is Nothing = True Then
                tempRectangle.Width = Skin_Form(i).sizechange_Size * Skin_Form(i).DefaultWidth
                tempRectangle.Height = Skin_Form(i).sizechange_Size * Skin_Form(i).DefaultHeight
                tempRectangle.X = temp_leftInt + Skin_Form(i).DefaultLeft + ((Skin_Form(i).DefaultWidth - tempRectangle.Width) \ 2)
                tempRectangle.Y = temp_topInt + Skin_Form(i).DefaultTop + ((Skin_Form(i).DefaultHeight - tempRectangle.Height) \ 2)
            Else

                If temp_Left = 1 AndAlso temp_Right = 0 Then
                    tempRectangle.Width = Skin_Form(i).sizechange_Size * Skin_Form(i).DefaultWidth
                    tempRectangle.X = temp_leftInt + Skin_Form(i).DefaultLeft
                ElseIf temp_Left = 0 AndAlso temp_Right = 1 Then
                    tempRectangle.Width = Skin_Form(i).sizechange_Size * Skin_Form(i).DefaultWidth
                    tempRectangle.X = temp_leftInt + Skin_Form(i).DefaultLeft + (Skin_Form(i).DefaultWidth - tempRectangle.Width)
                ElseIf temp_Left = 0 AndAlso temp_Right = 0 Then
                    tempRectangle.Width = Skin_Form(i).sizechange_Size * Skin_Form(i).DefaultWidth
                    tempRectangle.X = temp_leftInt + Skin_Form(i).DefaultLeft + ((Skin_Form(i).DefaultWidth - tempRectangle.Width) \ 2)
                ElseIf temp_Left = 1 AndAlso temp_Right = 1 Then
                    tempRectangle.Width = Skin_Form(i).DefaultWidth
                    tempRectangle.X = temp_leftInt + Skin_Form(i).DefaultLeft
                End If
                If temp_Top = 1 AndAlso temp_Bottom = 0 Then
                    tempRectangle.Height = Skin_Form(i).sizechange_Size * Skin_Form(i).DefaultHeight
                    tempRectangle.Y = temp_topInt + Skin_Form(i).DefaultTop
                ElseIf temp_Top = 0 AndAlso temp_Bottom = 1 Then
                    tempRectangle.Height = Skin_Form(i).sizechange_Size * Skin_Form(i).DefaultHeight
                    tempRectangle.Y = temp_topInt + Skin_Form(i).DefaultTop + (Skin_Form(i).DefaultHeight - tempRectangle.Height)
                ElseIf temp_Top = 0 AndAlso temp_Bottom = 0 Then
                    tempRectangle.Height = Skin_Form(i).sizechange_Size * Skin_Form(i).DefaultHeight
                    tempRectangle.Y = temp_topInt + Skin_Form(i).DefaultTop + ((Skin_Form(i).DefaultHeight - tempRectangle.Height) \ 2)
                ElseIf temp_Top = 1 AndAlso temp_Bottom = 1 Then
                    tempRectangle.Height = Skin_Form(i).DefaultHeight
                    tempRectangle.Y = temp_topInt + Skin_Form(i).DefaultTop
                End If

            End If

            Skin_Form(i).Bounds = tempRectangle

            ' The entry for the selected list row is created on first edit. It takes the new
            ' offset strings with their units, so they are saved in the same form they are read.
            Dim ListInt As Integer
            ListInt = CheckedListBox_skin.SelectedIndex
            If TempSaveClassList(ListInt) Is Nothing = True Then
                TempSaveClassList(ListInt) = New Form_configSave_Class
                TempSaveClassList(ListInt).Path = DictionaryEntryItem.HideItem(CheckedListBox_skin.SelectedItem)
            End If
            TempSaveClassList(ListInt).left = Skin_Form(i).movechange_left
            TempSaveClassList(ListInt).top = Skin_Form(i).movechange_top
            ' The label shows the vertical offset first and the horizontal one second, each with
            ' its unit. With several skin windows it shows the last one.
            Label_Move.Text = "↓：" & Skin_Form(i).movechange_top & vbCrLf & "→：" & Skin_Form(i).movechange_left
        Next
    End Sub
End Class
