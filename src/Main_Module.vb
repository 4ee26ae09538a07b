''' <summary>
''' 各フォームが共有するメンバー：設定ファイル VirtualPad.ini、スキンの読み込み、キーとマウスの送信。
''' </summary>
Module Main_Module

#Region " --- 宣言 --- "
    'user32
    Public Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer
    Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    Public Declare Function SetLayeredWindowAttributes Lib "user32" (ByVal hWnd As IntPtr, ByVal crKey As Integer, ByVal bAlpha As Byte, ByVal dwFlags As Integer) As Integer
    Public Declare Function SetWindowPos Lib "user32" (ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As Integer) As Integer
    ''' <summary>
    ''' Presses or releases one key: ButtonDown passes dwFlags 0 and ButtonUp passes
    ''' KEYEVENTF_KEYUP, always with scan code 0 and no extra info.
    ''' </summary>
    Public Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As IntPtr)
    ''' <summary>
    ''' Sends one mouse action: dx and dy are a relative move for MOUSEEVENTF_MOVE, and dwData is
    ''' the wheel amount, ±120 per notch, for MOUSEEVENTF_WHEEL.
    ''' </summary>
    Public Declare Sub mouse_event Lib "user32" (ByVal dwFlags As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal dwData As Integer, ByVal dwExtraInfo As IntPtr)

    Private Const KEYEVENTF_KEYUP As Integer = &H2
    Private Const MOUSEEVENTF_MOVE As Integer = &H1
    Private Const MOUSEEVENTF_WHEEL As Integer = &H800

    '起動設定
    Public Form_config_start As Integer
    Public Form_StartEnd As Integer
    'EXEファイルのフォルダ（末尾に\）
    Public AppPathAdd As String
    ''' <summary>
    ''' Shared by all forms: FileLoad replaces the values that Read returns, and Write only buffers
    ''' lines until FileWrite.
    ''' </summary>
    Public main_INI As New main_INI_Class
    Public HideSkinPath() As String

    'スキン
    Public Skin_Form() As Form1
    Public skin_INI() As skin_main_INI
    ''' <summary>
    ''' SkinLoad sets this to 1 at its start and back to 0 when it finishes.
    ''' </summary>
    Public SkinLoadingGo As Integer

    '入力
    Public PushMouseTime As Integer
    ''' <summary>
    ''' Holds an ID "window handle-button index" for each button whose keys ButtonDown pressed, so
    ''' that ButtonUp releases only those, and only once.
    ''' </summary>
    Private PushButton_List As Generic.List(Of String) = New Generic.List(Of String)
