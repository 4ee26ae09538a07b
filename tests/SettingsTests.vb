''' <summary>VirtualPad.ini: the settings' Save writes it, and the start reads it back.</summary>
<Collection("pad")>
Public Class SettingsTests

    <Fact>
    Public Sub SaveWritesEverySettingAndNothingLeftFromAnOlderFile()
        ' The older file has a listhide entry for a skin that is not saved again, so its absence
        ' after Save shows that the file was replaced, not merged.
        Dim folder As String = TestPad.NewApp("opacity=50" & vbLf & "listhide_skin00=skin\A\skin_main.ini" & vbLf & "listhide_skin01=skin\Old\skin_main.ini" & vbLf)
        TestPad.MakeSkin("A", TestPad.Window(0, 0, 20, "", "0,0=65,0,0,0"))
        TestPad.MakeSkin("B", TestPad.Window(0, 0, 20, "", "0,0=66,0,0,0"))
        Global.VirtualPad.My.MyProject.Forms.Form_start.SettingOpacity = 0.5
        ' Skin A is listed as hidden, so in the list A starts unchecked and B checked.
        HideSkinPath = New String() {TestPad.Listed("A")}
        Dim config As Form_config = TestPad.OpenConfig("A")
        Dim list As CheckedListBox = config.CheckedListBox_skin
        Dim paths() As String = list.Items.Cast(Of DictionaryEntry).Select(Function(item) CStr(item.Key)).ToArray()
        Dim a As Integer = Array.FindIndex(paths, Function(p) p.EndsWith("A\skin_main.ini"))
        ' With exactly two skins, the other entry's index is 1 - a.
        Dim b As Integer = 1 - a
        Assert.Equal(CheckState.Unchecked, list.GetItemCheckState(a))
        Assert.Equal(CheckState.Checked, list.GetItemCheckState(b))

        TestPad.Send(config.TempMyPictureBox_OpacityUp, TestPad.WM_LBUTTONDOWN)
        ' A touch with the settings on a monitor left of the primary one (negative screen X).
        TestPad.Send(config.TempMyPictureBox_OpacityUp, TestPad.WM_POINTERDOWN, -100, 10)
        list.SetItemChecked(a, True)
        list.SetItemChecked(b, False)
        list.SelectedIndex = a
        ' One Move-right step on the selected skin A, saved below as "1d%", one percent of the
        ' screen width.
        TestPad.Send(config.TempMyPictureBox_MoveRight, TestPad.WM_LBUTTONDOWN)
        config.Button_SaveClose.PerformClick()

        ' Rereads the file that Save wrote.
        main_INI.FileLoad(AppPathAdd & "VirtualPad.ini")
        Assert.Equal("60", main_INI.Read("opacity", Nothing))
        Assert.Equal("1", main_INI.Read("config_skinpreview", Nothing))
        Assert.Equal(Replace(paths(a), AppPathAdd, ""), main_INI.Read("skin", Nothing))
        Assert.Equal(Replace(paths(b), AppPathAdd, ""), main_INI.Read("listhide_skin00", Nothing))
        ' Gone because FileWrite rewrites the whole file.
        Assert.Null(main_INI.Read("listhide_skin01", Nothing))
        Assert.Equal(Replace(paths(a), AppPathAdd, ""), main_INI.Read("setting_skin00", Nothing))
        Assert.Equal("1d%", main_INI.Read("skin00_left", Nothing))
        Assert.Equal("0d%", main_INI.Read("skin00_top", Nothing))
        ' Only the checked skin gets a setting_skin entry.
        Assert.Null(main_INI.Read("setting_skin01", Nothing))
    End Sub

    <Fact>
    Public Sub MissingIniGivesTheStartDefaults()
        TestPad.NewApp("opacity=40" & vbLf & "skin=skin\A\skin_main.ini" & vbLf)
        Assert.Equal("40", main_INI.Read("opacity", "65"))
        ' FileLoad clears the values loaded before, even when the file does not exist.
        main_INI.FileLoad(AppPathAdd & "missing.ini")
        Assert.Equal("65", main_INI.Read("opacity", "65"))
        Assert.Null(main_INI.Read("skin", Nothing))
    End Sub
End Class
