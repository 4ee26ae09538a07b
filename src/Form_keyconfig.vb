' A dialog for editing the keys assigned to every button of every form in the skin selected on
' Form_config. keyconfig_panel_Load flattens Skin_Form into one UserControl1 row per (form,
' button) pair. Each row's four slots are filled from a matching Form_config.TempSaveClassList
' entry or from Button_assign_default. Button_SaveClose_Click copies each row's KeyRawAssign
' values back into TempSaveClassList. Button_Default_Click clears the rows and reloads them from
' defaults. The form also keeps its scroll position across deactivation and supports
' drag-scrolling the row panel.
Imports System.IO
Imports System.Drawing.Imaging
Public Class Form_keyconfig
    ''' <summary>
    ''' Holds Panel1.AutoScrollPosition as captured on Deactivate. The getter reports negative
    ''' offsets, so it is negated when restored on Activated.
    ''' </summary>
    Private PanelScrollLocation As Point
    Private CheckedListBox_skin_SelectIndex As Integer
    Private CheckedListBox_skin_SelectPath As String

    ''' <summary>
    ''' Public flag set to 1 while Button_Default_Click blanks the rows and set back to 0 before the
    ''' defaults are reloaded.
    ''' </summary>
    Public Button_keyconfig1_TextChanged_Ignore As Integer
    ''' <summary>
    ''' One row per (form, button) pair, in Skin_Form order. KeyFormIndex and KeyButtonIndex map
    ''' each row back to its form and button.
    ''' </summary>
    Public keyconfig_panel() As UserControl1

    Private Sub Form_keyconfig_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        '画面が貼り付いている場合、ここで最後にスクロールした位置だけ一瞬移動する。
        If PanelScrollLocation.X = 0 AndAlso PanelScrollLocation.Y = 0 Then
            Exit Sub
        End If

        ' Example: scrolled 120 px down, the getter gave (0,-120), so (0,120) is set here.
        Panel1.AutoScrollPosition = New Point(-PanelScrollLocation.X, -PanelScrollLocation.Y)
    End Sub

    Private Sub Form_keyconfig_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        PanelScrollLocation = Panel1.AutoScrollPosition
    End Sub

    Private Sub Button_SaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_SaveClose.Click
        Dim row As Integer
        Dim FormIndex As Integer

        ' Saving writes to the slot at the selected list index. Loading instead finds the entry by
        ' path.
        If Form_config.TempSaveClassList(CheckedListBox_skin_SelectIndex) Is Nothing Then
            Form_config.TempSaveClassList(CheckedListBox_skin_SelectIndex) = New Form_configSave_Class
        End If
        Form_config.TempSaveClassList(CheckedListBox_skin_SelectIndex).Path = CheckedListBox_skin_SelectPath

        ' The per-form arrays are built only once per entry. There is one Button_Class per
        ' skin_INI entry, each with a buttons×4 matrix sized from Skin_Form(row).ButtonName.
        ' Skin_Form therefore needs at least as many entries as skin_INI.
        If Form_config.TempSaveClassList(CheckedListBox_skin_SelectIndex).Form Is Nothing Then
            For row = 0 To skin_INI.Length - 1
                ReDim Preserve Form_config.TempSaveClassList(CheckedListBox_skin_SelectIndex).Form(row)
                Form_config.TempSaveClassList(CheckedListBox_skin_SelectIndex).Form(row) = New Form_configSave_Class.Button_Class
                ReDim Form_config.TempSaveClassList(CheckedListBox_skin_SelectIndex).Form(row).Button_assign_SaveBefore(Skin_Form(row).ButtonName.Length - 1, 3)
            Next row
        End If

        ' ButtonCount is refreshed on every save from the current picture-box count, even when the
        ' arrays already exist.
        For row = 0 To Skin_Form.Length - 1
            Form_config.TempSaveClassList(CheckedListBox_skin_SelectIndex).Form(row).ButtonCount = Skin_Form(row).ButtonPictureBox.Length
        Next row

        Dim ButtonIndex As Integer

        ' Each row writes its four raw codes into the matrix cell chosen by its own form and
        ' button index. The row order does not matter.
        For row = 0 To keyconfig_panel.Length - 1
            FormIndex = keyconfig_panel(row).KeyFormIndex
            ButtonIndex = keyconfig_panel(row).KeyButtonIndex
            Form_config.TempSaveClassList(CheckedListBox_skin_SelectIndex).Form(FormIndex).Button_assign_SaveBefore(ButtonIndex, 0) = keyconfig_panel(row).KeyRawAssign(0)
            Form_config.TempSaveClassList(CheckedListBox_skin_SelectIndex).Form(FormIndex).Button_assign_SaveBefore(ButtonIndex, 1) = keyconfig_panel(row).KeyRawAssign(1)
            Form_config.TempSaveClassList(CheckedListBox_skin_SelectIndex).Form(FormIndex).Button_assign_SaveBefore(ButtonIndex, 2) = keyconfig_panel(row).KeyRawAssign(2)
            Form_config.TempSaveClassList(CheckedListBox_skin_SelectIndex).Form(FormIndex).Button_assign_SaveBefore(ButtonIndex, 3) = keyconfig_panel(row).KeyRawAssign(3)
        Next row

        Me.Close()
    End Sub

    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Send_StartOrDefault = 0 creates, places and fills new rows, preferring saved values. Any
    ''' other value reuses the existing rows and fills them only with defaults.
    ''' </summary>
    Private Sub keyconfig_panel_Load(ByVal Send_StartOrDefault As Integer)
        Dim Tempint As Integer
        Dim TempFontSize As Single
        Dim TempString As String

        Dim SaveSkinIndex As Integer 'SaveSkinを読み込む場所、０スタート、-1でスキップ
        Dim PanelIndex As Integer '０スタート
        Dim ButtonNumberArray() As Integer
        Dim FormNumberArray() As Integer
        Dim ButtonLabelArray() As String

        Dim tempWidth As Integer

        FormNumberArray = Nothing
        ButtonNumberArray = Nothing
        ButtonLabelArray = Nothing

        ' Flattening example: forms with 3 and 2 buttons give PanelIndex 0..4, with forms
        ' 0,0,0,1,1 and buttons 0,1,2,0,1. In mode 1, keyconfig_panel is not resized, so the
        ' skin's layout must be unchanged since mode 0.
        For masterformint = 0 To Skin_Form.Length - 1
            For masterbuttonint = 0 To Skin_Form(masterformint).ButtonName.Length - 1
                If Send_StartOrDefault = 0 Then
                    ReDim Preserve keyconfig_panel(PanelIndex)
                End If
                ReDim Preserve FormNumberArray(PanelIndex)
                ReDim Preserve ButtonNumberArray(PanelIndex)
                ReDim Preserve ButtonLabelArray(PanelIndex)
                FormNumberArray(PanelIndex) = masterformint
                ButtonNumberArray(PanelIndex) = masterbuttonint
                ButtonLabelArray(PanelIndex) = Skin_Form(masterformint).ButtonName(masterbuttonint)
                PanelIndex = PanelIndex + 1
            Next masterbuttonint
        Next masterformint

        ' Leaves room for the vertical scrollbar plus a 20 px margin.
        tempWidth = Panel1.ClientSize.Width - SystemInformation.VerticalScrollBarWidth - 20

        'SaveSkin読み込み？スルー？
        Dim SaveSkinFound As Integer = 0
        ' If TempSaveClassList is Nothing, reading .Length throws. The Catch swallows it and
        ' SaveSkinFound stays 0, so defaults are used.
        Try
            ' Saved entries are matched by skin path, ignoring case. On a match, GoTo leaves
            ' SaveSkinIndex at that entry's index for the reads below.
            For SaveSkinIndex = 0 To Form_config.TempSaveClassList.Length - 1
                If Form_config.TempSaveClassList(SaveSkinIndex) Is Nothing Then
                ElseIf LCase(CheckedListBox_skin_SelectPath) = LCase(Form_config.TempSaveClassList(SaveSkinIndex).Path) Then
                    SaveSkinFound = 1
                    GoTo TempSaveClassList_EXIT
                End If
            Next SaveSkinIndex
        Catch ex As Exception
        End Try