#End Region

    ''' <summary>
    ''' 読み込むスキン（AppPathAdd からの相対パス）。main_INI.SKINPPATH そのもの。
    ''' </summary>
    Public ReadOnly Property SKINPPATH() As String()
        Get
            ' Returns the same array object, so element changes made through it are seen in
            ' main_INI.
            Return main_INI.SKINPPATH
        End Get
    End Property

    Public Sub AppPathGet()
        ' The trailing backslash lets relative paths be appended directly, as in AppPathAdd &
        ' "VirtualPad.ini".
        AppPathAdd = My.Application.Info.DirectoryPath & "\"
    End Sub

    Public Function GetTickCount() As Integer
        Return Environment.TickCount
    End Function

    ''' <summary>
    ''' 指定ミリ秒待つ。その間もウィンドウメッセージを処理する。
    ''' </summary>
    Public Sub WaitTime(ByVal ms As Integer)
        Dim WaitStart As Integer = Environment.TickCount
        ' A zero or negative ms returns at once without processing messages.
        Do While Environment.TickCount - WaitStart < ms
            ' DoEvents keeps windows painting and taking input during the wait; Sleep(1) keeps the
            ' loop from spinning the CPU.
            Application.DoEvents()
            Threading.Thread.Sleep(1)
        Loop
    End Sub

    ''' <summary>
    ''' スキンウィンドウの前面に一度だけ出す（最前面には固定しない）。
    ''' </summary>
    Public Sub FormTopRefresh(ByVal TargetForm As Form)
        ' Switching TopMost on and then off raises the window above the others once without
        ' pinning it there.
        TargetForm.TopMost = True
        TargetForm.TopMost = False
    End Sub

    Public Function ArrayCompare_Int(ByVal a() As Integer, ByVal b() As Integer) As Boolean
        ' Neither array may be Nothing; two empty arrays compare equal.
        If a.Length <> b.Length Then Return False
        For i As Integer = 0 To a.Length - 1
            If a(i) <> b(i) Then Return False
        Next
        Return True
    End Function

#Region "スキン"
    ''' <summary>
    ''' skin_main.ini（フルパス）のスキンを読み込み、ウィンドウごとに Form1 を作って表示する。
    ''' </summary>
    Public Sub SkinLoad(ByVal SkinPath As String)
        SkinLoadingGo = 1
        ' Keeps everything up to and including the last backslash, e.g.
        ' "C:\app\skin\T\skin_main.ini" gives "C:\app\skin\T\", and the file names inside the INI
        ' are relative to it.
        Dim SkinFolder As String = Left(SkinPath, InStrRev(SkinPath, "\"))
        Dim skin_main As New skin_main_INI
        skin_main.FileLoad(SkinPath)

        '保存済み設定 setting_skinNN
        Dim SaveNo As String = Nothing
        ' Saved skins are numbered setting_skin00 to setting_skin99, and the scan stops at the
        ' first missing number, so entries after a gap are never found.
        For i As Integer = 0 To 99
            Dim SavePath As String = main_INI.Read("setting_skin" & Format(i, "00"), Nothing)
            If SavePath = Nothing Then Exit For
            ' The comparison ignores case and uses the path relative to AppPathAdd:
            ' "C:\app\skin\T\skin_main.ini" with AppPathAdd "C:\app\" matches
            ' setting_skin00=skin\T\skin_main.ini and gives SaveNo "skin00".
            If LCase(SavePath) = LCase(Replace(SkinPath, AppPathAdd, Nothing)) Then
                SaveNo = "skin" & Format(i, "00")
                Exit For
            End If
        Next

        ' Creates empty arrays only on first use; windows from an earlier call stay, and the new
        ' ones are appended, until SkinClear empties them.
        If Skin_Form Is Nothing Then ReDim Skin_Form(-1)
        If skin_INI Is Nothing Then ReDim skin_INI(-1)
        ' Up to 16 windows, form00 to form15, each from its own INI file; the first missing key
        ' ends the list.
        For FormNo As Integer = 0 To 15
            Dim FormFile As String = skin_main.Read("form" & Format(FormNo, "00"), Nothing)
            If FormFile = Nothing Then Exit For
            Dim ini As New skin_main_INI
            ini.FileLoad(SkinFolder & FormFile)
            Dim f As New Form1
            Dim Back As Bitmap = BitmapLoad(SkinFolder & ini.Read("image", Nothing))
            f.PictureBox1.Image = Back

            Dim Monitor As Rectangle = Screen.GetBounds(f)
            ' left, top and width are percentages of the monitor: width=25 on a 1920-wide screen
            ' gives DefaultWidth 480.
            f.DefaultLeft = Monitor.Width * CDbl(ini.Read("left", "0")) / 100
            f.DefaultTop = Monitor.Height * CDbl(ini.Read("top", "0")) / 100
            f.DefaultWidth = Monitor.Width * CDbl(ini.Read("width", "10")) / 100
            ' The scale maps background-bitmap pixels to screen pixels: 480 / 200 = 2.4. Height
            ' reuses it to keep the aspect ratio, so a 100-pixel-high bitmap gives DefaultHeight
            ' 240.
            f.BAIRITU_DefaultWidth = f.DefaultWidth / Back.Width
            f.BAIRITU_DefaultHeight = f.BAIRITU_DefaultWidth
            f.DefaultHeight = Back.Height * f.BAIRITU_DefaultHeight
            ' A comma list drawn from left, right, top and bottom, read by SkinFormBounds; an
            ' empty value gives an empty array, so no side is anchored.
            Dim Anchor As String = ini.Read("anchor", "")
            If Anchor = "" Then
                f.sizechange_anchor = New String() {}
            Else
                f.sizechange_anchor = Split(Anchor, ",")
            End If
            ' Without a matching saved entry, the offset and size fields of Form1 are left as they
            ' are.
            If SaveNo <> Nothing Then
                ' Offsets use the forms that SkinOffset parses ("10px", "5%", "1d%"); the default
                ' "0d%" means no shift.
                f.movechange_left = main_INI.Read(SaveNo & "_left", "0d%")
                f.movechange_top = main_INI.Read(SaveNo & "_top", "0d%")
                f.sizechange_Size = CDbl(main_INI.Read(SaveNo & "_size", "1"))
            End If
            ' The scale actually applied to the buttons: a default scale of 2.4 with a saved size
            ' of 1.5 gives 3.6.
            f.BAIRITU_Width = f.BAIRITU_DefaultWidth * f.sizechange_Size
            f.BAIRITU_Height = f.BAIRITU_DefaultHeight * f.sizechange_Size

            'ボタン数
            Dim ButtonCount As Integer = 0
            ' Counts button000_image, button001_image and so on up to the first missing one; with
            ' none, every ReDim below yields an empty array.
            Do While ini.Read("button" & Format(ButtonCount, "000") & "_image", Nothing) <> Nothing
                ButtonCount += 1
            Loop
            ReDim f.ButtonName(ButtonCount - 1)
            ReDim f.ButtonDefaultRectangle(ButtonCount - 1)
            ReDim f.ButtonDetectionDefaultRectangle(ButtonCount - 1)
            ReDim f.ButtonPictureBox(ButtonCount - 1)
            ReDim f.ButtonPictureBoxBitmap(ButtonCount - 1)
            ReDim f.ButtonDetectionPictureBox(ButtonCount - 1)
            ReDim f.ButtonDetectionPictureBoxBitmap(ButtonCount - 1)
            ' Each button has four key slots, columns 0 to 3, both for the skin's defaults and for
            ' the codes in use.
            ReDim f.Button_assign_default(ButtonCount - 1, 3)
            ReDim f.Button_assign(ButtonCount - 1, 3)
            For b As Integer = 0 To ButtonCount - 1
                Dim Key As String = "button" & Format(b, "000")
                f.ButtonName(b) = ini.Read(Key & "_name", "")
                f.ButtonPictureBoxBitmap(b) = BitmapLoad(SkinFolder & ini.Read(Key & "_image", Nothing))
                f.ButtonDetectionPictureBoxBitmap(b) = BitmapLoad(SkinFolder & ini.Read(Key & "_hit", Nothing))
                ' The position is x,y in background-bitmap pixels, and the rectangle's size is
                ' that of the button's own bitmap.
                Dim Pos() As String = Split(ini.Read(Key & "_pos", "0,0"), ",")
                f.ButtonDefaultRectangle(b) = New Rectangle(Pos(0), Pos(1), f.ButtonPictureBoxBitmap(b).Width, f.ButtonPictureBoxBitmap(b).Height)
                f.ButtonDetectionDefaultRectangle(b) = New Rectangle(Pos(0), Pos(1), f.ButtonDetectionPictureBoxBitmap(b).Width, f.ButtonDetectionPictureBoxBitmap(b).Height)
                ' The skin's codes are the defaults. A saved key such as
                ' skin00_form01_button000_assign=65,66,0,0 replaces all four codes in use for that
                ' button, while Button_assign_default keeps the skin's codes.
                Dim Assign() As String = Split(ini.Read(Key & "_assign", "0,0,0,0"), ",")
                Dim SaveAssign() As String = Nothing
                If SaveNo <> Nothing Then
                    Dim SaveValue As String = main_INI.Read(SaveNo & "_form" & Format(FormNo, "00") & "_" & Key & "_assign", Nothing)
                    If SaveValue <> Nothing Then SaveAssign = Split(SaveValue, ",")
                End If
                For j As Integer = 0 To 3
                    f.Button_assign_default(b, j) = Assign(j)
                    If SaveAssign Is Nothing Then
                        f.Button_assign(b, j) = Assign(j)
                    Else
                        f.Button_assign(b, j) = SaveAssign(j)
                    End If
                Next

                f.ButtonPictureBox(b) = New PictureBox
                f.ButtonPictureBox(b).Name = "button_image" & b
                ' Tag carries the button index.
                f.ButtonPictureBox(b).Tag = b
                f.ButtonPictureBox(b).BackColor = Color.Transparent
                f.ButtonPictureBox(b).BackgroundImage = f.ButtonPictureBoxBitmap(b)
                f.ButtonPictureBox(b).BackgroundImageLayout = ImageLayout.Stretch
                f.ButtonPictureBox(b).Visible = False
                ' The box is a child of PictureBox1, so these bounds are relative to the
                ' background picture.
                f.ButtonPictureBox(b).Bounds = SkinButtonBounds(f, f.ButtonDefaultRectangle(b))
                f.PictureBox1.Controls.Add(f.ButtonPictureBox(b))
                f.ButtonDetectionPictureBox(b) = New PictureBox
                f.ButtonDetectionPictureBox(b).Visible = False
                f.ButtonDetectionPictureBox(b).Bounds = SkinButtonBounds(f, f.ButtonDetectionDefaultRectangle(b))
            Next

            ' Placed only after the buttons, from the default place and size plus the saved
            ' offsets, size and anchors.
            f.Bounds = SkinFormBounds(f, Monitor)
            ' Grows both arrays by one, so Skin_Form(i) and skin_INI(i) stay paired by index.
            ReDim Preserve Skin_Form(Skin_Form.Length)
            Skin_Form(Skin_Form.Length - 1) = f
            ReDim Preserve skin_INI(skin_INI.Length)
            skin_INI(skin_INI.Length - 1) = ini
            f.TopMost = True
            f.Show()
        Next
        SkinLoadingGo = 0
    End Sub

    ''' <summary>
    ''' スキンウィンドウをすべて閉じる。
    ''' </summary>
    Public Sub SkinClear()
        If Skin_Form IsNot Nothing Then
            For i As Integer = 0 To Skin_Form.Length - 1
                ' Each window is closed and disposed; the arrays are then reset to empty, which
                ' also works when they were still Nothing.
                Skin_Form(i).Close()
                Skin_Form(i).Dispose()
            Next
        End If
        ReDim Skin_Form(-1)
        ReDim skin_INI(-1)
    End Sub

    '画像ファイルを読み込む（ファイルはロックしない）
    Private Function BitmapLoad(ByVal FilePath As String) As Bitmap
        ' A missing file makes ReadAllBytes throw, which ends the caller's load.
        Return New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(FilePath)))
    End Function

    'ボタンの位置と大きさ（背景画像のピクセル × 倍率）
    Private Function SkinButtonBounds(ByVal f As Form1, ByVal DefaultRectangle As Rectangle) As Rectangle
        ' The scale is applied to the position and the size alike: with 3.6, a rectangle
        ' (20,30,40,40) becomes (72,108,144,144) after conversion to Integer.
        Return New Rectangle(f.BAIRITU_Width * DefaultRectangle.Left, f.BAIRITU_Height * DefaultRectangle.Top,
                             DefaultRectangle.Width * f.BAIRITU_Width, DefaultRectangle.Height * f.BAIRITU_Height)
    End Function

    ''' <summary>
    ''' ウィンドウの位置と大きさ。Form_config のサイズ変更と同じ規則：
    ''' オフセット "Nd%"（画面比）, "N%"（既定サイズ比）, "Npx", 数値。アンカーのある辺を固定し、
    ''' 両辺なら既定の大きさ、なければ中央で拡大縮小する。
    ''' </summary>
    Private Function SkinFormBounds(ByVal f As Form1, ByVal Monitor As Rectangle) As Rectangle
        Dim FormRectangle As Rectangle
        ' The horizontal pass fills X and Width from the left offset and the left/right anchors;
        ' the next call does the same for Y and Height.
        SkinAxis(SkinOffset(f.movechange_left, Monitor.Width, f.DefaultWidth), f.DefaultLeft, f.DefaultWidth, f.sizechange_Size,
                 f.sizechange_anchor.Contains("left"), f.sizechange_anchor.Contains("right"), FormRectangle.X, FormRectangle.Width)
        SkinAxis(SkinOffset(f.movechange_top, Monitor.Height, f.DefaultHeight), f.DefaultTop, f.DefaultHeight, f.sizechange_Size,
                 f.sizechange_anchor.Contains("top"), f.sizechange_anchor.Contains("bottom"), FormRectangle.Y, FormRectangle.Height)
        Return FormRectangle
    End Function

    Private Function SkinOffset(ByVal Str As String, ByVal MonitorSize As Integer, ByVal DefaultSize As Integer) As Double
        ' "d%" is tested before "%" because it also ends in "%": "1d%" on a 1920-wide screen is
        ' 19.2 pixels.
        If Str Like "*d%" Then Return MonitorSize * (Left(Str, Str.Length - 2) / 100)
        ' "5%" is a share of the window's default size on this axis, not of the screen.
        If Str Like "*%" Then Return DefaultSize * (Left(Str, Str.Length - 1) / 100)
        If Str Like "*px" Then Return Left(Str, Str.Length - 2)
        ' A plain number counts as pixels; any other text gives no offset.
        If IsNumeric(Str) Then Return CInt(Str)
        Return 0
    End Function

    Private Sub SkinAxis(ByVal Offset As Double, ByVal DefaultPos As Integer, ByVal DefaultSize As Integer, ByVal Size As Double,
                         ByVal AnchorStart As Boolean, ByVal AnchorEnd As Boolean, ByRef Pos As Integer, ByRef Length As Integer)
        ' By default the length is scaled by the size factor.
        Length = Size * DefaultSize
        If AnchorStart AndAlso AnchorEnd Then
            ' Anchored on both sides, the window keeps its default length, and only the offset
            ' moves it.
            Length = DefaultSize
            Pos = Offset + DefaultPos
        ElseIf AnchorStart Then
            Pos = Offset + DefaultPos
        ElseIf AnchorEnd Then
            ' The far edge stays put: DefaultPos 960, DefaultSize 960 and Size 1.5 give Length
            ' 1440 and Pos offset+480, so the right edge stays at offset+1920.
            Pos = Offset + DefaultPos + (DefaultSize - Length)
        Else
            ' Without anchors, half the growth goes to each side: DefaultSize 480 and Length 720
            ' give Pos offset+DefaultPos-120.
            Pos = Offset + DefaultPos + ((DefaultSize - Length) \ 2)
        End If
    End Sub
#End Region

#Region "キー送信"
    'キー割り当ての表示名とコード（Form_keyselect の一覧）
    Private ReadOnly KeyAssign_Name() As String = {"",
        "マウス：左クリック", "マウス：右クリック", "マウス：中央クリック", "マウス：中央上回転", "マウス：中央下回転",
        "マウス：→移動", "マウス：←移動", "マウス：↑移動", "マウス：↓移動",
        "Enter", "Space", "Backspace", "Delete", "Esc", "→", "←", "↑", "↓", "Ctrl", "Shift", "Tab",
        "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z",
        "1", "2", "3", "4", "5", "6", "7", "8", "9", "0",
        "- (=)", "^ (~)", "\ (|)", "@ (`)", "[ ({)", "; (+)", ": (*)", "] (})", ", (<)", ". (>)", "／ (?)", "＼ (_)"}
    ''' <summary>
    ''' Parallel to KeyAssign_Name by index. 0 means no key; 1, 2 and 4 are mouse buttons; 256–261
    ''' are wheel and move actions, which ButtonDown never sends as keys; the rest are virtual-key
    ''' codes.
    ''' </summary>
    Private ReadOnly KeyAssign_Code() As Integer = {0,
        1, 2, 4, 256, 257,
        258, 259, 260, 261,
        13, 32, 8, 46, 27, 39, 37, 38, 40, 17, 16, 9,
        65, 66, 67, 68, 69, 70, 71, 72, 73, 74, 75, 76, 77, 78, 79, 80, 81, 82, 83, 84, 85, 86, 87, 88, 89, 90,
        49, 50, 51, 52, 53, 54, 55, 56, 57, 48,
        189, 222, 220, 192, 219, 187, 186, 221, 188, 190, 191, 226}

    Public Function KeyAssign_StringToInteger(ByVal KeyText As String) As Integer
        ' An unknown name maps to 0, meaning no key.
        Dim i As Integer = Array.IndexOf(KeyAssign_Name, KeyText)
        If i = -1 Then Return 0
        Return KeyAssign_Code(i)
    End Function

    Public Function KeyAssign_IntegerToString(ByVal KeyCode As Integer) As String
        ' An unknown code maps to an empty name.
        Dim i As Integer = Array.IndexOf(KeyAssign_Code, KeyCode)
        If i = -1 Then Return ""
        Return KeyAssign_Name(i)
    End Function

    ''' <summary>
    ''' 150×68 のボタンに収まる表示文字とフォントサイズ。
    ''' </summary>
    Public Function KeyAssign_FontSize(ByVal KeyText As String, ByRef FontSize As Single) As String
        ' Starts at 14 and steps down by 1 until the text fits 140×60 (a margin inside the 150×68
        ' button). Text that still does not fit at 7 ends at 6 without another test. The text
        ' itself is returned unchanged.
        FontSize = 14
        Do While FontSize > 6
            Using TestFont As New Font("メイリオ", FontSize)
                Dim TextSize As Size = TextRenderer.MeasureText(KeyText, TestFont)
                If TextSize.Width <= 140 AndAlso TextSize.Height <= 60 Then Exit Do
            End Using
            FontSize -= 1
        Loop
        Return KeyText
    End Function

    'マウスボタンのコード 1,2,4 → MOUSEEVENTF_xDOWN（UP はその2倍）
    Private Function MouseButtonFlag(ByVal KeyCode As Integer) As Integer
        ' Code 1 gives the left button and 2 the right; every other code, 4 included, gives the
        ' middle button.
        If KeyCode = 1 Then Return &H2
        If KeyCode = 2 Then Return &H8
        Return &H20
    End Function

    ''' <summary>
    ''' forms(k) のボタン indexes(k) に割り当てたキーを押す。state 0：新しく押されたボタンのキーと
    ''' マウスボタンを押し、ホイールと移動を1回。state 1：同じボタンを押し続けている間、ホイールと
    ''' 移動だけを繰り返す（移動量は PushMouseTime とともに増える）。
    ''' </summary>
    Public Sub ButtonDown(ByVal forms() As Form1, ByVal indexes() As Integer, ByVal state As Integer)
        ' The move step grows with each update that moves the mouse while held: PushMouseTime 0
        ' gives 1, 5 gives 6, and it stops at 40.
        Dim MoveStep As Integer = Math.Min(1 + PushMouseTime, 40)
        Dim MoveFlag As Integer = 0
        For k As Integer = 0 To forms.Length - 1
            ' The window handle keeps buttons with the same index on different windows apart.
            Dim ButtonID As String = forms(k).Handle.ToString & "-" & indexes(k)
            ' A press counts as new only in state 0 and only if the button is not already listed,
            ' so a repeated state 0 on a held button does not press its keys again.
            Dim NewPush As Boolean = state = 0 AndAlso Not PushButton_List.Contains(ButtonID)
            If NewPush Then PushButton_List.Add(ButtonID)
            For j As Integer = 0 To 3
                Dim KeyCode As Integer = forms(k).Button_assign(indexes(k), j)
                Select Case KeyCode
                    Case 0
                    Case 1, 2, 4
                        ' Mouse buttons and keys are pressed only on a new press, while the wheel
                        ' and move cases below act on every call in either state.
                        If NewPush Then mouse_event(MouseButtonFlag(KeyCode), 0, 0, 0, IntPtr.Zero)
                    Case 256
                        mouse_event(MOUSEEVENTF_WHEEL, 0, 0, 120, IntPtr.Zero)
                    Case 257
                        mouse_event(MOUSEEVENTF_WHEEL, 0, 0, -120, IntPtr.Zero)
                    Case 258
                        mouse_event(MOUSEEVENTF_MOVE, MoveStep, 0, 0, IntPtr.Zero)
                        MoveFlag = 1
                    Case 259
                        mouse_event(MOUSEEVENTF_MOVE, -MoveStep, 0, 0, IntPtr.Zero)
                        MoveFlag = 1
                    Case 260
                        mouse_event(MOUSEEVENTF_MOVE, 0, -MoveStep, 0, IntPtr.Zero)
                        MoveFlag = 1
                    Case 261
                        mouse_event(MOUSEEVENTF_MOVE, 0, MoveStep, 0, IntPtr.Zero)
                        MoveFlag = 1
                    Case Else
                        If NewPush Then keybd_event(KeyCode, 0, 0, IntPtr.Zero)
                End Select
            Next
        Next
        ' One extra step for the next call, whichever number of slots moved.
        If MoveFlag = 1 Then PushMouseTime += 1
    End Sub

    ''' <summary>
    ''' ButtonDown が押したボタンだけ、キーとマウスボタンを逆順に離す。
    ''' </summary>
    Public Sub ButtonUp(ByVal forms() As Form1, ByVal indexes() As Integer)
        For k As Integer = 0 To forms.Length - 1
            ' Remove is False for a button that ButtonDown did not press, so nothing is released
            ' twice. The reverse order releases, e.g., A in slot 1 before Ctrl in slot 0.
            If PushButton_List.Remove(forms(k).Handle.ToString & "-" & indexes(k)) Then
                For j As Integer = 3 To 0 Step -1
                    Dim KeyCode As Integer = forms(k).Button_assign(indexes(k), j)
                    Select Case KeyCode
                        ' Wheel and move actions have nothing to release.
                        Case 0, 256 To 261
                        Case 1, 2, 4
                            mouse_event(MouseButtonFlag(KeyCode) * 2, 0, 0, 0, IntPtr.Zero)
                        Case Else
                            keybd_event(KeyCode, 0, KEYEVENTF_KEYUP, IntPtr.Zero)
                    End Select
                Next
            End If
        Next
    End Sub
#End Region

End Module

''' <summary>
''' 設定ファイル（key=value の行）の読み込み。
''' </summary>
Public Class skin_main_INI
    ''' <summary>
    ''' Keys are matched case-sensitively, with the dictionary's default comparer.
    ''' </summary>
    Protected INI_Value As Generic.Dictionary(Of String, String) = New Generic.Dictionary(Of String, String)

    Public Sub FileLoad(ByVal FilePath As String)
        ' Cleared first, so a missing file leaves no values, and every Read returns its default.
        INI_Value.Clear()
        If Not IO.File.Exists(FilePath) Then Exit Sub
        For Each Line As String In IO.File.ReadAllLines(FilePath)
            ' Splits at the first "=": "a=b=c" gives key "a" and value "b=c". Lines without "="
            ' are skipped, and a repeated key keeps its last value.
            Dim i As Integer = InStr(Line, "=")
            If i > 0 Then INI_Value(Left(Line, i - 1)) = Mid(Line, i + 1)
        Next
    End Sub

    Public Function Read(ByVal Key As String, ByVal DefaultValue As String) As String
        ' A missing key returns DefaultValue, which callers may pass as Nothing.
        If INI_Value.ContainsKey(Key) Then Return INI_Value(Key)
        Return DefaultValue
    End Function
End Class

''' <summary>
''' VirtualPad.ini。Write で書く行を順にため、FileWrite でファイルを置き換える。
''' </summary>
Public Class main_INI_Class
    Inherits skin_main_INI
    Public SKINPPATH() As String
    Private WriteLines As Generic.List(Of String) = New Generic.List(Of String)

    ''' <summary>
    ''' Value comes before Key. A Nothing key adds a blank line. The values that Read returns do not
    ''' change until the file is loaded again.
    ''' </summary>
    Public Sub Write(ByVal Value As String, ByVal Key As String)
        If Key = Nothing Then
            WriteLines.Add("")
        Else
            WriteLines.Add(Key & "=" & Value)
        End If
    End Sub

    Public Sub FileWrite(ByVal FilePath As String)
        ' The whole file is replaced by the buffered lines, so any key not written since the last
        ' FileWrite is gone. The buffer is then emptied.
        IO.File.WriteAllLines(FilePath, WriteLines.ToArray)
        WriteLines.Clear()
    End Sub
End Class

Public Class DictionaryEntryItem
    ''' <summary>
    ''' 一覧の DictionaryEntry(skin_main.ini のパス, 表示名) からパスを取り出す。
    ''' </summary>
    Public Shared Function HideItem(ByVal Item As Object) As String
        ' Item must hold a DictionaryEntry whose Key is the path string.
        Return CType(Item, DictionaryEntry).Key
    End Function
End Class
