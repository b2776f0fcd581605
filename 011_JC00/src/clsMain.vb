' Holds two plain record classes made only of public fields, with no methods or validation. Any
' code that uses them fills and reads the fields directly. Unset strings stay Nothing and unset
' numbers stay zero.
Option Explicit On
Option Strict On

''' <summary>
''' One record keyed by KaiinnNo and KaiinnSno; the Integer fields hold numeric codes and the String
''' fields hold text.
''' </summary>
Public Class clsKaiinn

    Public KaiinnNo As String
    Public KaiinnSno As String
    Public Div As Integer
    Public Out As Integer
    Public Name As String
    Public Add1 As String
    Public Add2 As String
    Public Syougou As String
    Public Nen As Integer
    Public Kisyunbi As Integer
    Public Mailk As String
    Public Mailj As String
    Public Zeikubun As Integer
    Public Zeilock As Integer

End Class

''' <summary>
''' One record that carries the same KaiinnNo and KaiinnSno key pair as clsKaiinn, so the two can be
''' matched on it; Kisyuzan is the only Decimal field.
''' </summary>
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
    Public ZeiKubun As Integer
End Class
