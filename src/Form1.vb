''' <summary>
''' Turns raw pointer messages on a layered, non-activating window into on-screen button presses.
''' WndProc converts WM_POINTERDOWN, WM_POINTERUPDATE and WM_POINTERUP into window-relative
''' MouseEventArgs and raises TouchDown, TouchUpDate and TouchUp, which the form handles itself.
''' Each handler hit-tests the point against the detection boxes and bitmaps, where only a black
''' pixel counts as a hit. It then shows or hides the matching ButtonPictureBox, hands the affected
''' indices to ButtonDown or ButtonUp, and repaints overlapping button images. TouchDown and TouchUp
''' keep a count of pointers down, which TouchUpDate uses to gather one update per pointer before
''' testing them together, and the last index set sent by ButtonDown with 0 is kept so TouchUpDate
''' can tell a held set from a new one.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Extended style that keeps the window from becoming the foreground window when touched or
    ''' clicked; CreateParams adds it only under the same condition that makes WndProc swallow
    ''' WM_ACTIVATE.
    ''' </summary>
    Private Const WS_EX_NOACTIVATE As Integer = &H8000000
    Private Const WM_ACTIVATE = &H6
    Private Const WM_KILLFOCUS = &H8
    Private Const WM_MOUSEMOVE = &H200
    Private Const WM_LBUTTONDOWN = &H201
    Private Const WM_RBUTTONDOWN = &H204
    ''' <summary>
    ''' Pointer messages carry the pointer's screen position in LParam, with x in the low word and y
    ''' in the high word, and the pointer identity in the low word of WParam.
    ''' </summary>
    Private Const WM_POINTERUPDATE As Int32 = &H245
    Private Const WM_POINTERDOWN As Int32 = &H246
    Private Const WM_POINTERUP As Int32 = &H247
    Public DefaultWidth As Integer
    Public DefaultHeight As Integer
    Public DefaultLeft As Integer
    Public DefaultTop As Integer
    ''' <summary>
    ''' Scale from on-screen size to bitmap size: a displayed offset divided by these gives the
    ''' pixel in the button bitmaps, and 1 means the images are shown at their own size.
    ''' </summary>
    Public BAIRITU_Width As Double = 1
    Public BAIRITU_Height As Double = 1
    Public BAIRITU_DefaultWidth As Double = 1
    Public BAIRITU_DefaultHeight As Double = 1
    Public movechange_left As String = "0d%"
    Public movechange_top As String = "0d%"
    Public sizechange_Size As Double = 1
    Public sizechange_anchor() As String
    ''' <summary>
    ''' ButtonPictureBox, ButtonPictureBoxBitmap, ButtonDetectionPictureBox and
    ''' ButtonDetectionPictureBoxBitmap are parallel, so index i in each refers to the same button;
    ''' a ButtonPictureBox being Visible is how the handlers below record that button as pressed.
    ''' </summary>
    Public ButtonPictureBox() As PictureBox
    Public ButtonPictureBoxBitmap() As Bitmap
    ''' <summary>
    ''' Detection bitmaps define the hit shape: a touch counts only where the scaled pixel is
    ''' exactly opaque black, so the box bounds alone never trigger a press.
    ''' </summary>
    Public ButtonDetectionPictureBox() As PictureBox
    Public ButtonDetectionPictureBoxBitmap() As Bitmap
    Public ButtonName() As String
    Public ButtonDefaultRectangle() As Rectangle
    Public ButtonDetectionDefaultRectangle() As Rectangle
    Public Button_assign(,) As Integer
    Public Button_assign_default(,) As Integer
    ''' <summary>
    ''' Number of pointers currently down, raised by TouchDown and lowered by TouchUp; TouchUpDate
    ''' treats it as the size of one batch of updates.
    ''' </summary>
    Private PushButton_ID_Count As Integer
    ''' <summary>
    ''' Positions buffered by TouchUpDate until a full batch arrives; cleared after each processed
    ''' batch and on TouchUp.
    ''' </summary>
    Private PushButton_ID_TempXYList As Generic.List(Of String) = New Generic.List(Of String)
    ''' <summary>
    ''' Window handles and button indices of the last set passed to ButtonDown with 0; TouchUpDate
    ''' compares its current pressed set against them to choose between 0 and 1.
    ''' </summary>
    Private Form1_TouchUpDate_TempSendForms1_BackUpHandle() As Integer
    Private Form1_TouchUpDate_TempSendIndexs1_BackUp() As Integer
    ''' <summary>
    ''' Updates received in the current batch; reset to 0 after a batch is processed and on TouchUp.
    ''' </summary>
    Private Temp_Form1_TouchUpDate_PushButton_ID_Count As Integer

    Public Event TouchDown(ByVal sender As Object, _
                           ByVal e As MouseEventArgs, ByVal ID As Integer)
    Public Event TouchUpDate(ByVal sender As Object, _
                           ByVal e As MouseEventArgs, ByVal ID As Integer)
    Public Event TouchUp(ByVal sender As Object, _
                           ByVal e As MouseEventArgs, ByVal ID As Integer)

    ''' <summary>
    ''' Returning True lets Show display the form without activating it.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            Return True
        End Get
    End Property
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' The style is applied only while Form_config_start is 0 and never in the designer, so
            ' in other states the form can be activated normally.
            If Form_config_start = 0 AndAlso Not DesignMode Then
                cp.ExStyle = (cp.ExStyle Or WS_EX_NOACTIVATE)
            End If
            Return cp
        End Get
    End Property


    Private Function LOWORD(ByVal DWORD As Integer) As Short
        ' Shifting left, then arithmetic right, sign-extends the low 16 bits, so an x left of the
        ' primary monitor stays negative: for LParam &H00C8FFF6 the low word gives -10.
        Return (DWORD << 16) >> 16
    End Function

    Private Function HIWORD(ByVal DWORD As Integer) As Short
        ' The arithmetic shift keeps the sign of the high word: &H00C8FFF6 gives 200, and a high
        ' word of &HFFFF gives -1.
        Return DWORD >> 16
    End Function


    Protected Overrides Sub WndProc(ByRef m As Message)
        Dim Up As MouseEventArgs
        Dim Down As MouseEventArgs
        Dim Move As MouseEventArgs

        ' Each pointer branch builds a left-button MouseEventArgs with one click and zero delta;
        ' the handlers read only its position.
        If m.Msg = WM_POINTERUPDATE Then
            'WM_POINTERUPDATE
            Dim _Button As MouseButtons = MouseButtons.Left
            Dim _Clicks As Integer = 1
            ' Screen position minus the form's screen origin gives a position relative to the
            ' window's outer corner, e.g. a touch at screen x 500 on a form at Left 300 gives X
            ' 200.
            Dim _X As Integer = LOWORD(m.LParam.ToInt32) - Me.Left
            Dim _Y As Integer = HIWORD(m.LParam.ToInt32) - Me.Top
            Move = New MouseEventArgs(_Button, _Clicks, _X, _Y, 0)


            ' None of the handlers in this class read ID, so its value matters only to other
            ' subscribers.
            RaiseEvent TouchUpDate(Me, Move, m.WParam)

            ' Pointer messages are answered here and not passed to MyBase.WndProc.
            m.Result = New IntPtr(0)

        ElseIf m.Msg = WM_POINTERDOWN Then
            'WM_POINTERDOWN
            Dim _Button As MouseButtons = MouseButtons.Left
            Dim _Clicks As Integer = 1
            Dim _X As Integer = LOWORD(m.LParam.ToInt32) - Me.Left
            Dim _Y As Integer = HIWORD(m.LParam.ToInt32) - Me.Top
            Down = New MouseEventArgs(_Button, _Clicks, _X, _Y, 0)
            RaiseEvent TouchDown(Me, Down, m.WParam)
            m.Result = New IntPtr(0)

        ElseIf m.Msg = WM_POINTERUP Then
            'WM_POINTERUP
            Dim _Button As MouseButtons = MouseButtons.Left
            Dim _Clicks As Integer = 1
            Dim _X As Integer = LOWORD(m.LParam.ToInt32) - Me.Left
            Dim _Y As Integer = HIWORD(m.LParam.ToInt32) - Me.Top
            Up = New MouseEventArgs(_Button, _Clicks, _X, _Y, 0)
            RaiseEvent TouchUp(Me, Up, m.WParam)
            m.Result = New IntPtr(0)

        ElseIf m.Msg = WM_LBUTTONDOWN Then
            'WM_LBUTTONDOWN
            m.Result = New IntPtr(0)

        ElseIf m.Msg = WM_RBUTTONDOWN Then
            'WM_RBUTTONDOWN
            m.Result = New IntPtr(0)
        ElseIf m.Msg = WM_MOUSEMOVE Then
            'WM_MOUSEMOVE
            m.Result = New IntPtr(0)

        ElseIf m.Msg = WM_ACTIVATE Then
            'WM_ACTIVATE
            If Form_config_start = 0 Then
                ' While Form_config_start is 0, activation is swallowed, matching the NOACTIVATE
                ' style from CreateParams; otherwise the base class handles it.
                m.Result = New IntPtr(0)
            Else
                MyBase.WndProc(m)
            End If

        Else
            ' Every other message, WM_KILLFOCUS included, goes to the base class.
            MyBase.WndProc(m)
        End If
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load runs after the window handle exists, so the extended style can be changed on the
        ' live window here.
        Call LayeredWindowCreate()
        DoubleBuffered = True

    End Sub


    Public Sub LayeredWindowCreate()
        Dim ColorKey As Integer = Me.BackColor.ToArgb
        Const WS_EX_LAYERED As Integer = &H80000
        Const LWA_COLORKEY As Integer = &H1
        Const LWA_ALPHA As Integer = &H2
        Const GWL_EXSTYLE As Integer = -20

        ' Reading the current extended style first keeps bits such as NOACTIVATE while
        ' WS_EX_LAYERED is added.
        Dim ExStyle As Integer = GetWindowLong(Me.Handle, GWL_EXSTYLE)
        ExStyle = ExStyle Or WS_EX_LAYERED
        SetWindowLong(Me.Handle, GWL_EXSTYLE, ExStyle)
        ' With LWA_ALPHA, SettingOpacity is scaled to a byte alpha: 0.8 gives 204 and 1 gives 255.
        SetLayeredWindowAttributes(Me.Handle, ColorKey, Form_start.SettingOpacity * 255, LWA_COLORKEY Or LWA_ALPHA)
    End Sub

    Private Sub Form1_TouchDown(sender As Object, e As MouseEventArgs, ByVal ID As Integer) Handles Me.TouchDown
        ' Counted before hit-testing, so TouchUpDate's batch size includes this pointer even when
        ' it lands on no button.
        PushButton_ID_Count += 1
        Dim Temp_For_ButtonDown() As Form1
        Dim BackUp_For_ButtonDown() As Integer
        Dim Temp_ID As Integer
        Dim Temp_ID_Count As Integer
        ' Every button is tested, so one touch can press several overlapping buttons at once.
        For i As Integer = 0 To ButtonDetectionPictureBox.Length - 1
            Dim Hit_Flag As Integer = 0
            Dim ButtonDetection_Temp_ColorValue As Color = Nothing
            Dim ButtonDetection_Temp_Rectangle_Value As Rectangle
            ButtonDetection_Temp_Rectangle_Value = ButtonDetectionPictureBox(i).Bounds

            If ButtonDetection_Temp_Rectangle_Value.Contains(e.Location) Then
                Try
                    ' The display offset is divided by the scale, and the Double is rounded to the
                    ' nearest Integer for GetPixel: with box Left 100, X 161 and BAIRITU_Width 2
                    ' the column is 30.5, which rounds to 30. Any exception, such as a column past
                    ' the bitmap edge, leaves the color empty, and Color.Empty.ToArgb is 0, not
                    ' black, so it counts as a miss.
                    ButtonDetection_Temp_ColorValue = ButtonDetectionPictureBoxBitmap(i).GetPixel((e.X - ButtonDetectionPictureBox(i).Left) / BAIRITU_Width, (e.Y - ButtonDetectionPictureBox(i).Top) / BAIRITU_Height)
                Catch ex As Exception
                End Try
                If ButtonDetection_Temp_ColorValue.ToArgb = Color.Black.ToArgb Then
                    Hit_Flag = 1
                End If
            End If
            ' Only a button that is not already showing is pressed, so a second pointer on a held
            ' button sends nothing new.
            If Hit_Flag = 1 AndAlso ButtonPictureBox(i).Visible = False Then
                ReDim Preserve Temp_For_ButtonDown(Temp_ID)
                ReDim Preserve BackUp_For_ButtonDown(Temp_ID)
                Temp_For_ButtonDown(Temp_ID) = Me
                BackUp_For_ButtonDown(Temp_ID) = i
                Temp_ID += 1
                ButtonPictureBox(i).Visible = True
                Temp_ID_Count = 1
            End If
        Next

        ' Temp_ID_Count only flags that at least one new button was pressed; Temp_ID holds the
        ' actual count.
        If Temp_ID_Count = 1 Then
            ' TouchDown always passes 0; TouchUpDate passes 1 when its set matches the one
            ' recorded below or has fewer entries.
            Call ButtonDown(Temp_For_ButtonDown, BackUp_For_ButtonDown, 0)

            Call PictureBoxTransparentPaint()

            Dim ddd As Integer
            ddd = Temp_ID - 1
            ' The record is replaced, not merged, by just the buttons this touch newly pressed.
            ReDim Form1_TouchUpDate_TempSendForms1_BackUpHandle(ddd)
            For aaa As Integer = 0 To ddd
                Form1_TouchUpDate_TempSendForms1_BackUpHandle(aaa) = Temp_For_ButtonDown(aaa).Handle
            Next
            Form1_TouchUpDate_TempSendIndexs1_BackUp = BackUp_For_ButtonDown
        End If
    End Sub

    Private Sub Form1_TouchUp(sender As Object, e As MouseEventArgs, ByVal ID As Integer) Handles Me.TouchUp
        ' This must mirror the increment in TouchDown, because TouchUpDate uses this count to
        ' decide how many updates make up a batch. A batch begun before the lift starts over, so
        ' the lifted finger's buffered point is not hit-tested again.
        PushButton_ID_Count -= 1
        Temp_Form1_TouchUpDate_PushButton_ID_Count = 0
        PushButton_ID_TempXYList.Clear()
        Dim Temp_For_ButtonUp() As Form1
        Dim BackUp_For_ButtonUp() As Integer
        Dim Temp_ID As Integer
        Dim Temp_ID_Count As Integer = 0
        For i As Integer = 0 To ButtonDetectionPictureBox.Length - 1
            Dim Hit_Flag As Integer = 0
            Dim ButtonDetection_Temp_ColorValue As Color = Nothing
            Dim ButtonDetection_Temp_Rectangle_Value As Rectangle
            ButtonDetection_Temp_Rectangle_Value = ButtonDetectionPictureBox(i).Bounds
            If ButtonDetection_Temp_Rectangle_Value.Contains(e.Location) Then
                Try
                    ButtonDetection_Temp_ColorValue = ButtonDetectionPictureBoxBitmap(i).GetPixel((e.X - ButtonDetectionPictureBox(i).Left) / BAIRITU_Width, (e.Y - ButtonDetectionPictureBox(i).Top) / BAIRITU_Height)
                Catch ex As Exception
                End Try
                If ButtonDetection_Temp_ColorValue.ToArgb = Color.Black.ToArgb Then
                    Hit_Flag = 1
                End If
            End If
            ' Only buttons under the lifted point that are showing are released; a button held by
            ' another pointer stays visible until a TouchUpDate batch no longer hits it.
            If Hit_Flag = 1 AndAlso ButtonPictureBox(i).Visible = True Then
                ReDim Preserve Temp_For_ButtonUp(Temp_ID)
                ReDim Preserve BackUp_For_ButtonUp(Temp_ID)
                Temp_For_ButtonUp(Temp_ID) = Me
                BackUp_For_ButtonUp(Temp_ID) = i
                Temp_ID += 1
                ButtonPictureBox(i).Visible = False
                Temp_ID_Count = 1
            End If
        Next

        If Temp_ID_Count = 1 Then
            ' PushMouseTime is reset only when a button was actually released.
            PushMouseTime = 0
            Call ButtonUp(Temp_For_ButtonUp, BackUp_For_ButtonUp)
            Call PictureBoxTransparentPaint()
        End If


    End Sub
    Private Sub Form1_TouchUpDate(sender As Object, e As MouseEventArgs, ByVal ID As Integer) Handles Me.TouchUpDate

        Temp_Form1_TouchUpDate_PushButton_ID_Count += 1
        ' A batch is complete when the update count reaches the number of pointers down: with two
        ' pointers, the first update is buffered and returns, and the second triggers a test of
        ' both points. With a count of 0 or less, every update is processed at once.
        If PushButton_ID_Count <= Temp_Form1_TouchUpDate_PushButton_ID_Count Then
            ' Points are stored as "X,Y" text and split again on "," below.
            PushButton_ID_TempXYList.Add(e.X & "," & e.Y)
        Else
            ' In an incomplete batch the point is kept, and nothing is sent or redrawn.
            PushButton_ID_TempXYList.Add(e.X & "," & e.Y)
            Exit Sub
        End If

        Dim ButtonDetection_Temp_i As Integer
        ButtonDetection_Temp_i = ButtonDetectionPictureBox.Length - 1


        Dim ButtonDetection_Temp_Rectangle_Value As Rectangle
        Dim Add_Flag_Ia_List As Generic.List(Of Integer) = New Generic.List(Of Integer)
        ' A box is marked when any buffered point lands on one of its black pixels; a box hit by
        ' two points appears twice in the list, which the membership test below tolerates.
        For ia As Integer = 0 To ButtonDetection_Temp_i
            ButtonDetection_Temp_Rectangle_Value = ButtonDetectionPictureBox(ia).Bounds
            For iaa As Integer = 0 To PushButton_ID_TempXYList.Count - 1
                Dim Split_Temp As String() = Split(PushButton_ID_TempXYList(iaa), ",")
                Dim ButtonDetection_Temp_X As Integer = Split_Temp(0)
                Dim ButtonDetection_Temp_Y As Integer = Split_Temp(1)
                If ButtonDetection_Temp_Rectangle_Value.Contains(ButtonDetection_Temp_X, ButtonDetection_Temp_Y) Then
                    Dim ButtonDetection_Temp_ColorValue As Color = Nothing
                    Try
                        ' Same scaling as in TouchDown: the offset is divided by the scale and
                        ' rounded, and a failed read counts as a miss.
                        ButtonDetection_Temp_ColorValue = ButtonDetectionPictureBoxBitmap(ia).GetPixel((ButtonDetection_Temp_X - ButtonDetectionPictureBox(ia).Left) / BAIRITU_Width, (ButtonDetection_Temp_Y - ButtonDetectionPictureBox(ia).Top) / BAIRITU_Height)
                    Catch ex As Exception
                    End Try
                    If ButtonDetection_Temp_ColorValue.ToArgb = Color.Black.ToArgb Then
                        Add_Flag_Ia_List.Add(ia)
                    End If
                End If
            Next
        Next

        Dim Temp_For_ButtonUp() As Form1
        Dim BackUp_For_ButtonUp() As Integer
        Dim Temp_For_ButtonDown() As Form1
        Dim BackUp_Handles() As Integer
        Dim BackUp_IDs() As Integer
        Dim Temp_ID_ButtonDown As Integer
        Dim Temp_ID_ButtonUp As Integer
        Dim Draw_Flag As Integer
        Dim DownButton_Flag As Integer
        ' Every box ends up in exactly one set: pressed if marked, released otherwise. Visibility
        ' changes only when it differs, and the two flags record whether a repaint is needed.
        For ia As Integer = 0 To ButtonDetection_Temp_i
            Dim Add_Flag As Integer = 0
            For iaa As Integer = 0 To Add_Flag_Ia_List.Count - 1
                If ia = Add_Flag_Ia_List(iaa) Then
                    Add_Flag = 1
                End If
            Next
            If Add_Flag = 1 Then
                ReDim Preserve Temp_For_ButtonDown(Temp_ID_ButtonDown)
                ReDim Preserve BackUp_Handles(Temp_ID_ButtonDown)
                ReDim Preserve BackUp_IDs(Temp_ID_ButtonDown)
                Temp_For_ButtonDown(Temp_ID_ButtonDown) = Me
                BackUp_Handles(Temp_ID_ButtonDown) = Me.Handle
                BackUp_IDs(Temp_ID_ButtonDown) = ia
                Temp_ID_ButtonDown += 1
                If ButtonPictureBox(ia).Visible = False Then
                    ButtonPictureBox(ia).Visible = True
                    Draw_Flag = 1
                End If
            Else
                ReDim Preserve Temp_For_ButtonUp(Temp_ID_ButtonUp)
                ReDim Preserve BackUp_For_ButtonUp(Temp_ID_ButtonUp)
                Temp_For_ButtonUp(Temp_ID_ButtonUp) = Me
                BackUp_For_ButtonUp(Temp_ID_ButtonUp) = ia
                Temp_ID_ButtonUp += 1
                If ButtonPictureBox(ia).Visible = True Then
                    ButtonPictureBox(ia).Visible = False
                    DownButton_Flag = 1
                End If
            End If
        Next
        If Temp_ID_ButtonDown > 0 Then
            ' If ArrayCompare_Int reports both the handles and the indices equal to the recorded
            ' set, 1 is passed and the record is kept.
            If Form1_TouchUpDate_TempSendForms1_BackUpHandle IsNot Nothing AndAlso Form1_TouchUpDate_TempSendIndexs1_BackUp IsNot Nothing AndAlso ArrayCompare_Int(Form1_TouchUpDate_TempSendForms1_BackUpHandle, BackUp_Handles) = True AndAlso ArrayCompare_Int(Form1_TouchUpDate_TempSendIndexs1_BackUp, BackUp_IDs) = True Then
                Call ButtonDown(Temp_For_ButtonDown, BackUp_IDs, 1)
            Else
                ' A set smaller than the record also passes 1 and leaves the record alone: with a
                ' record of [2, 5] and only 2 still hit, [2] is sent with 1. A different set of
                ' equal or larger size, e.g. [2, 5, 7], passes 0 and becomes the new record.
                If Form1_TouchUpDate_TempSendIndexs1_BackUp IsNot Nothing AndAlso Form1_TouchUpDate_TempSendIndexs1_BackUp.Length > BackUp_IDs.Length Then
                    Call ButtonDown(Temp_For_ButtonDown, BackUp_IDs, 1)
                Else
                    Call ButtonDown(Temp_For_ButtonDown, BackUp_IDs, 0)
                    Dim ddd As Integer
                    ddd = Temp_ID_ButtonDown - 1
                    ReDim Form1_TouchUpDate_TempSendForms1_BackUpHandle(ddd)
                    For aaa As Integer = 0 To ddd
                        Form1_TouchUpDate_TempSendForms1_BackUpHandle(aaa) = Temp_For_ButtonDown(aaa).Handle
                    Next
                    Form1_TouchUpDate_TempSendIndexs1_BackUp = BackUp_IDs
                End If
            End If
        End If
        ' ButtonUp receives every box not under a point in this batch, whether or not it was
        ' showing before.
        If Temp_ID_ButtonUp > 0 Then
            Call ButtonUp(Temp_For_ButtonUp, BackUp_For_ButtonUp)
        End If
        If Draw_Flag = 1 OrElse DownButton_Flag = 1 Then
            Call PictureBoxTransparentPaint()
        End If


        ' Clearing here starts the next batch; TouchUp clears the same state.
        Temp_Form1_TouchUpDate_PushButton_ID_Count = 0
        PushButton_ID_TempXYList.Clear()

    End Sub

    ''' <summary>
    ''' For each visible button image, draws the visible siblings that overlap it onto a copy of its
    ''' own bitmap and sets that copy as its BackgroundImage.
    ''' </summary>
    Private Sub PictureBoxTransparentPaint()

        Dim g As Graphics = Nothing

        Try

            Dim BackGrandPictureBoxTransparent_PictureBoxNo As Integer
            Dim BackGrandPictureBoxTransparent As Bitmap
            BackGrandPictureBoxTransparent_PictureBoxNo = Me.PictureBox1.Controls.Count - 1
            ' With one child there is nothing to overlap, so the method returns; with no children
            ' the value is -1 and the loop does not run.
            If BackGrandPictureBoxTransparent_PictureBoxNo = 0 Then
                Exit Sub
            End If
            For ai As Integer = 0 To BackGrandPictureBoxTransparent_PictureBoxNo
                If Me.PictureBox1.Controls(ai).Visible = True Then

                    ' The Like pattern matches "button_image" followed by a digit and anything
                    ' after. Only these children get a composited background, but any visible
                    ' overlapping child is drawn onto them.
                    If Me.PictureBox1.Controls(ai).Name Like "button_image#*" Then

                        ' Tag holds the index into ButtonPictureBoxBitmap; drawing on a fresh copy
                        ' leaves the source bitmap unchanged.
                        BackGrandPictureBoxTransparent = New Bitmap(Me.ButtonPictureBoxBitmap(Me.PictureBox1.Controls(ai).Tag))
                        g = Graphics.FromImage(BackGrandPictureBoxTransparent)
                        Dim ColisionButtonRect As Rectangle
                        ColisionButtonRect = Me.PictureBox1.Controls(ai).Bounds
                        For aa As Integer = 0 To BackGrandPictureBoxTransparent_PictureBoxNo
                            If ai <> aa Then
                                Dim ColisionButtonRecta As Rectangle = Me.PictureBox1.Controls(aa).Bounds
                                If Me.PictureBox1.Controls(aa).Visible = True AndAlso ColisionButtonRect.IntersectsWith(ColisionButtonRecta) Then
                                    Dim LeftData As Integer = Me.PictureBox1.Controls(aa).Left - Me.PictureBox1.Controls(ai).Left
                                    Dim TopData As Integer = Me.PictureBox1.Controls(aa).Top - Me.PictureBox1.Controls(ai).Top
                                    ' On-screen offsets and sizes are divided by the scale to land
                                    ' in bitmap pixels: a sibling 30 to the right at BAIRITU_Width
                                    ' 1.5 is drawn at x 20, and a 90-wide sibling is drawn 60
                                    ' wide. Every overlapping visible sibling needs a Tag that
                                    ' indexes ButtonPictureBoxBitmap, or the exception ends the
                                    ' whole pass.
                                    g.DrawImage(Me.ButtonPictureBoxBitmap(Me.PictureBox1.Controls(aa).Tag), CSng(LeftData / BAIRITU_Width), CSng(TopData / BAIRITU_Height), CSng(Me.PictureBox1.Controls(aa).Width / BAIRITU_Width), CSng(Me.PictureBox1.Controls(aa).Height / BAIRITU_Height))
                                End If
                            End If
                        Next
                        g.Dispose()
                        g = Nothing
                        Dim OldBackGrand As Image = Me.PictureBox1.Controls(ai).BackgroundImage
                        Me.PictureBox1.Controls(ai).BackgroundImage = BackGrandPictureBoxTransparent
                        ' The copy made on an earlier paint is freed; the button's own bitmap stays.
                        If OldBackGrand IsNot Nothing AndAlso OldBackGrand IsNot Me.ButtonPictureBoxBitmap(Me.PictureBox1.Controls(ai).Tag) Then OldBackGrand.Dispose()

                    End If
                End If
            Next
        Catch ex As Exception
            ' On any failure the pass stops and only the open Graphics is released; backgrounds
            ' already replaced in this pass stay.
            If g IsNot Nothing Then
                g.Dispose()
                g = Nothing
            End If
        End Try


    End Sub

End Class
