Imports System.Reflection

''' <summary>
''' Test helpers: a fresh program folder with skins made on the spot, touches sent through the
''' forms' own WndProc, and the lines the user32 stand-in logged.
''' </summary>
Public Class TestPad
    Public Const WM_LBUTTONDOWN As Integer = &H201
    Public Const WM_POINTERUPDATE As Integer = &H245
    Public Const WM_POINTERDOWN As Integer = &H246
    Public Const WM_POINTERUP As Integer = &H247
    Public Shared ReadOnly LogPath As String = IO.Path.Combine(IO.Path.GetTempPath(), "virtualpad-test-user32.log")

    ''' <summary>Closes what a test left open and points AppPathAdd at an empty program folder.</summary>
    Public Shared Function NewApp(Optional ByVal ini As String = Nothing) As String
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            f.Close()
        Next
        SkinClear()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "vp" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, "skin"))
        AppPathAdd = folder & "\"
        If ini IsNot Nothing Then IO.File.WriteAllText(IO.Path.Combine(folder, "VirtualPad.ini"), ini)
        main_INI.FileLoad(AppPathAdd & "VirtualPad.ini")
        HideSkinPath = Nothing
        Form_config_start = 0
        Global.VirtualPad.My.MyProject.Forms.Form_start.SettingOpacity = 0.65
        Environment.SetEnvironmentVariable("VIRTUALPAD_USER32_LOG", LogPath)
        IO.File.Delete(LogPath)
        Return folder
    End Function

    ''' <summary>
    ''' Writes skin folder Name with one window file per text given (form00, form01, ...), and the
    ''' pictures they name: back.png 200x100, on.png 40x40, and hit.png 40x40 whose left half is
    ''' black and right half white. Returns the full skin_main.ini path as the program forms it.
    ''' </summary>
    Public Shared Function MakeSkin(ByVal Name As String, ByVal ParamArray Windows() As String) As String
        Dim folder As String = IO.Path.Combine(AppPathAdd.TrimEnd("\"c), "skin", Name)
        IO.Directory.CreateDirectory(folder)
        SavePicture(IO.Path.Combine(folder, "back.png"), 200, 100, Color.Gray, Color.Gray)
        SavePicture(IO.Path.Combine(folder, "on.png"), 40, 40, Color.DimGray, Color.DimGray)
        SavePicture(IO.Path.Combine(folder, "hit.png"), 40, 40, Color.Black, Color.White)
        Dim main As String = "name=" & Name & vbLf
        For i As Integer = 0 To Windows.Length - 1
            main &= "form" & Format(i, "00") & "=w" & i & ".ini" & vbLf
            IO.File.WriteAllText(IO.Path.Combine(folder, "w" & i & ".ini"), Windows(i))
        Next
        IO.File.WriteAllText(IO.Path.Combine(folder, "skin_main.ini"), main)
        Return AppPathAdd & "skin\" & Name & "\skin_main.ini"
    End Function

    ''' <summary>A window file: background at left/top/width percent, and buttons "x,y=codes".</summary>
    Public Shared Function Window(ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Anchor As String, ByVal ParamArray Buttons() As String) As String
        Dim text As String = "image=back.png" & vbLf & "left=" & Left & vbLf & "top=" & Top & vbLf & "width=" & Width & vbLf & "anchor=" & Anchor & vbLf
        For b As Integer = 0 To Buttons.Length - 1
            Dim k As String = "button" & Format(b, "000")
            Dim parts() As String = Split(Buttons(b), "=")
            text &= k & "_name=B" & b & vbLf & k & "_image=on.png" & vbLf & k & "_hit=hit.png" & vbLf & k & "_pos=" & parts(0) & vbLf & k & "_assign=" & parts(1) & vbLf
        Next
        Return text
    End Function

    Private Shared Sub SavePicture(ByVal Path As String, ByVal Width As Integer, ByVal Height As Integer, ByVal LeftColor As Color, ByVal RightColor As Color)
        Using picture As New Bitmap(Width, Height)
            For x As Integer = 0 To Width - 1
                For y As Integer = 0 To Height - 1
                    picture.SetPixel(x, y, If(x < Width \ 2, LeftColor, RightColor))
                Next
            Next
            picture.Save(Path, Imaging.ImageFormat.Png)
        End Using
    End Sub

    ''' <summary>
    ''' A skin's path relative to AppPathAdd, formed as the program's skin lists form it (on Mono
    ''' the folder listing joins with "/").
    ''' </summary>
    Public Shared Function Listed(ByVal SkinName As String) As String
        Dim folder As String = IO.Directory.GetDirectories(AppPathAdd & "skin").First(Function(d) d.EndsWith(SkinName))
        Return Replace(folder & "\skin_main.ini", AppPathAdd, "")
    End Function

    ''' <summary>Opens the settings as /config does, with the named skin as the one in use.</summary>
    Public Shared Function OpenConfig(ByVal SkinName As String) As Form_config
        Form_config_start = 1
        main_INI.SKINPPATH = New String() {Listed(SkinName)}
        Dim config As Form_config = Global.VirtualPad.My.MyProject.Forms.Form_config
        config.Show()
        Return config
    End Function

    ''' <summary>Delivers a window message to the control's own WndProc; lParam holds the screen point.</summary>
    Public Shared Sub Send(ByVal Target As Control, ByVal Msg As Integer, Optional ByVal ScreenX As Integer = 0, Optional ByVal ScreenY As Integer = 0)
        Dim m As Message = Message.Create(Target.Handle, Msg, IntPtr.Zero, New IntPtr((ScreenY << 16) Or (ScreenX And &HFFFF)))
        GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, New Object() {m})
    End Sub

    ''' <summary>A pointer message at a point given relative to the skin window.</summary>
    Public Shared Sub Touch(ByVal Target As Form, ByVal Msg As Integer, ByVal X As Integer, ByVal Y As Integer)
        Send(Target, Msg, Target.Left + X, Target.Top + Y)
    End Sub

    ''' <summary>The lines the stand-in logged since the last call.</summary>
    Public Shared Function Sent() As String()
        If Not IO.File.Exists(LogPath) Then Return New String() {}
        Dim lines() As String = IO.File.ReadAllLines(LogPath)
        IO.File.Delete(LogPath)
        Return lines
    End Function
End Class
