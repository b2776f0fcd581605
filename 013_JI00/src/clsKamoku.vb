' Plain record of public fields with no methods: string codes and names, integer numbers, and one
' Decimal amount, Kisyuzan. Callers copy values in and out directly.
Option Strict Off
Option Explicit On

Public Class clsKamoku
    Public KaiinnNo As String
    Public KaiinnSno As String
    Public MKamoku_cd As String
    Public Kamoku_cd As String
    Public Hojyo_cd As String
    Public Kamoku_Name As String
    Public ZanKubun As Integer
    Public Hojyo As Integer
    Public Kisyuzan As Decimal
    '2006/06/15 追加
    Public Inpgno As Integer
    Public TaiGno As Integer
    Public SonGno As Integer
    Public SyuGno As Integer
    Public InpName As String
    Public TaiName As String
    Public SonName As String
    Public SyuName As String
    Public Yobi1 As Integer
    Public Yobi2 As Integer
    Public Yobi3 As Integer
    Public Yobi4 As Integer
    Public Yobi5 As Integer
    '2006/06/15 =============
    '2016/11/16 税区分追加
    Public ZeiKubun As Integer
    '終わり
End Class
