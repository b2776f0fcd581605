' Plain record pairing a string KaiinnNo with two integer codes and a name string.
Option Strict Off
Option Explicit On

Public Class clsZeikubun
    Public KaiinnNo As String
    Public KaiinnZeikubun As Integer
    Public Zeikubun_cd As Integer
    Public zeikubunMeisyou As String
End Class
