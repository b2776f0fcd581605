' Shared helpers turn zero or empty values into defaults, build single-quoted SQL literals and
' select all text in a text box. They sit alongside field-only classes that carry values between
' forms and the database. The Jet connection prefix is completed elsewhere by appending a full
' path to DEF_JETMDB.
Imports Microsoft.VisualBasic

Module common
	' システム共通
	Public Const DEF_SYSNAME = "青色会計ソフトVer5.0"
	''' <summary>
	''' The same file serves as the OLE DB data source and as the file packed into the backup
	''' archive.
	''' </summary>
	Public Const DEF_JETMDB = "aoiro5_h.mdb"

	Public Const CONNECTION_STRING = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source="

	Public Function ZCK(ByVal dat As Object, ByVal sts As String) As Object
		On Error GoTo L0
		' The comparison is late-bound, so if dat cannot be compared with 0 the error jumps to L0
		' and dat comes back unchanged.
		If dat = 0 Then
			Return (sts)
		End If
L0:
		Return (dat)
	End Function
	Public Function NCK(ByVal dat As String, ByVal sts As String) As String
		On Error GoTo L0
		' In VB, Nothing also equals the empty string, so a null string returns sts too.
		If dat = "" Then
			Return (sts)
		End If
L0:
		Return (dat)
	End Function

	Public Function NCK(ByVal dat As Object, ByVal sts As String) As String
		On Error GoTo L0
		If CStr(dat) = "" Then
			Return (sts)
		End If
L0:
		Return (CStr(dat))
	End Function
	Public Function VC2(ByVal dat As String) As String
		On Error GoTo L0

		Dim ws As String

		ws = dat

		'全てスペースはNULL
		If "'" & Trim(ws) & "'" = "''" Then
			Return "NULL"
		Else
			Return "'" & Trim(ws) & "'"
		End If

L0:
		Return "NULL"
	End Function
	Public Sub fnInp_SelectText(ByVal wCtrl As System.Windows.Forms.TextBox)
		wCtrl.SelectionStart = 0
		wCtrl.SelectionLength = Len(wCtrl.Text)
	End Sub

End Module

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

Public Class clsZeikubun

	Public KaiinnNo As String
	Public KaiinnZeikubun As Integer
	Public Zeikubun_cd As Integer
	Public zeikubunMeisyou As String

End Class
