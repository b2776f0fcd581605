' Shared constants and helpers: checks that swap in a default for zero or empty values, quoting of
' text as SQL literals, and text-box selection. Each function traps errors and returns the default
' instead of raising.
Option Strict Off
Option Explicit On


Module common

	Public Const DEF_SYSNAME As String = "青色会計ソフトVer5.0"
	Public Const DEF_JETMDB As String = "aoiro5_h.mdb"
    ''' <summary>
    ''' Provider prefix only; a database file path must be appended after Data Source=.
    ''' </summary>
    Public Const CONNECTION_STRING As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source="

	'=== ZERO CHECK ===
	Public Function ZCK(ByVal dat As Object, ByVal sts As String) As Object

        On Error GoTo ZCK_Err

        ' Non-numeric input such as "abc" fails the conversion and reaches ZCK_Err, so it also
        ' yields sts. A nonzero value is returned as given, not converted.
        If CType(dat, Single) = 0 Then
            ZCK = sts
        Else
            ZCK = dat
        End If
        Exit Function

ZCK_Err:
        ZCK = sts
        Exit Function

	End Function

	'=== 文字列の空白(NULL)をチェック ===
	Public Function NCK(ByVal dat As String, ByVal sts As String) As String

        On Error GoTo NCK_Err

        If dat = "" Then
            NCK = sts
        Else
            NCK = dat
        End If
        Exit Function


NCK_Err:
        NCK = sts
        Exit Function

	End Function

	Public Function NCK(ByVal dat As Object, ByVal sts As String) As String

        On Error GoTo NCK_Err

        ' DBNull cannot go through CStr, so it raises and returns sts, the same as an empty
        ' string.
        If CStr(dat) = "" Then
            NCK = sts
        Else
            NCK = CStr(dat)
        End If
        Exit Function

NCK_Err:
        NCK = sts
        Exit Function

	End Function

	'=== VALUE CONVET '===
	Public Function VC2(ByVal dat As String) As String

        On Error GoTo vc2_Err
        Dim workStr As String
        workStr = dat

        ' True only when the trimmed text is empty; otherwise apostrophes are doubled, so ab'c
        ' becomes 'ab''c'.
        If "'" & Trim(workStr) & "'" = "''" Then
            VC2 = "NULL"
        Else
            VC2 = ("'" & Replace(Trim(workStr), "'", "''") & "'")
        End If
        Exit Function

vc2_Err:
        VC2 = "NULL"
        Exit Function

	End Function

	'=== ＴＥＸＴボックス内容反転 ===
    Public Sub fnInp_SelectText(ByVal wCtrl As System.Windows.Forms.TextBox)

		wCtrl.SelectionStart = 0
		wCtrl.SelectionLength = Len(wCtrl.Text)

	End Sub

End Module
