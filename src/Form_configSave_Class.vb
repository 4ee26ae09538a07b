''' <summary>
''' Holds one skin's path and, for each form, a button count plus up to four raw key codes per
''' button.
''' </summary>
Public Class Form_configSave_Class
    Public Path As String
    Public Class Button_Class
        Public ButtonCount As Integer
        Public Button_assign_SaveBefore(,) As Integer
        '4つまで
    End Class
    Public Form() As Button_Class
    Public left As String = "0d%"
    Public top As String = "0d%"
    Public Size As Double = 1
End Class
