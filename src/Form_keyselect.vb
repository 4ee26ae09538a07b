''' <summary>
''' Lets the user pick one key for a single slot of a key-configuration panel on Form_keyconfig, and
''' writes the choice straight back to that panel. The caller sets Index and KeysetControlIndex
''' before the form loads. Load then reads the slot's current integer from KeyRawAssign, turns it
''' into text and preselects the matching entry in the first of the four list boxes that holds it.
''' The selection handler keeps at most one list box selected, so Save can take the first selected
''' item, convert it back to an integer and restyle the matching panel button. Delete instead
''' removes the slot from KeyRawAssign, moves later slots down one place and moves the button
''' captions along with them.
''' </summary>
Public Class Form_keyselect
    ''' <summary>
    ''' Which entry of Form_keyconfig.keyconfig_panel this form edits; it must be set before the
    ''' form loads, because Load reads it at once.
    ''' </summary>
    Public Index As Integer
    ''' <summary>
    ''' Zero-based slot within that panel's KeyRawAssign; values 0 to 3 pair with Button_keyconfig1
    ''' to Button_keyconfig4 in Save and Delete.
    ''' </summary>
    Public KeysetControlIndex As Integer

    Private Sub Form_keyselect_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Disposing on close releases the form and its controls, so a closed instance can't be
        ' shown again.
        Me.Dispose()
    End Sub

    Private Sub Form_keyselect_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim SelectedItem As String
        Dim selectedkey As Integer
        ' Places the window a tenth of Form_keyconfig's width and height in from that form's
        ' top-left corner, using integer division; for example, Left 100 and Width 805 give Left
        ' 180.
        Me.Location = New System.Drawing.Point(Form_keyconfig.Left + (Form_keyconfig.Width \ 10), Form_keyconfig.Top + (Form_keyconfig.Height \ 10))
        ' Reads the slot's stored key code and turns it into the same text the list boxes show, so
        ' the search below compares strings.
        selectedkey = Form_keyconfig.keyconfig_panel(Index).KeyRawAssign(KeysetControlIndex)
        SelectedItem = KeyAssign_IntegerToString(selectedkey)

        Dim loopcount As Integer = 0
        Dim ItemFound As Integer = 0
        Dim counter As Integer

        '※アイテム数1から数える
        loopcount = ListBox1.Items.Count - 1
        ' Scans ListBox1 item by item and stops at the first match; ItemFound then stops the later
        ' boxes from being searched. If no box holds the text, nothing is preselected.
        For counter = 0 To loopcount
            If SelectedItem = ListBox1.Items(counter) Then
                ListBox1.SelectedIndex = counter
                ItemFound = 1
                Exit For
            End If
        Next

        ' Each later box is searched only if no earlier one matched, so a text listed in two boxes
        ' is selected in the lower-numbered one.
        If ItemFound = 0 Then
            loopcount = ListBox2.Items.Count - 1
            For counter = 0 To loopcount
                If SelectedItem = ListBox2.Items(counter) Then
                    ListBox2.SelectedIndex = counter
                    ItemFound = 1
                    Exit For
                End If
            Next
        End If

        If ItemFound = 0 Then
            loopcount = ListBox3.Items.Count - 1
            For counter = 0 To loopcount
                If SelectedItem = ListBox3.Items(counter) Then
                    ListBox3.SelectedIndex = counter
                    ItemFound = 1
                    Exit For
                End If
            Next
        End If

        If ItemFound = 0 Then
            loopcount = ListBox4.Items.Count - 1
            For counter = 0 To loopcount
                If SelectedItem = ListBox4.Items(counter) Then
                    ListBox4.SelectedIndex = counter
                    ItemFound = 1
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub Form_keyselect_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Bottom is in client coordinates, so it is compared with the client height. The window
        ' grows by a 10 px margin only when the buttons would be cut off.
        If Button_Cancel.Bottom >= Me.ClientSize.Height Then
            Me.ClientSize = New Size(Me.ClientSize.Width, Button_Cancel.Bottom + 10)
        End If
    End Sub

    Private Sub Button_SaveClose_Click(sender As Object, e As EventArgs) Handles Button_SaveClose.Click
        Dim SelectedList As String
        Dim NewFontSize As Single
        ' Takes the first list box that has a selection; the selection handler normally leaves
        ' only one selected. With nothing selected, the form closes and the slot keeps its old
        ' value.
        If ListBox1.SelectedIndex <> -1 Then
            SelectedList = ListBox1.SelectedItem.ToString
        ElseIf ListBox2.SelectedIndex <> -1 Then
            SelectedList = ListBox2.SelectedItem.ToString
        ElseIf ListBox3.SelectedIndex <> -1 Then
            SelectedList = ListBox3.SelectedItem.ToString
        ElseIf ListBox4.SelectedIndex <> -1 Then
            SelectedList = ListBox4.SelectedItem.ToString
        Else
            Me.Close()
            Exit Sub
        End If
        ' The key code is stored before any button is touched, so KeyRawAssign changes even when
        ' none of the button branches below applies.
        Form_keyconfig.keyconfig_panel(Index).KeyRawAssign(KeysetControlIndex) = KeyAssign_StringToInteger(SelectedList)
        ' A code of zero blanks the slot's button caption, found by name: slot 2 gives
        ' "Button_keyconfig3". Font and colour are left as they are in that case.
        If Form_keyconfig.keyconfig_panel(Index).KeyRawAssign(KeysetControlIndex) = 0 Then
            Form_keyconfig.keyconfig_panel(Index).Controls.Find("Button_keyconfig" & (KeysetControlIndex + 1), True)(0).Text = Nothing
            Me.Close()
            Exit Sub
        End If
        ' The caption becomes the string KeyAssign_FontSize returns, and the new Font uses
        ' NewFontSize as it stands after that call, keeping the button's current font family.
        SelectedList = KeyAssign_FontSize(SelectedList, NewFontSize)
        ' Each branch styles the one button for this slot; AntiqueWhite is the colour given to a
        ' slot that now holds a key.
        If KeysetControlIndex = 0 Then
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig1.Font = New Font(Form_keyconfig.keyconfig_panel(Index).Button_keyconfig1.Font.Name, NewFontSize)
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig1.Text = SelectedList
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig1.BackColor = Color.AntiqueWhite
        ElseIf KeysetControlIndex = 1 Then
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig2.Font = New Font(Form_keyconfig.keyconfig_panel(Index).Button_keyconfig2.Font.Name, NewFontSize)
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig2.Text = SelectedList
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig2.BackColor = Color.AntiqueWhite
        ElseIf KeysetControlIndex = 2 Then
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.Font = New Font(Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.Font.Name, NewFontSize)
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.Text = SelectedList
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.BackColor = Color.AntiqueWhite
        ElseIf KeysetControlIndex = 3 Then
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Font = New Font(Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Font.Name, NewFontSize)
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Text = SelectedList
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.BackColor = Color.AntiqueWhite
        End If
        Me.Close()
    End Sub

    Private Sub Button_Cancel_Click(sender As Object, e As EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged, _
        ListBox2.SelectedIndexChanged, ListBox3.SelectedIndexChanged, ListBox4.SelectedIndexChanged
        ' One handler serves all four list boxes, and sender tells which one changed.
        Dim ListBox As ListBox = DirectCast(sender, ListBox)
        ' Setting the other boxes to -1 below raises this handler again for each of them; leaving
        ' early on -1 stops those calls from clearing the box the user just picked.
        If ListBox.SelectedIndex = -1 Then
            Exit Sub
        End If
        ' The match is on the control's Name, so a list box whose Name differs from these four
        ' gets no clearing of the others.
        If ListBox.Name = "ListBox1" Then
            ListBox2.SelectedIndex = -1
            ListBox3.SelectedIndex = -1
            ListBox4.SelectedIndex = -1
        ElseIf ListBox.Name = "ListBox2" Then
            ListBox1.SelectedIndex = -1
            ListBox3.SelectedIndex = -1
            ListBox4.SelectedIndex = -1
        ElseIf ListBox.Name = "ListBox3" Then
            ListBox1.SelectedIndex = -1
            ListBox2.SelectedIndex = -1
            ListBox4.SelectedIndex = -1
        ElseIf ListBox.Name = "ListBox4" Then
            ListBox1.SelectedIndex = -1
            ListBox2.SelectedIndex = -1
            ListBox3.SelectedIndex = -1
        End If
    End Sub

    Private Sub Button_Delete_Click(sender As Object, e As EventArgs) Handles Button_Delete.Click
        Dim downhalf As Integer = 0
        ' Holds four slots. The loop copies each slot before KeysetControlIndex unchanged and each
        ' slot after it one place lower, leaving the last slot 0. For example, [5,7,9,11] with
        ' slot 1 deleted becomes [5,9,11,0].
        Dim NewKeyRawAssign(3) As Integer
        For counter As Integer = 0 To Form_keyconfig.keyconfig_panel(Index).KeyRawAssign.Length - 1
            If counter = KeysetControlIndex Then
                downhalf = 1
            ElseIf downhalf = 0 Then
                NewKeyRawAssign(counter) = Form_keyconfig.keyconfig_panel(Index).KeyRawAssign(counter)
            Else
                NewKeyRawAssign(counter - 1) = Form_keyconfig.keyconfig_panel(Index).KeyRawAssign(counter)
            End If
        Next
        ' The panel's array is replaced before the buttons are checked, so the key is removed even
        ' when the code below jumps straight to EndLine.
        Form_keyconfig.keyconfig_panel(Index).KeyRawAssign = NewKeyRawAssign
        ' The flag is raised while captions are moved and lowered at EndLine; every path here, the
        ' GoTo jumps included, passes through that reset before the form closes.
        Form_keyconfig.Button_keyconfig1_TextChanged_Ignore = 1
        If KeysetControlIndex = 0 Then
            ' FloralWhite is the colour this code gives button 4 when it blanks it, and for a
            ' button in that state no captions are moved.
            If Form_keyconfig.keyconfig_panel(Index).Button_keyconfig1.BackColor = Color.FloralWhite Then
                GoTo EndLine
            End If
            ' Copies caption, font, colour and enabled state from each later button into the one
            ' before it, working from the deleted slot towards button 4, so each source is read
            ' before it is overwritten.
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig1.Text = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig2.Text
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig1.Font = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig2.Font
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig1.BackColor = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig2.BackColor
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig1.Enabled = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig2.Enabled
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig2.Text = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.Text
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig2.Font = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.Font
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig2.BackColor = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.BackColor
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig2.Enabled = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.Enabled
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.Text = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Text
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.Font = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Font
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.BackColor = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.BackColor
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.Enabled = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Enabled
            ' Button 4 ends the shift. If its caption was already blank it turns grey and
            ' disabled; otherwise its caption is blanked and it turns FloralWhite.
            If Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Text = Nothing Then
                Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.BackColor = SystemColors.ControlDark
                Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Enabled = False
            Else
                Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Text = Nothing
                Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.BackColor = Color.FloralWhite
            End If
        ElseIf KeysetControlIndex = 1 Then
            If Form_keyconfig.keyconfig_panel(Index).Button_keyconfig2.BackColor = Color.FloralWhite Then
                GoTo EndLine
            End If
            ' Same shift as for slot 0, starting from button 2, so button 1 keeps its key.
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig2.Text = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.Text
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig2.Font = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.Font
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig2.BackColor = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.BackColor
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig2.Enabled = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.Enabled
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.Text = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Text
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.Font = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Font
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.BackColor = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.BackColor
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.Enabled = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Enabled
            If Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Text = Nothing Then
                Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.BackColor = SystemColors.ControlDark
                Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Enabled = False
            Else
                Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Text = Nothing
                Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.BackColor = Color.FloralWhite
            End If
        ElseIf KeysetControlIndex = 2 Then
            If Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.BackColor = Color.FloralWhite Then
                GoTo EndLine
            End If
            ' Only button 4 lies after slot 2, so a single copy is needed before button 4 is
            ' reset.
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.Text = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Text
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.Font = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Font
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.BackColor = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.BackColor
            Form_keyconfig.keyconfig_panel(Index).Button_keyconfig3.Enabled = Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Enabled
            If Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Text = Nothing Then
                Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.BackColor = SystemColors.ControlDark
                Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Enabled = False
            Else
                Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Text = Nothing
                Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.BackColor = Color.FloralWhite
            End If
        ElseIf KeysetControlIndex = 3 Then
            If Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.BackColor = Color.FloralWhite Then
                GoTo EndLine
            End If
            ' Slot 3 has no later button to copy from, so only button 4's own reset runs.
            If Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Text = Nothing Then
                Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.BackColor = SystemColors.ControlDark
                Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Enabled = False
            Else
                Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.Text = Nothing
                Form_keyconfig.keyconfig_panel(Index).Button_keyconfig4.BackColor = Color.FloralWhite
            End If
        End If
EndLine:
        Form_keyconfig.Button_keyconfig1_TextChanged_Ignore = 0
        Me.Close()
    End Sub
End Class
