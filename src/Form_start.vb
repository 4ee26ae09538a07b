' Runs a small launcher window that sits in the screen's top-right corner, is driven only by touch
' and is built not to take focus. WndProc turns pointer messages into TouchDown, TouchUpDate and
' TouchUp events. It consumes mouse clicks, mouse moves and activation. The touch handlers and
' Timer_MenuOpen then grow the window into a skin list, follow the finger over it and apply the
' chosen skin on release. The menu button's BorderStyle (FixedSingle) and BackColor (DeepSkyBlue)
' serve as the shared "pressed/open" state, which MenuClose resets. A close button toggles the
' skin windows, display changes move the window and reload skins, and Timer1 keeps calling
' SetWindowPos on every open form.
Imports Microsoft.Win32

Public Class Form_start
    Inherits Form

    Private currentScreenBound As Rectangle
    Private Const WS_EX_NOACTIVATE As Integer = &H8000000
    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' WS_EX_NOACTIVATE is added only at run time, so the designer still hosts the form normally.
    ''' Together with ShowWithoutActivation, it keeps the window from being activated when shown.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            If Not Me.DesignMode Then
                cp.ExStyle = cp.ExStyle Or WS_EX_NOACTIVATE
            End If
            Return cp
        End Get
    End Property

#Region " --- 宣言 --- "
    Public Event TouchDown(sender As Object, e As MouseEventArgs, ID As Integer)
    Public Event TouchUpDate(sender As Object, e As MouseEventArgs, ID As Integer)
    Public Event TouchUp(sender As Object, e As MouseEventArgs, ID As Integer)

    ' ウィンドウメッセージ定数
    Private Const WM_ACTIVATE As Integer = &H6
    Private Const WM_KILLFOCUS As Integer = &H8
    Public KillFocusActive As Integer

    'TouchInjectImport
    'マウス関係
    ' マウスボタンのWM_NCXXXXXメッセージからwParamに現れる押されたボタンの定数
    Private Const WM_MOUSEMOVE As Integer = &H200
    Private Const WM_LBUTTONDOWN As Integer = &H201
    Private Const WM_RBUTTONDOWN As Integer = &H204
    Private Const WM_POINTERUPDATE As Integer = &H245
    Private Const WM_POINTERDOWN As Integer = &H246
    Private Const WM_POINTERUP As Integer = &H247
    Dim Skin_Form_Visible As Boolean = True
    Public SettingOpacity As Double
    Dim PictureBox_Menu_Label As Label
    Dim Timer_MenuOpen_Tick_Count As Integer

#End Region

    ''' <summary>
    ''' Sign-extends the low 16 bits: the left shift followed by an arithmetic right shift keeps the
    ''' sign, so coordinates left of or above the primary screen stay negative. For &amp;H0064012C,
    ''' LOWORD gives 300 and HIWORD gives 100.
    ''' </summary>
    Private Function LOWORD(ByVal DWORD As Integer) As Short
        Return CShort((DWORD << 16) >> 16)
    End Function

    Private Function HIWORD(ByVal DWORD As Integer) As Short
        Return CShort(DWORD >> 16)
    End Function

    ''' <summary>
    ''' Pointer messages carry screen coordinates in LParam, and subtracting the form's Left and Top
    ''' makes them form-relative. A touch at screen (1700, 50) on a form at (1680, 0) arrives as
    ''' (20, 50). The raw WParam is passed on as the ID. Every handled message sets Result to 0 and
    ''' skips MyBase.WndProc.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_POINTERUPDATE Then
            Dim TouchArgs As New MouseEventArgs(MouseButtons.Left, 1, LOWORD(m.LParam.ToInt32()) - Me.Left, HIWORD(m.LParam.ToInt32()) - Me.Top, 0)
            RaiseEvent TouchUpDate(Me, TouchArgs, CInt(m.WParam))
            m.Result = New IntPtr(0)
        ElseIf m.Msg = WM_POINTERDOWN Then
            Dim TouchArgs As New MouseEventArgs(MouseButtons.Left, 1, LOWORD(m.LParam.ToInt32()) - Me.Left, HIWORD(m.LParam.ToInt32()) - Me.Top, 0)
            RaiseEvent TouchDown(Me, TouchArgs, CInt(m.WParam))
            m.Result = New IntPtr(0)
        ElseIf m.Msg = WM_POINTERUP Then
            Dim TouchArgs As New MouseEventArgs(MouseButtons.Left, 1, LOWORD(m.LParam.ToInt32()) - Me.Left, HIWORD(m.LParam.ToInt32()) - Me.Top, 0)
            RaiseEvent TouchUp(Me, TouchArgs, CInt(m.WParam))
            m.Result = New IntPtr(0)
        ElseIf m.Msg = WM_LBUTTONDOWN Then
            ' Left and right button downs, mouse moves and WM_ACTIVATE get no default handling, so
            ' only the pointer messages drive this window.
            m.Result = New IntPtr(0)
        ElseIf m.Msg = WM_RBUTTONDOWN Then
            m.Result = New IntPtr(0)
        ElseIf m.Msg = WM_MOUSEMOVE Then
            m.Result = New IntPtr(0)
        ElseIf m.Msg = WM_ACTIVATE Then
            m.Result = New IntPtr(0)
        Else
            MyBase.WndProc(m)
        End If
    End Sub


#Region "フォーム設定"

    ''' <summary>
    ''' Form_config_start = 1 hides the form at first show. Timer1 starts only when the value is 0,
    ''' and Form_StartEnd is set in either case.
    ''' </summary>
    Private Sub Form_start_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Form_config_start = 1 Then
            Me.Visible = False
        End If
        Form_StartEnd = 1
        If Form_config_start = 0 Then
            Timer1.Enabled = True
        End If

    End Sub

    'フォームロード
    Private Sub Form_start_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Items are DictionaryEntry pairs built in Timer_MenuOpen_Tick: Value is the shown name
        ' and Key is the skin_main.ini path.
        ListBox1.DisplayMember = "Value"
        ListBox1.ValueMember = "Key"
        MenuClose()
        Me.DoubleBuffered = True
        ' Stores the bounds of the screen containing (0, 0), so DisplaySettingChanged can ignore
        ' notifications that leave those bounds unchanged.
        currentScreenBound = Screen.GetBounds(New Point(0, 0))
        AddHandler SystemEvents.DisplaySettingsChanged, New EventHandler(AddressOf Me.SystemEvents_DisplaySettingChanged)
    End Sub

    ''' <summary>
    ''' Acts only on a real change of those bounds. The window snaps back to the top-right corner,
    ''' and every SKINPPATH skin is cleared and reloaded from AppPathAdd. When Form_config_start is
    ''' 1, the config form's preview checkbox decides visibility. The stored bounds are updated
    ''' last, so a repeat notification with the same bounds does nothing.
    ''' </summary>
    Private Sub SystemEvents_DisplaySettingChanged(sender As Object, e As EventArgs)
        Dim newScreenBound As Rectangle = Screen.GetBounds(New Point(0, 0))
        If Not currentScreenBound.Equals(newScreenBound) Then
            Dim Xmax As Integer = Screen.GetBounds(Me).Width
            Me.Location = New Point(Xmax - Me.Width, 0)


            'スキン設定
            SkinClear()
            For Form_Count = 0 To SKINPPATH.Length - 1 Step 1
                SkinLoad(AppPathAdd & SKINPPATH(Form_Count))
            Next
            If Form_config_start = 1 Then
                If Not Form_config.CheckBox_Preview.Checked Then
                    Form_config.Form1_VisibleChange(False)
                Else
                    Form_config.Form1_VisibleChange(True)
                End If
            End If

            '現在の画面サイズの記録・更新
            currentScreenBound = newScreenBound
        End If
    End Sub
#End Region


    ''■スタート画面の非表示化処理
    Private Sub PictureBox_Close_MouseUp(sender As Object, e As MouseEventArgs) Handles PictureBox_Close.MouseUp
        ' A left release toggles the skin windows, and any other button closes this form. A left
        ' release does nothing while Skin_Form is Nothing.
        If e.Button = MouseButtons.Left Then
            If Skin_Form Is Nothing Then
                Exit Sub
            End If

            ' Setting TopMost to False then True raises each skin window again before it is shown.
            ' While the skins are hidden, this window only drops to opacity 0.01, and
            ' SettingOpacity is restored when they return.
            If Skin_Form_Visible = False Then
                For Form_Count = 0 To Skin_Form.Length - 1 Step 1
                    Skin_Form(Form_Count).TopMost = False
                    Skin_Form(Form_Count).TopMost = True
                    Skin_Form(Form_Count).Visible = True
                Next
                Skin_Form_Visible = True
                Me.Opacity = SettingOpacity
            Else
                For Form_Count = 0 To Skin_Form.Length - 1 Step 1
                    Skin_Form(Form_Count).Visible = False
                Next
                Skin_Form_Visible = False
                Me.Opacity = 0.01
            End If
        Else
            Me.Close()
        End If

    End Sub

    ''■メニューのイベント
    Private Sub ListBox1_MouseUp(sender As Object, e As MouseEventArgs) Handles ListBox1.MouseUp
        ' HideItem's result for the selected entry is compared, ignoring case, with AppPathAdd &
        ' SKINPPATH(0), the current first skin.
        Dim LB_SelectedItem As String
        If Not ListBox1.SelectedIndex = -1 Then
            LB_SelectedItem = DictionaryEntryItem.HideItem(ListBox1.SelectedItem)

            MenuClose()


            If Not SKINPPATH Is Nothing Then
                ' A different skin replaces the first entry: skins are cleared, SKINPPATH(0) is
                ' stored with every AppPathAdd occurrence removed, and the full path is loaded.
                ' Picking the current skin only drops TopMost on the skin windows.
                If Not LCase(AppPathAdd & SKINPPATH(0)) = LCase(LB_SelectedItem) Then
                    SkinClear()

                    'スキンパスの変換
                    SKINPPATH(0) = Replace(LB_SelectedItem, AppPathAdd, vbNullString)

                    'スキンロード
                    SkinLoad(LB_SelectedItem)
                Else
                    For Form_Count = 0 To Skin_Form.Length - 1 Step 1
                        Skin_Form(Form_Count).TopMost = False
                    Next
                End If

            End If
        End If
    End Sub

#Region "セレクトメニュー関係のイベント"
    ''■セレクトメニューを閉じる
    Private Sub MenuClose()
        ' The collapsed size is a 2:1 strip whose height is one ninth of the shorter screen side.
        ' It is split evenly between the menu and close buttons and pinned top-right. On a
        ' 1920×1080 screen this gives 240×120, two buttons 120 wide, and location (1680, 0).
        Dim Ymax As Integer
        Dim Xmax As Integer

        Me.SuspendLayout()
        PictureBox_Menu.SuspendLayout()
        PictureBox_Close.SuspendLayout()
        ListBox1.SuspendLayout()

        Xmax = Screen.GetBounds(Me).Width
        Ymax = Screen.GetBounds(Me).Height
        If Xmax > Ymax Then
            Me.Size = New Size(Ymax / 9 * 2, Ymax / 9)
        Else
            Me.Size = New Size(Xmax / 9 * 2, Xmax / 9)
        End If
        PictureBox_Menu.Size = New Size(Me.Width \ 2, Me.Height)
        PictureBox_Close.Size = New Size(Me.Width \ 2, Me.Height)
        PictureBox_Close.Left = PictureBox_Menu.Right
        Me.Location = New Point(Xmax - Me.Width, 0)

        ListBox1.Visible = False

        ' None and LightSkyBlue are the released state that the touch handlers and Timer1_Tick
        ' test for.
        PictureBox_Menu.BorderStyle = BorderStyle.None
        PictureBox_Menu.BackColor = Color.LightSkyBlue

        ListBox1.ResumeLayout()
        PictureBox_Menu.ResumeLayout()
        PictureBox_Close.ResumeLayout()
        Me.ResumeLayout()
    End Sub

    ''■ウィンドウをクリックした場合の処理
    Private Sub Form_start_TouchDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs, ByVal ID As Integer) Handles Me.TouchDown
        ' The first touch marks the button as pressed and starts the open animation. Later touches
        ' while it stays pressed do not restart the timer.
        If PictureBox_Menu.BorderStyle <> BorderStyle.FixedSingle Then
            Timer_MenuOpen.Start()

            'メニューを開くコントロールを押された状態にする
            PictureBox_Menu.BorderStyle = BorderStyle.FixedSingle
            PictureBox_Menu.BackColor = Color.DeepSkyBlue
        End If
    End Sub

    Private Sub Form_start_TouchUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs, ByVal ID As Integer) Handles Me.TouchUp
        ' Acts only once the timer has stopped, after the list is built. A release during the
        ' animation is ignored, and the menu still opens. A highlighted item is applied through
        ' ListBox1_MouseUp, which also collapses the menu. With no selection, a release above the
        ' list, on the buttons, collapses it.
        If PictureBox_Menu.BorderStyle = BorderStyle.FixedSingle AndAlso Not Timer_MenuOpen.Enabled Then
            Timer_MenuOpen.Stop()
            Timer_MenuOpen_Tick_Count = 0

            Dim ListBox1_Y As Integer = e.Y - ListBox1.Top
            If Not ListBox1.SelectedIndex = -1 Then
                ListBox1_MouseUp(sender, e)
            ElseIf ListBox1_Y < 0 Then
                MenuClose()
            End If
        End If
    End Sub
    ''■ウィンドウをドラッグした場合の処理
    Private Sub Form_start_TouchUpDate(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs, ByVal ID As Integer) Handles Me.TouchUpDate
        ' While the button is pressed, the finger position is mapped into list coordinates and the
        ' item under it becomes the selection. Dragging above the list clears the selection, so
        ' releasing there closes the menu. Blank space below the items keeps the last highlight.
        If PictureBox_Menu.BorderStyle <> BorderStyle.FixedSingle Then Exit Sub
        Dim ListBox1_X As Integer = e.X - ListBox1.Left
        Dim ListBox1_Y As Integer = e.Y - ListBox1.Top
        Dim Click_Listbox_Index As Integer = ListBox1.IndexFromPoint(New Point(ListBox1_X, ListBox1_Y))
        If Click_Listbox_Index = -1 Then
            If ListBox1_Y < 0 Then
                ListBox1.SelectedIndex = -1
            End If
        Else
            ListBox1.SelectedIndex = Click_Listbox_Index
        End If
    End Sub

    Private Sub Timer_MenuOpen_Tick(sender As Object, e As EventArgs) Handles Timer_MenuOpen.Tick
        Dim ItemIndex As Integer
        ' Tick_Count counts ticks since TouchDown. Counts 0–2 only wait and counts 3–7 grow the
        ' window. Count 8 stops the timer and fills and shows the list; the final increment then
        ' leaves the count at 1 until TouchUp clears it.
        If Timer_MenuOpen_Tick_Count >= 8 Then


            Timer_MenuOpen.Stop()
            Timer_MenuOpen_Tick_Count = 0
            ListBox1.SuspendLayout()

            ''skin_main_INI設定読み込み

            Dim DirSearch As String() = IO.Directory.GetDirectories(AppPathAdd & "skin")
            Dim DirCount As Integer

            ' Each skin subfolder that has a skin_main.ini becomes one entry keyed by that ini
            ' path. Its "name" value is shown, and a missing or empty name falls back to the
            ' folder name, because VB treats Nothing as empty when comparing strings.
            ListBox1.Items.Clear()
            For DirCount = 0 To DirSearch.Length - 1 Step 1
                Dim skin_main_INI_read_path As String = DirSearch(DirCount) & "\skin_main.ini"
                Dim skin_main_INI_read2 As skin_main_INI
                If IO.File.Exists(skin_main_INI_read_path) Then
                    skin_main_INI_read2 = New skin_main_INI
                    skin_main_INI_read2.FileLoad(skin_main_INI_read_path)

                    Dim skin_main_INI_read2_read As String
                    skin_main_INI_read2_read = skin_main_INI_read2.Read("name", Nothing)
                    skin_main_INI_read2 = Nothing

                    If skin_main_INI_read2_read <> Nothing Then

                        ListBox1.Items.Add(New DictionaryEntry(skin_main_INI_read_path, skin_main_INI_read2_read))
                    Else
                        ListBox1.Items.Add(New DictionaryEntry(skin_main_INI_read_path, IO.Path.GetFileName(DirSearch(DirCount))))
                    End If


                End If
            Next


            ' Each HideSkinPath entry removes at most the first item whose HideItem result matches
            ' AppPathAdd plus that path, ignoring case. Exit For stops the index loop right after
            ' the list shrinks.
            If HideSkinPath IsNot Nothing Then
                For SavedHideSkinPath_Count = 0 To HideSkinPath.Count - 1 Step 1
                    Dim TargetHideSkinPath As String = HideSkinPath(SavedHideSkinPath_Count)
                    For ItemIndex = 0 To ListBox1.Items.Count - 1
                        If LCase(DictionaryEntryItem.HideItem(ListBox1.Items(ItemIndex))) = LCase(AppPathAdd & TargetHideSkinPath) Then
                            ListBox1.Items.RemoveAt(ItemIndex)
                            Exit For
                        End If
                    Next
                Next
            End If

            ' The current skin is preselected when it is listed; otherwise the first item is. An
            ' empty list leaves nothing selected.
            Dim Selected As Integer
            For ItemIndex = 0 To ListBox1.Items.Count - 1
                If LCase(AppPathAdd & SKINPPATH(0)) = LCase(DictionaryEntryItem.HideItem(ListBox1.Items(ItemIndex))) Then
                    ListBox1.ClearSelected()
                    ListBox1.SelectedItem = ListBox1.Items(ItemIndex)
                    Selected = 1
                    Exit For
                End If
            Next

            If Selected = 0 AndAlso ListBox1.Items.Count > 0 Then
                ListBox1.SelectedItem = ListBox1.Items(0)
            End If
            ListBox1.ResumeLayout()
            ListBox1.Visible = True
        ElseIf Timer_MenuOpen_Tick_Count >= 3 Then 'Picturebox open
            Me.SuspendLayout()
            PictureBox_Menu.SuspendLayout()
            PictureBox_Close.SuspendLayout()
            ListBox1.SuspendLayout()


            Dim Xmax As Integer = Screen.GetBounds(Me).Width
            Dim Ymax As Integer = Screen.GetBounds(Me).Height
            ' The factor (count − 2) / 5 runs from 0.2 to 1.0 over counts 3–7, up to a width of
            ' four ninths and a height of half the shorter screen side. On 1920×1080, count 3
            ' gives 96×108 and count 7 gives 480×540. The window stays right-aligned, the close
            ' button keeps its width at the right edge, and the list fills the space below the
            ' buttons.
            If Xmax > Ymax Then
                Me.Size = New Size(Ymax / 9 * 4 * ((Timer_MenuOpen_Tick_Count - 2) / 5), Ymax * 0.5 * ((Timer_MenuOpen_Tick_Count - 2) / 5))
                Me.Left = Xmax - Me.Width
                PictureBox_Menu.Width = Me.Width - PictureBox_Close.Width
                PictureBox_Close.Left = Me.Width - PictureBox_Close.Width
            Else
                Me.Size = New Size(Xmax / 9 * 4 * ((Timer_MenuOpen_Tick_Count - 2) / 5), Xmax * 0.5 * ((Timer_MenuOpen_Tick_Count - 2) / 5))
                Me.Left = Xmax - Me.Width
                PictureBox_Menu.Width = Me.Width - PictureBox_Close.Width
                PictureBox_Close.Left = Me.Width - PictureBox_Close.Width
            End If
            ListBox1.Top = PictureBox_Close.Bottom
            ListBox1.Size = New Size(Me.Width, Me.Height - PictureBox_Close.Height)
            ListBox1.ResumeLayout()
            PictureBox_Menu.ResumeLayout()
            PictureBox_Close.ResumeLayout()
            Me.ResumeLayout()
        End If
        Timer_MenuOpen_Tick_Count += 1
    End Sub
#End Region

    ''' <summary>
    ''' Skipped while skins are loading or while the menu button shows its pressed colour.
    ''' Otherwise, every open form gets SetWindowPos with the same fixed arguments on each tick.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If SkinLoadingGo = 1 Then
            Exit Sub
        ElseIf PictureBox_Menu.BackColor = Color.DeepSkyBlue Then
        Else
            For Form_Count = 0 To Application.OpenForms.Count - 1 Step 1
                SetWindowPos(Application.OpenForms.Item(Form_Count).Handle, -1, 0, 0, 0, 0, &H3)
            Next
        End If
    End Sub
End Class
