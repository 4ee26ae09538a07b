''' <summary>
''' Shows one key-configuration control with four key-slot buttons, and lets the user scroll
''' Form_keyconfig.Panel1 by dragging with a mouse button held on the control. When a slot's text
''' changes, its colour and the next slot's enabled state follow KeyRawAssign, so filling a slot
''' opens the next and clearing one closes a still-empty next slot. A press on a slot button that
''' scrolls less than 10 pixels opens Form_keyselect modally for that slot. KeyRawAssign must be set
''' before a slot's text changes, since the text handler reads it.
''' </summary>
Public Class UserControl1

    ''' <summary>
    ''' Passed to Form_keyselect.Index when a slot button is clicked.
    ''' </summary>
    Public Index As Integer
    Public KeyFormIndex As Integer
    Public KeyButtonIndex As Integer

    'Keyconfig.ButtonControlTagのpad.ButtonArray項目を入れる
    Public KeyRawAssign(3) As Integer

    Private Sub Button_keyconfig1_TextChanged(sender As Object, e As EventArgs) Handles Button_keyconfig1.TextChanged, Button_keyconfig4.TextChanged, Button_keyconfig3.TextChanged, Button_keyconfig2.TextChanged
        ' While the form holds this flag at 1, text updates leave colours and enabled states
        ' alone.
        If Form_keyconfig.Button_keyconfig1_TextChanged_Ignore = 1 Then Exit Sub

        Dim TempButtonControl As Button = sender

        ' Tag holds the slot number 0 to 3 and indexes KeyRawAssign; a nonzero entry means a key
        ' is assigned.
        If KeyRawAssign(TempButtonControl.Tag) <> 0 Then 'キー上書き
            If TempButtonControl.Tag = 0 Then
                Button_keyconfig1.BackColor = Color.AntiqueWhite
                ' A disabled next slot (ControlDark) is unlocked as the new empty slot, so slots
                ' are filled in order.
                If Button_keyconfig2.BackColor = SystemColors.ControlDark Then
                    Button_keyconfig2.BackColor = Color.FloralWhite
                    Button_keyconfig2.Enabled = True
                End If

            ElseIf TempButtonControl.Tag = 1 Then
                Button_keyconfig2.BackColor = Color.AntiqueWhite
                Button_keyconfig2.Enabled = True
                If Button_keyconfig3.BackColor = SystemColors.ControlDark Then
                    Button_keyconfig3.BackColor = Color.FloralWhite
                    Button_keyconfig3.Enabled = True
                End If

            ElseIf TempButtonControl.Tag = 2 Then
                Button_keyconfig3.BackColor = Color.AntiqueWhite
                Button_keyconfig3.Enabled = True
                If Button_keyconfig4.BackColor = SystemColors.ControlDark Then
                    Button_keyconfig4.BackColor = Color.FloralWhite
                    Button_keyconfig4.Enabled = True
                End If

            ElseIf TempButtonControl.Tag = 3 Then
                Button_keyconfig4.BackColor = Color.AntiqueWhite
                Button_keyconfig4.Enabled = True
            End If
        Else 'キー削除
            If TempButtonControl.Tag = 0 Then
                Button_keyconfig1.BackColor = Color.FloralWhite
                ' Only an empty, enabled next slot (FloralWhite) is disabled again; an assigned
                ' next slot keeps its state.
                If Button_keyconfig2.BackColor = Color.FloralWhite Then
                    Button_keyconfig2.BackColor = SystemColors.ControlDark
                    Button_keyconfig2.Enabled = False
                End If

            ElseIf TempButtonControl.Tag = 1 Then
                Button_keyconfig2.BackColor = Color.FloralWhite
                If Button_keyconfig3.BackColor = Color.FloralWhite Then
                    Button_keyconfig3.BackColor = SystemColors.ControlDark
                    Button_keyconfig3.Enabled = False
                End If

            ElseIf TempButtonControl.Tag = 2 Then
                Button_keyconfig3.BackColor = Color.FloralWhite
                If Button_keyconfig4.BackColor = Color.FloralWhite Then
                    Button_keyconfig4.BackColor = SystemColors.ControlDark
                    Button_keyconfig4.Enabled = False
                End If

            ElseIf TempButtonControl.Tag = 3 Then
                Button_keyconfig4.BackColor = Color.FloralWhite
            End If
        End If
    End Sub

    Private Sub Panel_keyconfig_MouseDown1(sender As Object, e As MouseEventArgs) Handles Panel_keyconfig.MouseDown, Label_keyname.MouseDown
        ' Presses on the panel or label only scroll and never open the dialog.
        Panel_keyconfig_MouseDown_Sub(0, sender)
    End Sub
    Private Sub Panel_keyconfig_MouseDown2(sender As Object, e As MouseEventArgs) Handles Button_keyconfig1.MouseDown, Button_keyconfig4.MouseDown, Button_keyconfig3.MouseDown, Button_keyconfig2.MouseDown
        ' Presses on a slot button scroll too, but may count as a click.
        Panel_keyconfig_MouseDown_Sub(1, sender)
    End Sub

    Private Sub Panel_keyconfig_MouseDown_Sub(Send_ValueChangeSwitch As Integer, Send_sender As Object)
        'キーコンフィグをドラッグ移動できるようにする
        'Send_ValueChangeSwitch...ボタンクリックをするかどうかの判断
        Dim PreMouseButtons As Windows.Forms.MouseButtons = MouseButtons
        'マウスのスクリーン座標を取得
        Dim PreMouseLocation As Point = MousePosition
        Dim StartMousePointY As Integer = PreMouseLocation.Y
        Dim StartPanel_keyconfigTopY As Integer
        Dim ChangeValue As Integer

        ' AutoScrollPosition.Y reads as negative when scrolled, so negating it gives the current
        ' offset as a positive number.
        Dim distance As Integer = 0 - Form_keyconfig.Panel1.AutoScrollPosition.Y
        '最初にマウスが離れるまで待つ
        While PreMouseButtons = MouseButtons
            ' Polls via WaitTime(20) until the mouse button state differs from the one at press
            ' time.
            Main_Module.WaitTime(20)
            ' Moving the mouse up scrolls down: from offset 100 with the mouse 30 pixels higher,
            ' the new offset is 130; results below 0 are clamped to 0.
            StartPanel_keyconfigTopY = StartMousePointY - MousePosition.Y + distance
            If StartPanel_keyconfigTopY < 0 Then StartPanel_keyconfigTopY = 0
            Form_keyconfig.Panel1.AutoScrollPosition = New Point(0, StartPanel_keyconfigTopY)
            ' The scroll change actually applied, so a drag clamped at the top counts only the
            ' distance scrolled.
            ChangeValue = StartPanel_keyconfigTopY - distance
        End While
        '更新を停止した直後の座標
        StartPanel_keyconfigTopY = StartMousePointY - MousePosition.Y + distance
        ' Applies the position at release once more; ChangeValue is not refreshed here.
        If StartPanel_keyconfigTopY < 0 Then StartPanel_keyconfigTopY = 0
        Form_keyconfig.Panel1.AutoScrollPosition = New Point(0, StartPanel_keyconfigTopY)

        'キーコンフィグダイアログ表示用（値の変化が十分になし場合ボタンクリックをする+キーコンフィグダイアログ表示）
        If Send_ValueChangeSwitch = 1 Then
            ' If the button was already released on entry, the loop never runs, ChangeValue stays
            ' 0 and the press counts as a click.
            If Math.Abs(ChangeValue) < 10 Then 'ボタン押下検出
                With DirectCast(Send_sender, Button)
                    Form_keyselect.KeysetControlIndex = .Tag
                    Form_keyselect.Index = Index
                    ' Modal and owned by this control, so the sub returns only after the dialog
                    ' closes.
                    Form_keyselect.ShowDialog(Me)
                End With
            End If
        End If
    End Sub

End Class
