''' <summary>Input: touches on a skin window send keys and mouse actions; the key dialogs.</summary>
<Collection("pad")>
Public Class InputTests
    ' Button pictures are 40x40 with a black left half; the window is 20% of the screen wide.
    Private Pad As Form1

    Private Sub LoadPad(ByVal ParamArray Buttons() As String)
        TestPad.NewApp()
        SkinLoad(TestPad.MakeSkin("I", TestPad.Window(0, 0, 20, "", Buttons)))
        Pad = Skin_Form(0)
        TestPad.Sent()
    End Sub

    ' A point 8 bitmap pixels into button b's black half (buttons sit 50 bitmap pixels apart).
    Private Function X(ByVal b As Integer) As Integer
        Return CInt((b * 50 + 8) * Pad.BAIRITU_Width)
    End Function

    <Fact>
    Public Sub TouchOnAButtonSendsBothKeyDownsAndLiftSendsBothKeyUps()
        LoadPad("0,0=65,66,0,0")
        TestPad.Touch(Pad, TestPad.WM_POINTERDOWN, X(0), 10)
        Assert.Equal(New String() {"keybd_event vk=65 flags=0", "keybd_event vk=66 flags=0"}, TestPad.Sent())
        Assert.True(Pad.ButtonPictureBox(0).Visible)

        TestPad.Touch(Pad, TestPad.WM_POINTERUP, X(0), 10)
        Assert.Equal(New String() {"keybd_event vk=66 flags=2", "keybd_event vk=65 flags=2"}, TestPad.Sent())
        Assert.False(Pad.ButtonPictureBox(0).Visible)
    End Sub

    <Fact>
    Public Sub TouchOutsideTheMasksBlackPixelsSendsNothing()
        LoadPad("0,0=65,0,0,0")
        ' Inside the button's rectangle, on the white half of its hit mask.
        TestPad.Touch(Pad, TestPad.WM_POINTERDOWN, CInt(30 * Pad.BAIRITU_Width), 10)
        TestPad.Touch(Pad, TestPad.WM_POINTERUP, CInt(30 * Pad.BAIRITU_Width), 10)
        Assert.Empty(TestPad.Sent())
        Assert.False(Pad.ButtonPictureBox(0).Visible)
    End Sub

    <Fact>
    Public Sub SlidingToAnotherButtonReleasesTheFirstAndPressesTheSecond()
        LoadPad("0,0=65,0,0,0", "50,0=1,0,0,0", "100,0=66,0,0,0")
        TestPad.Touch(Pad, TestPad.WM_POINTERDOWN, X(0), 10)
        TestPad.Sent()

        TestPad.Touch(Pad, TestPad.WM_POINTERUPDATE, X(1), 10)
        ' The left mouse button goes down; of the buttons not hit only the pressed one is released.
        Assert.Equal(New String() {"mouse_event flags=2 dx=0 dy=0 data=0", "keybd_event vk=65 flags=2"}, TestPad.Sent())
        Assert.False(Pad.ButtonPictureBox(0).Visible)
        Assert.True(Pad.ButtonPictureBox(1).Visible)

        ' Held in place: nothing new is pressed.
        TestPad.Touch(Pad, TestPad.WM_POINTERUPDATE, X(1), 10)
        Assert.Empty(TestPad.Sent())

        TestPad.Touch(Pad, TestPad.WM_POINTERUP, X(1), 10)
        Assert.Equal(New String() {"mouse_event flags=4 dx=0 dy=0 data=0"}, TestPad.Sent())

        ' Sliding on to a monitor left of the primary one (negative screen X) releases it too.
        TestPad.Touch(Pad, TestPad.WM_POINTERDOWN, X(1), 10)
        TestPad.Sent()
        TestPad.Send(Pad, TestPad.WM_POINTERUPDATE, -20, Pad.Top + 10)
        Assert.Equal(New String() {"mouse_event flags=4 dx=0 dy=0 data=0"}, TestPad.Sent())
        Assert.False(Pad.ButtonPictureBox(1).Visible)
    End Sub

    <Fact>
    Public Sub LiftingOneOfTwoFingersLeavesItsButtonReleased()
        LoadPad("0,0=65,0,0,0", "50,0=66,0,0,0")
        TestPad.Touch(Pad, TestPad.WM_POINTERDOWN, X(0), 10)
        TestPad.Touch(Pad, TestPad.WM_POINTERDOWN, X(1), 10)
        ' The second finger's update waits for the first finger's; the second finger lifts first.
        TestPad.Touch(Pad, TestPad.WM_POINTERUPDATE, X(1), 10)
        TestPad.Touch(Pad, TestPad.WM_POINTERUP, X(1), 10)
        TestPad.Sent()

        TestPad.Touch(Pad, TestPad.WM_POINTERUPDATE, X(0), 10)
        Assert.Empty(TestPad.Sent())
        Assert.False(Pad.ButtonPictureBox(1).Visible)
        Assert.True(Pad.ButtonPictureBox(0).Visible)
    End Sub

    <Fact>
    Public Sub HeldMouseMoveButtonMovesFurtherOnEachUpdate()
        LoadPad("0,0=258,0,0,0", "50,0=257,0,0,0")
        TestPad.Touch(Pad, TestPad.WM_POINTERDOWN, X(0), 10)
        TestPad.Touch(Pad, TestPad.WM_POINTERUPDATE, X(0), 10)
        TestPad.Touch(Pad, TestPad.WM_POINTERUPDATE, X(0), 10)
        Dim moves() As Integer = TestPad.Sent().Select(Function(line) CInt(Split(Split(line, "dx=")(1), " ")(0))).ToArray()
        Assert.Equal(3, moves.Length)
        Assert.True(moves(0) > 0 AndAlso moves(1) > moves(0) AndAlso moves(2) > moves(1))
        TestPad.Touch(Pad, TestPad.WM_POINTERUP, X(0), 10)
        Assert.Empty(TestPad.Sent())
        Assert.Equal(0, PushMouseTime)

        ' The wheel turns one notch down per touch and per update.
        TestPad.Touch(Pad, TestPad.WM_POINTERDOWN, X(1), 10)
        TestPad.Touch(Pad, TestPad.WM_POINTERUPDATE, X(1), 10)
        Assert.Equal(Enumerable.Repeat("mouse_event flags=2048 dx=0 dy=0 data=-120", 2), TestPad.Sent())
    End Sub

    <Fact>
    Public Sub KeySelectChoosesDeletesAndKeyConfigOkStoresTheRows()
        TestPad.NewApp()
        TestPad.MakeSkin("K", TestPad.Window(0, 0, 20, "", "0,0=65,66,67,68", "50,0=13,0,0,0"))
        Dim config As Form_config = TestPad.OpenConfig("K")
        Dim keyconfig As Form_keyconfig = Global.VirtualPad.My.MyProject.Forms.Form_keyconfig
        keyconfig.Show()
        Dim rows() As UserControl1 = keyconfig.keyconfig_panel
        Assert.Equal(New String() {"A", "B", "C", "D"}, {rows(0).Button_keyconfig1.Text, rows(0).Button_keyconfig2.Text, rows(0).Button_keyconfig3.Text, rows(0).Button_keyconfig4.Text})
        Assert.Equal("Enter", rows(1).Button_keyconfig1.Text)

        ' The dialog preselects the slot's key; OK assigns the chosen one.
        Dim keyselect As Form_keyselect = OpenKeySelect(1, 0)
        Assert.Equal("Enter", keyselect.ListBox2.SelectedItem)
        keyselect.ListBox4.SelectedItem = "- (=)"
        keyselect.Button_SaveClose.PerformClick()
        Assert.Equal(189, rows(1).KeyRawAssign(0))
        Assert.Equal("- (=)", rows(1).Button_keyconfig1.Text)

        ' Delete on the second slot moves the later keys up.
        OpenKeySelect(0, 1).Button_Delete.PerformClick()
        Assert.Equal(New Integer() {65, 67, 68, 0}, rows(0).KeyRawAssign)
        Assert.Equal("C", rows(0).Button_keyconfig2.Text)

        keyconfig.Button_SaveClose.PerformClick()
        Dim saved As Form_configSave_Class = config.TempSaveClassList(config.CheckedListBox_skin.SelectedIndex)
        Assert.Equal(New Integer() {65, 67, 68, 0, 189, 0, 0, 0}, saved.Form(0).Button_assign_SaveBefore.Cast(Of Integer).ToArray())
        Assert.Equal(2, saved.Form(0).ButtonCount)
    End Sub

    Private Function OpenKeySelect(ByVal Row As Integer, ByVal Slot As Integer) As Form_keyselect
        Dim keyselect As Form_keyselect = Global.VirtualPad.My.MyProject.Forms.Form_keyselect
        keyselect.Index = Row
        keyselect.KeysetControlIndex = Slot
        keyselect.Show()
        Return keyselect
    End Function
End Class
