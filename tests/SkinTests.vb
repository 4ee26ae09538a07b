''' <summary>Skins: SkinLoad, SkinClear, the window and button placing, the corner menu.</summary>
<Collection("pad")>
Public Class SkinTests

    <Fact>
    Public Sub LoadingTwoWindowsPlacesThemWithTheSavedOffsetSizeAndCodes()
        ' setting_skin00 matches skin T, so the saved offsets and size apply to both of its
        ' windows, while the code override names only form01 button000.
        TestPad.NewApp("setting_skin00=skin\T\skin_main.ini" & vbLf & "skin00_left=10px" & vbLf & "skin00_top=5%" & vbLf & "skin00_size=1.5" & vbLf &
                       "skin00_form01_button000_assign=65,66,0,0" & vbLf)
        ' Window(left %, top %, width %, anchors, buttons "x,y=codes"), with positions in
        ' background-bitmap pixels.
        Dim path As String = TestPad.MakeSkin("T", TestPad.Window(10, 50, 25, "", "20,30=90,0,0,0"),
                                              TestPad.Window(50, 10, 50, "right,bottom", "0,0=13,0,0,0", "100,50=32,0,0,0"))
        SkinLoad(path)

        Assert.Equal(2, Skin_Form.Length)
        Assert.True(Skin_Form(0).Visible AndAlso Skin_Form(1).Visible)
        Dim screenSize As Rectangle = Screen.GetBounds(Skin_Form(0))
        ' Window 0: 25% of the width, scale = width / 200, centred around its default place.
        Dim w0 As Integer = screenSize.Width * 25 \ 100
        ' The background is 200×100, so the default height is 100 times the scale.
        Dim h0 As Integer = CInt(100 * (w0 / 200))
        ' The 10px offset plus the default left, shifted by half of the growth because window 0
        ' has no anchors.
        Dim x0 As Integer = CInt(10 + screenSize.Width * 10 \ 100 + (w0 - CInt(w0 * 1.5)) \ 2)
        Assert.Equal(New Size(CInt(w0 * 1.5), CInt(h0 * 1.5)), Skin_Form(0).Size)
        Assert.Equal(x0, Skin_Form(0).Left)
        ' "5%" on the top axis is 5% of the default height h0.
        Assert.Equal(CInt(h0 * 0.05 + screenSize.Height * 50 \ 100 + (h0 - CInt(h0 * 1.5)) \ 2), Skin_Form(0).Top)
        Dim scale As Double = w0 / 200 * 1.5
        ' A 40×40 button at (20,30), scaled by the default scale times the saved size 1.5.
        Assert.Equal(New Rectangle(CInt(20 * scale), CInt(30 * scale), CInt(40 * scale), CInt(40 * scale)), Skin_Form(0).ButtonPictureBox(0).Bounds)
        ' The hit mask has the same size as the button picture, so both boxes get the same bounds.
        Assert.Equal(Skin_Form(0).ButtonPictureBox(0).Bounds, Skin_Form(0).ButtonDetectionPictureBox(0).Bounds)
        ' Window 1: anchored right and bottom, so it grows to the left and upward.
        Dim w1 As Integer = screenSize.Width * 50 \ 100
        ' The right edge stays at default left + default width + 10px, whatever the size factor.
        Assert.Equal(screenSize.Width * 50 \ 100 + w1 + 10, Skin_Form(1).Right)
        Assert.Equal(2, Skin_Form(1).ButtonName.Length)
        ' The saved codes replace the skin's own for that button only; the defaults stay.
        Assert.Equal(New Integer() {65, 66, 0, 0}, Row(Skin_Form(1).Button_assign, 0))
        ' The defaults keep the skin's own code 13.
        Assert.Equal(New Integer() {13, 0, 0, 0}, Row(Skin_Form(1).Button_assign_default, 0))
        Assert.Equal(New Integer() {32, 0, 0, 0}, Row(Skin_Form(1).Button_assign, 1))
        ' No saved key names form00, so window 0 keeps its skin codes.
        Assert.Equal(New Integer() {90, 0, 0, 0}, Row(Skin_Form(0).Button_assign, 0))
    End Sub

    <Fact>
    Public Sub SkinAnchoredOnBothSidesKeepsItsSizeWhenTheSizeStepsOrItMoves()
        TestPad.NewApp()
        TestPad.MakeSkin("W", TestPad.Window(10, 10, 30, "left,right,top,bottom", "0,0=65,0,0,0"))
        Dim config As Form_config = TestPad.OpenConfig("W")
        Dim pad As Form1 = Skin_Form(0)
        Dim bounds As Rectangle = pad.Bounds

        ' Anchored on all sides, a size step rescales the buttons but leaves the window bounds as
        ' they were.
        TestPad.Send(config.TempMyPictureBox_SizeUp, TestPad.WM_LBUTTONDOWN)
        Assert.Equal(bounds, pad.Bounds)
        Assert.Equal("101%", config.Label_Size.Text)
        Assert.Equal(CInt(40 * pad.BAIRITU_DefaultWidth * 1.01), pad.ButtonPictureBox(0).Width)

        TestPad.Send(config.TempMyPictureBox_MoveDown, TestPad.WM_LBUTTONDOWN)
        Assert.Equal(bounds.Size, pad.Size)
        ' One Move-down step shifts the window by one hundredth of the screen height.
        Assert.Equal(bounds.Top + CInt(Screen.GetBounds(pad).Height / 100), pad.Top)
    End Sub

    <Fact>
    Public Sub ChoosingAnotherSkinInTheMenuClearsTheOldWindowsAndLoadsIt()
        TestPad.NewApp()
        Dim first As String = TestPad.MakeSkin("A", TestPad.Window(0, 0, 20, "", "0,0=65,0,0,0"), TestPad.Window(50, 0, 20, "", "0,0=66,0,0,0"))
        TestPad.MakeSkin("B", TestPad.Window(0, 50, 20, "", "0,0=67,0,0,0"))
        main_INI.SKINPPATH = New String() {"skin\A\skin_main.ini"}
        SkinLoad(first)
        ' Keeps the old array, since SkinClear replaces Skin_Form with a new one.
        Dim oldWindows() As Form1 = Skin_Form
        Dim menu As Form_start = Global.VirtualPad.My.MyProject.Forms.Form_start
        menu.Show()

        ' Holding the corner opens the menu; its list is filled after the opening animation.
        TestPad.Touch(menu, TestPad.WM_POINTERDOWN, 5, 5)
        Dim start As Integer = Environment.TickCount
        ' WaitTime processes messages while polling, for at most five seconds.
        Do Until menu.ListBox1.Visible OrElse Environment.TickCount - start > 5000
            WaitTime(20)
        Loop
        Dim names As String() = menu.ListBox1.Items.Cast(Of DictionaryEntry).Select(Function(item) CStr(item.Value)).ToArray()
        Assert.Equal(New String() {"A", "B"}, names.OrderBy(Function(n) n).ToArray())
        ' The names are in list order, so B's row is located by index.
        Dim row As Rectangle = menu.ListBox1.GetItemRectangle(Array.IndexOf(names, "B"))
        Dim x As Integer = menu.ListBox1.Left + row.X + 5
        Dim y As Integer = menu.ListBox1.Top + row.Y + 5
        ' A drag across a monitor left of the primary one (negative screen X) changes nothing.
        TestPad.Send(menu, TestPad.WM_POINTERUPDATE, -20, menu.Top + y)
        TestPad.Touch(menu, TestPad.WM_POINTERUPDATE, x, y)
        TestPad.Touch(menu, TestPad.WM_POINTERUP, x, y)

        Assert.True(oldWindows.All(Function(f) f.IsDisposed))
        Assert.Equal(1, Skin_Form.Length)
        Assert.Equal(67, Skin_Form(0).Button_assign(0, 0))
        Assert.EndsWith("B\skin_main.ini", SKINPPATH(0))
        Assert.False(menu.ListBox1.Visible)
    End Sub

    <Fact>
    Public Sub CloseButtonLeftClickHidesThePadAndASecondShowsIt()
        TestPad.NewApp()
        SkinLoad(TestPad.MakeSkin("A", TestPad.Window(0, 0, 20, "", "0,0=65,0,0,0"), TestPad.Window(50, 0, 20, "", "0,0=66,0,0,0")))
        Dim menu As Form_start = Global.VirtualPad.My.MyProject.Forms.Form_start
        menu.Show()
        ' OnMouseUp is protected, so reflection calls it to simulate a click without real input.
        Dim onMouseUp As Reflection.MethodInfo = GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim leftClick As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)

        onMouseUp.Invoke(menu.PictureBox_Close, New Object() {leftClick})
        Assert.True(Skin_Form.All(Function(f) Not f.Visible))
        ' Hiding the pad also fades the menu almost fully out.
        Assert.True(menu.Opacity < 0.05)

        onMouseUp.Invoke(menu.PictureBox_Close, New Object() {leftClick})
        Assert.True(Skin_Form.All(Function(f) f.Visible))
        ' A second click shows the windows again and restores opacity 0.65.
        Assert.Equal(0.65, menu.Opacity, 2)
    End Sub

    ''' <summary>
    ''' Copies one button's four slots out of the two-dimensional array.
    ''' </summary>
    Private Shared Function Row(ByVal Assign(,) As Integer, ByVal Button As Integer) As Integer()
        Return New Integer() {Assign(Button, 0), Assign(Button, 1), Assign(Button, 2), Assign(Button, 3)}
    End Function
End Class
