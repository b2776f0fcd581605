' Plain record of public string and integer fields with no behaviour of its own, filled and read
' directly by callers.
Option Strict Off
Option Explicit On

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