TempSaveClassList_EXIT:

        ' Each of the four slots below runs the same steps: choose a code, convert it to text and
        ' a font size, then store the raw code in KeyRawAssign.
        For PanelIndex = 0 To keyconfig_panel.Length - 1
            If Send_StartOrDefault = 0 Then
                keyconfig_panel(PanelIndex) = New UserControl1
                keyconfig_panel(PanelIndex).Name = "keyconfig_panel" + CStr(PanelIndex)
                keyconfig_panel(PanelIndex).KeyFormIndex = FormNumberArray(PanelIndex)
                keyconfig_panel(PanelIndex).KeyButtonIndex = ButtonNumberArray(PanelIndex)
                keyconfig_panel(PanelIndex).Index = PanelIndex
            End If

            ' A saved value is tried only when building with a path match. If the saved entry
            ' lacks that form or button, for example because Form is Nothing or the index is out
            ' of range, the Catch falls back to the skin default.
            If Send_StartOrDefault = 0 Then
                If SaveSkinFound = 1 Then
                    'エラーを無視
                    Try
                        Tempint = Form_config.TempSaveClassList(SaveSkinIndex).Form(FormNumberArray(PanelIndex)).Button_assign_SaveBefore(ButtonNumberArray(PanelIndex), 0)
                    Catch ex As Exception
                        Tempint = Skin_Form(FormNumberArray(PanelIndex)).Button_assign_default(ButtonNumberArray(PanelIndex), 0)
                    End Try
                Else
                    Tempint = Skin_Form(FormNumberArray(PanelIndex)).Button_assign_default(ButtonNumberArray(PanelIndex), 0)
                End If
            Else
                Tempint = Skin_Form(FormNumberArray(PanelIndex)).Button_assign_default(ButtonNumberArray(PanelIndex), 0)
            End If
            ' KeyAssign_FontSize receives TempFontSize and the returned string, and that size is
            ' then used for the button font.
            TempString = KeyAssign_IntegerToString(Tempint)
            TempString = KeyAssign_FontSize(TempString, TempFontSize)
            keyconfig_panel(PanelIndex).Button_keyconfig1.Font = New Font(keyconfig_panel(PanelIndex).Button_keyconfig1.Font.Name, TempFontSize)
            ' KeyRawAssign keeps the integer code that Button_SaveClose_Click later copies out.
            ' The button text is only its display.
            keyconfig_panel(PanelIndex).KeyRawAssign(0) = Tempint
            keyconfig_panel(PanelIndex).Button_keyconfig1.Text = TempString

            If Send_StartOrDefault = 0 Then
                If SaveSkinFound = 1 Then
                    'エラーを無視
                    Try
                        Tempint = Form_config.TempSaveClassList(SaveSkinIndex).Form(FormNumberArray(PanelIndex)).Button_assign_SaveBefore(ButtonNumberArray(PanelIndex), 1)
                    Catch ex As Exception
                        Tempint = Skin_Form(FormNumberArray(PanelIndex)).Button_assign_default(ButtonNumberArray(PanelIndex), 1)
                    End Try
                Else
                    Tempint = Skin_Form(FormNumberArray(PanelIndex)).Button_assign_default(ButtonNumberArray(PanelIndex), 1)
                End If
            Else
                Tempint = Skin_Form(FormNumberArray(PanelIndex)).Button_assign_default(ButtonNumberArray(PanelIndex), 1)
            End If
            TempString = KeyAssign_IntegerToString(Tempint)
            TempString = KeyAssign_FontSize(TempString, TempFontSize)
            keyconfig_panel(PanelIndex).Button_keyconfig2.Font = New Font(keyconfig_panel(PanelIndex).Button_keyconfig2.Font.Name, TempFontSize)

            keyconfig_panel(PanelIndex).KeyRawAssign(1) = Tempint
            keyconfig_panel(PanelIndex).Button_keyconfig2.Text = KeyAssign_IntegerToString(Tempint)

            If Send_StartOrDefault = 0 Then
                If SaveSkinFound = 1 Then
                    'エラーを無視
                    Try
                        Tempint = Form_config.TempSaveClassList(SaveSkinIndex).Form(FormNumberArray(PanelIndex)).Button_assign_SaveBefore(ButtonNumberArray(PanelIndex), 2)
                    Catch ex As Exception
                        Tempint = Skin_Form(FormNumberArray(PanelIndex)).Button_assign_default(ButtonNumberArray(PanelIndex), 2)
                    End Try
                Else
                    Tempint = Skin_Form(FormNumberArray(PanelIndex)).Button_assign_default(ButtonNumberArray(PanelIndex), 2)
                End If
            Else
                Tempint = Skin_Form(FormNumberArray(PanelIndex)).Button_assign_default(ButtonNumberArray(PanelIndex), 2)
            End If
            TempString = KeyAssign_IntegerToString(Tempint)
            TempString = KeyAssign_FontSize(TempString, TempFontSize)
            keyconfig_panel(PanelIndex).Button_keyconfig3.Font = New Font(keyconfig_panel(PanelIndex).Button_keyconfig3.Font.Name, TempFontSize)

            keyconfig_panel(PanelIndex).KeyRawAssign(2) = Tempint
            keyconfig_panel(PanelIndex).Button_keyconfig3.Text = KeyAssign_IntegerToString(Tempint)

            If Send_StartOrDefault = 0 Then
                If SaveSkinFound = 1 Then
                    'エラーを無視
                    Try
                        Tempint = Form_config.TempSaveClassList(SaveSkinIndex).Form(FormNumberArray(PanelIndex)).Button_assign_SaveBefore(ButtonNumberArray(PanelIndex), 3)

                    Catch ex As Exception
                        Tempint = Skin_Form(FormNumberArray(PanelIndex)).Button_assign_default(ButtonNumberArray(PanelIndex), 3)
                    End Try
                Else
                    Tempint = Skin_Form(FormNumberArray(PanelIndex)).Button_assign_default(ButtonNumberArray(PanelIndex), 3)
                End If
            Else
                Tempint = Skin_Form(FormNumberArray(PanelIndex)).Button_assign_default(ButtonNumberArray(PanelIndex), 3)
            End If
            TempString = KeyAssign_IntegerToString(Tempint)
            TempString = KeyAssign_FontSize(TempString, TempFontSize)
            keyconfig_panel(PanelIndex).Button_keyconfig4.Font = New Font(keyconfig_panel(PanelIndex).Button_keyconfig4.Font.Name, TempFontSize)

            keyconfig_panel(PanelIndex).KeyRawAssign(3) = Tempint
            keyconfig_panel(PanelIndex).Button_keyconfig4.Text = KeyAssign_IntegerToString(Tempint)

            ' Rows are added and stacked only when building. The first row is at y=10, and each
            ' later row sits 10 px below the previous Bottom. Example: rows 40 px tall land at
            ' y=10, 60, 110.
            If Send_StartOrDefault = 0 Then
                Panel1.Controls.Add(keyconfig_panel(PanelIndex))

                If PanelIndex = 0 Then
                    keyconfig_panel(PanelIndex).Location = New System.Drawing.Point(10, 10)
                Else
                    keyconfig_panel(PanelIndex).Location = New System.Drawing.Point(10, keyconfig_panel(PanelIndex - 1).Bottom + 10)
                End If
                keyconfig_panel(PanelIndex).Width = tempWidth
            End If

            ' The label is set in both modes because Button_Default_Click blanks it before
            ' reloading.
            keyconfig_panel(PanelIndex).Label_keyname.Text = ButtonLabelArray(PanelIndex)

        Next PanelIndex

        ' Panel_Dummy is moved to the last row's bottom edge. This needs at least one row, so the
        ' skin needs at least one button.
        Panel_Dummy.Top = keyconfig_panel(keyconfig_panel.Length - 1).Bottom

    End Sub

    Private Sub Form_keyconfig_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The dialog is disposed on close, so each opening needs a fresh instance.
        Me.Dispose()
    End Sub

    Private Sub Form_keyconfig_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Opens offset from Form_config: a fifth of its width to the right and a tenth of its
        ' height above its top. Example: Left 100, Width 500, Top 200, Height 400 gives (200,160).
        Me.Location = New Point(Form_config.Left + Form_config.Width \ 5, Form_config.Top - Form_config.Height \ 10)
        ' Both values are captured before keyconfig_panel_Load(0), which matches saved entries by
        ' the path.
        CheckedListBox_skin_SelectIndex = Form_config.CheckedListBox_skin.SelectedIndex 'index
        CheckedListBox_skin_SelectPath = DictionaryEntryItem.HideItem(Form_config.CheckedListBox_skin.SelectedItem) 'path

        Me.SuspendLayout()
        keyconfig_panel_Load(0)
        Me.ResumeLayout()
    End Sub

    Private Sub Form_keyconfig_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Grows the form so the Cancel button stays visible with a 10 px margin.
        If Button_Cancel.Bottom >= Me.Height Then
            Me.Height = Button_Cancel.Bottom + 10
        End If
    End Sub

    ''' <summary>
    ''' Resets every row to a blank state and re-enables only slot 1. It then reloads with mode 1,
    ''' so values come only from Button_assign_default and the existing rows are reused rather than
    ''' rebuilt.
    ''' </summary>
    Private Sub Button_Default_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Default.Click
        Me.SuspendLayout()
        Button_keyconfig1_TextChanged_Ignore = 1
        For index2 = keyconfig_panel.Length - 1 To 0 Step -1
            ' Replaces the codes with a fresh zeroed 4-element array before the defaults overwrite
            ' it.
            keyconfig_panel(index2).KeyRawAssign = New Integer(3) {}
            keyconfig_panel(index2).Label_keyname.Text = vbNullString
            keyconfig_panel(index2).Button_keyconfig1.Text = vbNullString
            keyconfig_panel(index2).Button_keyconfig2.Text = vbNullString
            keyconfig_panel(index2).Button_keyconfig3.Text = vbNullString
            keyconfig_panel(index2).Button_keyconfig4.Text = vbNullString
            keyconfig_panel(index2).Button_keyconfig1.BackColor = Color.FloralWhite
            keyconfig_panel(index2).Button_keyconfig2.BackColor = SystemColors.ControlDark
            keyconfig_panel(index2).Button_keyconfig3.BackColor = SystemColors.ControlDark
            keyconfig_panel(index2).Button_keyconfig4.BackColor = SystemColors.ControlDark
            keyconfig_panel(index2).Button_keyconfig2.Enabled = False
            keyconfig_panel(index2).Button_keyconfig3.Enabled = False
            keyconfig_panel(index2).Button_keyconfig4.Enabled = False
        Next index2
        Button_keyconfig1_TextChanged_Ignore = 0
        keyconfig_panel_Load(1)
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Drag-scrolls Panel1 vertically. While the same mouse buttons stay held, it polls every 20 ms
    ''' and sets the scroll to the start offset plus how far the pointer has moved up, clamped at 0.
    ''' Example: start offset 100 and pointer 30 px higher gives 130; pointer 150 px lower gives
    ''' -50, clamped to 0.
    ''' </summary>
    Private Sub Panel1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown
        Dim StartScrollY As Integer
        Dim StartMousePointY As Integer
        Dim ScrollY As Integer


        ' The mouse-button state at press time. The loop ends as soon as the current state
        ' differs.
        Dim PreMouseButtons = MouseButtons

        StartMousePointY = MousePosition.Y
        ' Negated because the AutoScrollPosition getter reports the offset as a negative value.
        StartScrollY = 0 - Panel1.AutoScrollPosition.Y
Continue_Drag:
        If PreMouseButtons = MouseButtons Then
            Call WaitTime(20)
            ScrollY = StartMousePointY - MousePosition.Y + StartScrollY
            If ScrollY < 0 Then
                ScrollY = 0
            End If
            Panel1.AutoScrollPosition = New Point(0, ScrollY)
            GoTo Continue_Drag
        End If

        ' One last update after release applies the final pointer position.
        ScrollY = StartMousePointY - MousePosition.Y + StartScrollY
        If ScrollY < 0 Then
            ScrollY = 0
        End If
        Panel1.AutoScrollPosition = New Point(0, ScrollY)
    End Sub
End Class
