' At startup, reads VirtualPad.ini from the executable's folder to choose the skins, the skins
' hidden from the menu and the window opacity, then scans the command-line arguments. A "/config"
' switch opens the settings form; otherwise each path in main_INI.SKINPPATH is loaded through
' SkinLoad. AppPathGet must run first, because every path is built from AppPathAdd.
Imports System.IO
Namespace My

    Partial Class MyApplication
        Private Sub MyApplication_Startup(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim Scom() As String
            Dim Sc As Integer
            'EXEファイルが格納されているパスを取得
            AppPathGet()
            Dim skinSET As String
            '各種設定
            main_INI.FileLoad(AppPathAdd + "VirtualPad.ini")
            '適用するスキン
            skinSET = main_INI.Read("skin", Nothing)
            'iniからスキン読み込み
            If skinSET <> Nothing Then
                ReDim Preserve main_INI.SKINPPATH(0)
                main_INI.SKINPPATH(0) = skinSET
                'iniからスキン読み込み失敗した場合、1つめを読み込む
            Else
                Dim scd() As String
                ' If the skin folder is missing, scd stays Nothing, so the check below covers both
                ' a missing and an empty folder, and End stops the application.
                If Directory.Exists(AppPathAdd + "skin") Then
                    scd = Directory.GetDirectories(AppPathAdd + "skin")
                End If
                If scd Is Nothing OrElse scd.Length = 0 Then
                    MsgBox("スキンが見つかりません")
                    End
                End If
                ' Kept relative to AppPathAdd, like the ini value; for example, folder "skin\blue"
                ' gives "skin\blue\skin_main.ini".
                skinSET = "skin\" + Path.GetFileName(scd(0)) + "\skin_main.ini"
                ReDim Preserve main_INI.SKINPPATH(0)
                main_INI.SKINPPATH(0) = skinSET
            End If

            'メニューでスキンの選択を除外するもの
            Sc = 0
            ' Reads listhide_skin00 to listhide_skin15 and stops at the first missing key, so a
            ' gap ends the list.
            For i As Integer = 0 To 15
                skinSET = main_INI.Read("listhide_skin" + Format(i, "00"), Nothing)
                If skinSET = Nothing Then Exit For
                ReDim Preserve HideSkinPath(Sc)
                HideSkinPath(Sc) = skinSET
                Sc = Sc + 1
            Next
            ' The ini holds a percentage; a missing key gives 65, which becomes 0.65.
            Form_start.SettingOpacity = CDbl(main_INI.Read("opacity", "65")) / 100
            Form_start.Opacity = Form_start.SettingOpacity
            'コマンドライン引数
            ReDim Scom(0)
            Dim Str As String
            If My.Application.CommandLineArgs.Count >= 1 Then
                Dim tmp As String
                Sc = 0
                For Each tmp In My.Application.CommandLineArgs
                    If tmp = Nothing Then Continue For
                    '空白文字を削除する
                    Str = Trim(tmp)
                    ' Only slash-prefixed arguments are checked as switches, but every non-empty
                    ' argument is stored trimmed in Scom.
                    If Left(Str, 1) <> "/" Then
                    Else
                        '設定を開く
                        If Str Like "/config*" Then
                            Form_config_start = 1
                        End If
                    End If
                    ReDim Preserve Scom(Sc)
                    Scom(Sc) = Str
                    Sc = Sc + 1

                Next
            End If


            If Form_config_start = 0 Then
                'skinをすべて読み込み
                For Sc = 0 To main_INI.SKINPPATH.Length - 1
                    SkinLoad(AppPathAdd + main_INI.SKINPPATH(Sc))
                Next
            Else
                Form_config.Show()
            End If


        End Sub

    End Class


End Namespace
