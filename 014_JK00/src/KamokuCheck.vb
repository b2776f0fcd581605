' Checks account codes for a member against the account record looked up by fnApp_GetKamokuInfo
' and against the partner table MST_AITESAKI. fnchkSyuusiKamoku classifies one code, and
' fnchkBothSyuusi runs it on both codes of a pair and picks which code to report.
' fnchkAiteAriKamoku and fnchkBothAitesaki query the aoiro5_h.mdb Jet database in the startup
' folder to see whether a partner row exists for a code. Every function reads the shared objKaiinn
' flags Div or Zeikubun, so those must be loaded before any call. A result of -1 means an error
' and 0 means nothing found; positive values carry a classification or a count of matches.
Option Strict Off
Option Explicit On

Module KamokuCheck
	
    
    '************************************************************************************************
    '* タイトル     : 科目 複式仕訳科目コードチェック機能
    '*
    '* 戻り値	: -1:ｴﾗｰ 0:正常
    '*
    '* 機能説明     : 科目コードチェック機能
    '*
    '* 作成         : 2004/01/09
    '*
    '*** 同等の科目コードを調べる場合には fnCheckDoutouCode()を使用 ***
    '************************************************************************************************
    
    Public Function fnchkSyuusiKamoku(ByVal kaiinnNo As String, ByVal edaban As String, ByVal code As String) As Integer
        
        Dim nkamokuCheck As Integer
        
        ' The lookup result is checked before objKamoku is read, since its fields must describe
        ' this code. A nonzero result returns -1 and skips every rule below.
        nkamokuCheck = fnApp_GetKamokuInfo(kaiinnNo, edaban, code)
        
        If nkamokuCheck <> 0 Then       'エラー発生
            fnchkSyuusiKamoku = -1
        Else
            
            ' Only Yobi1 = 2 gives a positive result, and ZanKubun then chooses between 1 and 2.
            If objKamoku.Yobi1 = 2 And objKamoku.ZanKubun = 1 Then
                fnchkSyuusiKamoku = 1
                '注）戻り値を繰越利益剰余金にしていたが固定資産の番号に変更。
            ElseIf objKamoku.Yobi1 = 2 And objKamoku.ZanKubun = 0 Then
                fnchkSyuusiKamoku = 2
            Else
                fnchkSyuusiKamoku = 0       '戻り値初期化
            End If
            
            
            
            '青色申告に関する特例
            If objKaiinn.Div = 0 Then
                ' When Div is 0, codes starting with 56 or 58 are forced back to 0. For example,
                ' 5601 with Yobi1 = 2 returns 0.
                If Left(code, 2) = "56" Or Left(code, 2) = "58" Then
                    fnchkSyuusiKamoku = 0
                End If
            End If
            
            ' Yobi4 = 3 is applied last, so it overrides any 1 or 2 set above.
            If objKamoku.Yobi4 = 3 Then
                fnchkSyuusiKamoku = 0
            End If
            
        End If
        
        
    End Function
    
    
	
    '************************************************************************************************
    '* タイトル     : 科目のチェック（相手勘定科目が「有」の場合？）
    '*
    '* 戻り値  	: 1:入力エリア相手科目コードが相手先マスタに存在する　0:存在しない　-1:ｴﾗｰ
    '*
    '* 機能説明     : 科目コードが相手先マスターに存在するかどうかをチェック
    '*
    '* 作成         : 2003/04/08
    '*
    '*** 同等の科目コードを調べる場合には fnCheckDoutouCode()を使用 ***
    '************************************************************************************************
    
	Public Function fnchkAiteAriKamoku(ByVal kaiinnNo As String, ByVal kaiinnEdaban As String, ByVal code1 As String) As Integer
		
		Dim strSQL As String
		Dim strKamoku As String
		Dim objDB As New System.Data.OleDb.OleDbConnection
		Dim objDBCmd As System.Data.OleDb.OleDbCommand
		Dim objDBDr As System.Data.OleDb.OleDbDataReader
		
		
		' Codes of one or two characters get 00 appended, so 56 becomes 5600 and 5 becomes 500.
		' Length is measured before trimming, and longer codes are only trimmed.
		If code1 <> "" Then
			If Len(code1) > 2 Then
				code1 = Trim(code1)
			Else 
				code1 = Trim(code1) & "00"
			End If
		End If
		' Empty input returns -1 without opening the database.
		If code1 = "" Then
			fnchkAiteAriKamoku = - 1
			Exit Function
		End If
		
		strSQL = ""
		strSQL = strSQL & "Select "
		strSQL = strSQL & "KAIINN_NO,"
        strSQL = strSQL & "KAIINN_SNO,"
        strSQL = strSQL & "AITESAKI_CD,"
        strSQL = strSQL & "KAMOKU_CD,"
        strSQL = strSQL & "AITESAKI_NAME"
        strSQL = strSQL & " From MST_AITESAKI "
		strSQL = strSQL & " Where KAIINN_NO = ?"
		strSQL = strSQL & " And KAIINN_SNO = ?"
		' With Div = 1, codes starting 56 or 35 are redirected to the 55xx range. 5600 or 3500
		' match any KAMOKU_CD from 5500 to 5599, while 3512 looks up 5512 exactly. All other codes
		' are matched as given.
		If objKaiinn.Div = 1 And (Left(code1, 2) = "56" Or Left(code1, 2) = "35") Then
			If Right(code1, 2) = "00" Then
				strSQL = strSQL & " And (KAMOKU_CD >= 5500 and KAMOKU_CD <= 5599)"
				' An empty strKamoku tells the parameter step to add no third parameter, since the
				' range clause has no placeholder.
				strKamoku = ""
			Else 
				strSQL = strSQL & " And KAMOKU_CD = ?"
				strKamoku = "55" & Right(code1, 2)
			End If
		Else 
			strSQL = strSQL & " And KAMOKU_CD = ?"
			strKamoku = code1
		End If
		
		Try 
			With objDB
				.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
				.Open()
			End With
			
			objDBCmd = New System.Data.OleDb.OleDbCommand(strSQL, objDB)
			' OleDb binds ? placeholders by position, not by name, so parameters must be added in
			' the order member number, branch number, account code. CDbl throws on non-numeric
			' text, which lands in the Catch and returns -1.
			objDBCmd.Parameters.Add("@KAIINN_NO", System.Data.OleDb.OleDbType.Double).Value = CDbl(kaiinnNo)
			objDBCmd.Parameters.Add("@KAIINN_SNO", System.Data.OleDb.OleDbType.Double).Value = CDbl(kaiinnEdaban)
			If strKamoku <> "" Then
				objDBCmd.Parameters.Add("@KAMOKU_CD", System.Data.OleDb.OleDbType.Double).Value = CDbl(strKamoku)
			End If
			objDBDr = objDBCmd.ExecuteReader()
			
			' Only the existence of a first row matters; the selected columns are never read.
			If objDBDr.Read = False Then
				fnchkAiteAriKamoku = 0
			Else
				fnchkAiteAriKamoku = 1
			End If
			
			If objDB.State = ConnectionState.Open Then
				objDB.Close()
			End If
			
		Catch e As Exception 
			' The error text is shown in a message box before -1 is returned.
			MessageBox.Show(e.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			fnchkAiteAriKamoku = - 1
			If objDB.State = ConnectionState.Open Then
				objDB.Close()
			End If
			
		End Try
		
	End Function
	
    '************************************************************************************************
    '* タイトル     : 科目のチェック（両方の科目でチェック専用）
    '*
    '* 戻り値  	
    '****************
    '	fnchkBothSyuusi
    '			0	差引が"0"（伝票）以外の時
    '			0	科目コード=０　の場合
    '			-1	エラーの場合
    '			1	片方科目が仮決算用の場合
    '			2	両方やた場合決算用の場合
    '****************
    '			-1	上記戻り値が-1の場合　：科目マスタ存在無しの場合エラーで入力不可
    '					又は全てnullのデータ
    '			0	上記以外
    '
    '
    '*
    '* 備考         : 仮決算用の科目が入力された場合にエラーではじく（売上等で請求から反映）
    '*
    '* 作成         : 2010/11/09 JK23用に新規作成
    '*
    '*** 同等の科目コードを調べる場合には fnCheckDoutouCode()を使用 ***
    '************************************************************************************************
    Public Function fnchkBothSyuusi(ByVal kaiinnNo As String, ByVal edaban As String, ByVal code1 As String, ByVal code2 As String, ByRef codeSyuusi As String) As Integer
        ' Codes 00, 0000 or empty count as 0 without a lookup. No padding is applied here, so a
        ' one-character code goes to fnchkSyuusiKamoku as is.
        Dim nkamoku1 As Integer     'メソッド呼び出し戻り値1
        Dim nkamoku2 As Integer     'メソッド呼び出し戻り値2


        '①科目コード１科目チェックメソッド実行
        ' 科目コード１

        If code1 = "00" Or code1 = "" Or code1 = "0000" Then
            'コード1がブランク
            nkamoku1 = 0
        Else
            nkamoku1 = fnchkSyuusiKamoku(kaiinnNo, edaban, code1)
        End If

        '②科目コード２科目チェックメソッド実行
        ' 科目コード２
        If code2 = "00" Or code2 = "" Or code2 = "0000" Then
            'コード2がブランク
            nkamoku2 = 0
        Else
            nkamoku2 = fnchkSyuusiKamoku(kaiinnNo, edaban, code2)

        End If

        '仮決算用科目相手雛形、解散用対応により
        ' 片方がnull、0の場合は同じものがはいってくる
        If (nkamoku1 = 1 Or nkamoku1 = 2) And (nkamoku2 = 1 Or nkamoku2 = 2) Then
            ' 繰越利益剰余金が１つ（どちらかに入っていれば）の場合
            ' まず税区分判定
            If objKaiinn.Zeikubun = 1 Then
                '税込みの場合
                '繰越利益剰余金３つが1つとして登録されている場合
                If nkamoku1 = 1 And nkamoku2 = 1 Then
                    ' Under tax-inclusive Zeikubun = 1 with both codes classified, the code whose
                    ' result is 1 is preferred, with code1 winning a tie. Otherwise code1 is
                    ' reported.
                    codeSyuusi = code1
                ElseIf nkamoku1 = 1 Then
                    codeSyuusi = code1
                ElseIf nkamoku2 = 1 Then
                    codeSyuusi = code2
                Else
                    codeSyuusi = code1
                End If
            Else
                '税抜きの場合は2つが入っていて課税区分の修正が必要なため入る
                ' こちらで戻る場合は決算月の最後もしくは決算処理の中で、集計を行う場合に使用する
                codeSyuusi = code1
            End If
        ElseIf nkamoku1 = 1 Or nkamoku1 = 2 Then
            ' When only one code is classified, that code is reported. This is tested before the
            ' error case, so nkamoku1 = -1 with nkamoku2 = 1 still sets codeSyuusi to code2.
            codeSyuusi = code1
        ElseIf nkamoku2 = 1 Or nkamoku2 = 2 Then
            codeSyuusi = code2
        ElseIf nkamoku1 = -1 Or nkamoku2 = -1 Then
            ' codeSyuusi is empty only when a lookup failed and the other code was not classified.
            codeSyuusi = ""
        Else
            '解散の場合
            codeSyuusi = code1
        End If
        ' The return value depends on Zeikubun. With 1, only a result of 1 counts and a 2 is
        ' treated like 0; with 2, both 1 and 2 count; any other Zeikubun returns 0 even after a
        ' failed lookup. Example: results 2 and 1 give codeSyuusi = code2 and return 1 under
        ' Zeikubun 1, but codeSyuusi = code1 and return 2 under Zeikubun 2.
        If objKaiinn.Zeikubun = 1 Then
            '税込みの場合
            If nkamoku1 = -1 Or nkamoku2 = -1 Then
                fnchkBothSyuusi = -1
            ElseIf nkamoku1 = 1 And nkamoku2 = 1 Then
                ' 片方のみ　と同等の設定
                fnchkBothSyuusi = 2
            ElseIf nkamoku1 = 1 Then
                fnchkBothSyuusi = 1
            ElseIf nkamoku2 = 1 Then
                fnchkBothSyuusi = 1
            Else
                fnchkBothSyuusi = 0
            End If

            '青色申告に関する特例
            If objKaiinn.Div = 0 Then
                ' This Div = 0 override tests the chosen codeSyuusi rather than both inputs, and
                ' it applies only under Zeikubun 1.
                If Left(codeSyuusi, 2) = "56" Or Left(codeSyuusi, 2) = "58" Then
                    fnchkBothSyuusi = 0
                End If
            End If
        ElseIf objKaiinn.Zeikubun = 2 Then
            If nkamoku1 = -1 Or nkamoku2 = -1 Then
                fnchkBothSyuusi = -1
            ElseIf (nkamoku1 = 1 Or nkamoku1 = 2) And (nkamoku2 = 1 Or nkamoku2 = 2) Then
                ' 片方のみ　と同等の設定
                fnchkBothSyuusi = 2
            ElseIf nkamoku1 = 1 Or nkamoku1 = 2 Then
                fnchkBothSyuusi = 1
            ElseIf nkamoku2 = 1 Or nkamoku2 = 2 Then
                fnchkBothSyuusi = 1
            Else
                fnchkBothSyuusi = 0
            End If
        Else
            fnchkBothSyuusi = 0
        End If
    End Function


	''' <summary>
	''' Runs the MST_AITESAKI existence check on two codes. It returns 2 if both have a partner row,
	''' 1 if one does (that code goes to aitecode), -1 on a failed query and 0 otherwise.
	''' </summary>
	Public Function fnchkBothAitesaki(ByVal kaiinnNo As String, ByVal kaiinnEdaban As String, ByVal code1 As String, ByVal code2 As String, ByRef aitecode As String) As Integer
		Dim AiteCheck1 As Integer
		Dim AiteCheck2 As Integer
		
		Dim strSQL As String
		Dim strKamoku As String
		Dim objDB As New System.Data.OleDb.OleDbConnection
		Dim objDBCmd As System.Data.OleDb.OleDbCommand
		Dim objDBDr As System.Data.OleDb.OleDbDataReader
		
		' Padding runs before the blank test, so an empty code becomes 00 and counts as blank
		' instead of returning -1 as fnchkAiteAriKamoku does.
		If Len(code1) > 2 Then
			code1 = Trim(code1)
		Else 
			code1 = Trim(code1) & "00"
		End If
		
		If Len(code2) > 2 Then
			code2 = Trim(code2)
		Else 
			code2 = Trim(code2) & "00"
		End If
		
		If code1 = "00" Or code1 = "" Or code1 = "0000" Then
			'コード1がブランク
			AiteCheck1 = 0
		Else
			'①相手先科目コード１存在チェック処理（strSQL取得）
			strSQL = ""
			strSQL = strSQL & "Select "
			strSQL = strSQL & "KAIINN_NO,"
            strSQL = strSQL & "KAIINN_SNO,"
            strSQL = strSQL & "AITESAKI_CD,"
            strSQL = strSQL & "KAMOKU_CD,"
            strSQL = strSQL & "AITESAKI_NAME"
            strSQL = strSQL & " From MST_AITESAKI "
            strSQL = strSQL & " Where KAIINN_NO = ?"
			strSQL = strSQL & " And KAIINN_SNO = ?"
			' This uses the same 55xx redirection as fnchkAiteAriKamoku. strKamoku is set on every
			' branch, so the second query never sees the first one's value.
			If objKaiinn.Div = 1 And (Left(code1, 2) = "56" Or Left(code1, 2) = "35") Then
				If Right(code1, 2) = "00" Then
					strSQL = strSQL & " And (KAMOKU_CD >= 5500 and KAMOKU_CD <= 5599)"
					strKamoku = ""
				Else 
					strSQL = strSQL & " And KAMOKU_CD = ?"
					strKamoku = "55" & Right(code1, 2)
				End If
			Else 
				strSQL = strSQL & " And KAMOKU_CD = ?"
				strKamoku = code1
			End If
			
			Try 
				With objDB
					.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
					.Open()
				End With
				
				objDBCmd = New System.Data.OleDb.OleDbCommand(strSQL, objDB)
				objDBCmd.Parameters.Add("@KAIINN_NO", System.Data.OleDb.OleDbType.Double).Value = CDbl(kaiinnNo)
				objDBCmd.Parameters.Add("@KAIINN_SNO", System.Data.OleDb.OleDbType.Double).Value = CDbl(kaiinnEdaban)
				If strKamoku <> "" Then
					objDBCmd.Parameters.Add("@KAMOKU_CD", System.Data.OleDb.OleDbType.Double).Value = CDbl(strKamoku)
				End If
				objDBDr = objDBCmd.ExecuteReader()
				
				If objDBDr.Read = False Then
					AiteCheck1 = 0
				Else
					AiteCheck1 = 1
				End If
			Catch e As Exception 
				MessageBox.Show(e.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				AiteCheck1 = - 1
			Finally 
				If objDB.State = ConnectionState.Open Then
					objDB.Close()
				End If
			End Try
		End If
		
		
		If code2 = "00" Or code2 = "" Or code2 = "0000" Then
			'コード2がブランク
			AiteCheck2 = 0
		Else
			'②相手先科目コード２存在チェック処理（strSQL取得）
			strSQL = ""
			strSQL = strSQL & "Select "
			strSQL = strSQL & "KAIINN_NO,"
            strSQL = strSQL & "KAIINN_SNO,"
            strSQL = strSQL & "AITESAKI_CD,"
            strSQL = strSQL & "KAMOKU_CD,"
            strSQL = strSQL & "AITESAKI_NAME"
            strSQL = strSQL & " From MST_AITESAKI "
            strSQL = strSQL & " Where KAIINN_NO = ?"
			strSQL = strSQL & " And KAIINN_SNO = ?"
			If objKaiinn.Div = 1 And (Left(code2, 2) = "56" Or Left(code2, 2) = "35") Then
				If Right(code2, 2) = "00" Then
					strSQL = strSQL & " And (KAMOKU_CD >= 5500 and KAMOKU_CD <= 5599)"
					strKamoku = ""
				Else 
					strSQL = strSQL & " And KAMOKU_CD = ?"
					strKamoku = "55" & Right(code2, 2)
				End If
			Else 
				strSQL = strSQL & " And KAMOKU_CD = ?"
				strKamoku = code2
			End If
			
			' The connection object from the first query is reused: its connection string is set
			' again and it is opened afresh.
			Try 
				With objDB
					.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
					.Open()
				End With
				
				objDBCmd = New System.Data.OleDb.OleDbCommand(strSQL, objDB)
				objDBCmd.Parameters.Add("@KAIINN_NO", System.Data.OleDb.OleDbType.Double).Value = CDbl(kaiinnNo)
				objDBCmd.Parameters.Add("@KAIINN_SNO", System.Data.OleDb.OleDbType.Double).Value = CDbl(kaiinnEdaban)
				If strKamoku <> "" Then
					objDBCmd.Parameters.Add("@KAMOKU_CD", System.Data.OleDb.OleDbType.Double).Value = CDbl(strKamoku)
				End If
				objDBDr = objDBCmd.ExecuteReader()
				
				If objDBDr.Read = False Then
					AiteCheck2 = 0
				Else
					AiteCheck2 = 1
				End If
			Catch e As Exception 
				MessageBox.Show(e.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				AiteCheck2 = - 1
			Finally 
				If objDB.State = ConnectionState.Open Then
					objDB.Close()
				End If
			End Try
		End If
		' A found code outranks a failure, so AiteCheck1 = 1 with AiteCheck2 = -1 returns 1 with
		' code1. When both codes match, aitecode is cleared.
		If AiteCheck1 = 1 And AiteCheck2 = 1 Then
			fnchkBothAitesaki = 2
			aitecode = ""
		ElseIf AiteCheck1 = 1 Then 
			fnchkBothAitesaki = 1
			aitecode = code1
		ElseIf AiteCheck2 = 1 Then 
			fnchkBothAitesaki = 1
			aitecode = code2
		ElseIf AiteCheck1 = - 1 Or AiteCheck2 = - 1 Then 
			fnchkBothAitesaki = - 1
			aitecode = ""
		Else
			fnchkBothAitesaki = 0
			aitecode = ""
		End If
		
		If objDB.State = ConnectionState.Open Then
			objDB.Close()
		End If
		
	End Function
	
	
End Module
