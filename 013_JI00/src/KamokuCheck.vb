' Checks account codes for a member number and branch number. The single-code check classifies a
' code from the account details held in commonApp. The paired check runs it on two codes and
' merges the two results into one status plus an out code. The counterparty checks run a
' parameterized query on MST_AITESAKI in the aoiro5_h.mdb file beside the executable, opening and
' closing a Jet connection per lookup. Every function reads commonApp.objKaiinn flags (Div,
' Zeikubun), so that object must be set up before any call. Database errors are caught, shown in a
' message box and returned as -1.
Option Strict Off
Option Explicit On 

Imports System.Data.OleDb
Imports JI00.MainModule

Module KamokuCheck
    '-----------------------------------------------------------------------------------
    '機能：閉鎖科目かチェックする()
    '
    '引数：
    '   （IN）kaiinnNo      ：チェックする会員番号
    '   （IN）edaban        ：チェックする枝番
    '   （IN）code      ：チェックするコード
    '
    '戻り値：
    '   -1           :エラー終了
    '    0           :チェック対象外
    '    1           :閉鎖勘定科目
    '
    '備考：省略値を指定する場合は何も書かない('',,)。
    '-----------------------------------------------------------------------------------
    Public Function fnchkSyuusiKamoku(ByVal kaiinnNo As String, ByVal edaban As String, ByVal code As String) As Integer

        Dim result As Integer


        ' Any nonzero status from the lookup is reported as -1; on success the checks below read
        ' the shared commonApp.objKamoku right after this call.
        result = commonApp.fnApp_GetKamokuInfo(kaiinnNo, edaban, code)
        If result <> 0 Then
            fnchkSyuusiKamoku = -1
        Else

            ' Only Yobi1 = 2 gives a nonzero result: ZanKubun 1 gives 1, ZanKubun 0 gives 2, and
            ' any other ZanKubun falls to 0. So the function can also return 2, which
            ' fnchkBothSyuusi treats apart from 1.
            If commonApp.objKamoku.Yobi1 = 2 And commonApp.objKamoku.ZanKubun = 1 Then
                fnchkSyuusiKamoku = 1
            ElseIf commonApp.objKamoku.Yobi1 = 2 And commonApp.objKamoku.ZanKubun = 0 Then
                fnchkSyuusiKamoku = 2
            Else
                fnchkSyuusiKamoku = 0
            End If

            ' Both overrides run after the classification and win over it: with Div = 0, a code
            ' starting with 56 or 58 gives 0. For example Yobi1 = 2, ZanKubun = 1 and code 5610
            ' returns 0, not 1.
            If commonApp.objKaiinn.Div = 0 And (Left(code, 2) = "56" Or Left(code, 2) = "58") Then
                fnchkSyuusiKamoku = 0
            End If

            ' Yobi4 = 3 clears the result whatever Yobi1, ZanKubun and Div say.
            If commonApp.objKamoku.Yobi4 = 3 Then
                fnchkSyuusiKamoku = 0
            End If
        End If

    End Function

    '-----------------------------------------------------------------------------------
    '機能：相手先のある科目かをチェックする。()
    '
    '引数：
    '   (In)     kaiinNo ：チェックする会員番号
    '   (In)	 edaban  ：チェックする枝番
    '   (In)     code    ：科目コード
    '
    '戻り値：
    '   -1: SQL文実行でエラー発生（閉鎖されていない、相手先がある、相手先なし）
    '   　0: 勘定科目ない
    '   　1: 勘定科目あり（閉鎖されていない、相手先がある、相手先なし）
    '
    '備考：
    '-----------------------------------------------------------------------------------
    Public Function fnchkAiteAriKamoku(ByVal kaiinnNo As String, ByVal kaiinnEdaban As String, ByVal code1 As String) As Integer

        '------------------------------------------------------------
        ' ローカル変数定義
        '------------------------------------------------------------
        Dim cn As New OleDbConnection   'ADO接続オブジェクト
        Dim cm As OleDbCommand          'ADOコマンドオブジェクト
        Dim rd As OleDbDataReader       'ADOデータセットオブジェクト
        Dim strSQL As String            'SQL文格納用
        ' Holds the third query parameter, or Nothing when a range condition replaces it, which
        ' tells the parameter step to bind only two values.
        Dim kamokuCd As String          '科目コード検索値
        '------------------------------------------------------------
        If code1 <> "" Then
            ' Codes of one or two characters are padded with 00 to the four-digit form, so 12
            ' becomes 1200 and 56 becomes 5600; longer codes are only trimmed. An empty code stays
            ' empty and is rejected below.
            If Len(code1) > 2 Then
                code1 = Trim(code1)
            Else
                code1 = Trim(code1) & "00"
            End If
        End If
        '------------------------------------------------------------

        If code1 = "" Then
            ' An empty code returns -1 without opening the database, the same value a query error
            ' gives.
            Return -1
        End If

        '------------------------------------------------------------
        ' SQL文作成
        '------------------------------------------------------------
        strSQL = ""
        ' OleDb binds ? placeholders by position, so the order of these conditions must match the
        ' order of the AddWithValue calls below.
        strSQL = strSQL & "Select "
        strSQL = strSQL & "KAIINN_NO,"
        strSQL = strSQL & "KAIINN_SNO,"
        strSQL = strSQL & "AITESAKI_CD,"
        strSQL = strSQL & "KAMOKU_CD,"
        strSQL = strSQL & "AITESAKI_NAME"
        strSQL = strSQL & " From MST_AITESAKI "
        strSQL = strSQL & " Where KAIINN_NO = ?"
        strSQL = strSQL & " And KAIINN_SNO = ?"

        '20080126
        If commonApp.objKaiinn.Div = 1 And (Left(code1, 2) = "56" Or Left(code1, 2) = "35") Then
            ' With Div = 1, codes starting with 56 or 35 are searched under 55. A code ending in
            ' 00 matches any KAMOKU_CD from 5500 to 5599; otherwise the last two digits are kept,
            ' so 5612 searches 5512 and 3500 searches the whole range.
            If Right(code1, 2) = "00" Then
                strSQL = strSQL & " And (KAMOKU_CD >= 5500 and KAMOKU_CD <= 5599)"
                kamokuCd = Nothing
            Else
                strSQL = strSQL & " And KAMOKU_CD = ?"
                kamokuCd = "55" & Right(code1, 2)
            End If
        Else
            ' Every other code must match KAMOKU_CD exactly.
            strSQL = strSQL & " And KAMOKU_CD = ?"
            kamokuCd = code1
        End If

        Try

            '接続
            cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
            ' The database is the aoiro5_h.mdb file in the application's startup folder, opened
            ' with the Jet 4.0 provider.
            Call cn.Open()
            '------------------------------------------------------------

            cm = New OleDbCommand(strSQL, cn)
            ' CDbl turns the string keys into numbers; a non-numeric member or branch number
            ' throws here and ends in the Catch with -1.
            cm.Parameters.AddWithValue("?", CDbl(kaiinnNo))
            cm.Parameters.AddWithValue("?", CDbl(kaiinnEdaban))
            ' The third value is bound only when the SQL carries the third placeholder, keeping
            ' the count of values equal to the count of ?.
            If kamokuCd IsNot Nothing Then
                cm.Parameters.AddWithValue("?", CDbl(kamokuCd))
            End If
            rd = cm.ExecuteReader

            ' Only whether a first row exists matters; none of the selected columns is read.
            If rd.Read = False Then
                'データがない
                fnchkAiteAriKamoku = 0
            Else
                '存在する
                fnchkAiteAriKamoku = 1
            End If

            '閉じる
            If cn.State = ConnectionState.Open Then
                ' The connection is closed here and again in the Catch, because the function has
                ' no Finally block.
                cn.Close()
            End If

        Catch ex As Exception
            ' The error is shown to the user and returned as -1, which callers cannot tell apart
            ' from the empty-code case.
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            fnchkAiteAriKamoku = -1

            ' DBのクローズ
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If

        End Try

    End Function

    '-----------------------------------------------------------------------------------
    '機能：２つの科目を閉鎖してるかチェックする。()
    '
    '引数：
    '   		kaiinnNo ：チェックする会員番号
    '   		edaban	 ：チェックする枝番
    '   		code1    ：科目コード１
    '	        code2    ：科目コード２
    '           codeSyuusi :取得した閉鎖科目(out)
    '
    '戻り値：
    '　　-1: エラー終了
    '   　0: なにも閉鎖してない
    '　1-1: 閉鎖あり（results=1, code=閉鎖科目）
    '   　　   （results=2, code=両方の科目）
    '   　1: 閉鎖あり
    '   　2: 両方閉鎖
    '
    '備考：
    '-----------------------------------------------------------------------------------
    Public Function fnchkBothSyuusi( _
    ByVal kaiinnNo As String, ByVal edaban As String, _
    ByVal code1 As String, ByVal code2 As String, _
    ByRef codeSyuusi As String) _
    As Integer

        '------------------------------------------------------------
        ' ローカル変数定義
        '------------------------------------------------------------
        Dim result As Integer
        ' Each holds a fnchkSyuusiKamoku result: -1 error, 0 not flagged, or 1 or 2 depending on
        ' ZanKubun.
        Dim firstResult, secondResult As Integer
        '------------------------------------------------------------

        'code1が閉鎖科目かチェック
        If code1 = "00" Or code1 = "" Or code1 = "0000" Then
            ' 00, 0000 and empty codes count as unset and are not looked up, so they never produce
            ' -1.
            firstResult = 0
        Else
            firstResult = fnchkSyuusiKamoku(kaiinnNo, edaban, code1)
        End If

        'code2が閉鎖科目かチェック
        If code2 = "00" Or code2 = "" Or code2 = "0000" Then
            secondResult = 0
        Else
            secondResult = fnchkSyuusiKamoku(kaiinnNo, edaban, code2)
        End If


        ' codeSyuusi is chosen before the status so that the Div check at the end can test its
        ' prefix. When both codes are flagged and Zeikubun = 1, a code whose result is 1 is
        ' preferred, code1 first; otherwise code1 is taken.
        If (firstResult = 1 Or firstResult = 2) And _
            (secondResult = 1 Or secondResult = 2) Then
            '両方が閉鎖科目

            If commonApp.objKaiinn.Zeikubun = 1 Then
                '消費税３区分

                If firstResult = 1 And secondResult = 1 Then
                    '売掛金、買掛金等は警告する
                    codeSyuusi = code1
                ElseIf firstResult = 1 Then
                    codeSyuusi = code1
                ElseIf secondResult = 1 Then
                    codeSyuusi = code2
                Else
                    ' 例）1521←まとめの科目はエラーにしない
                    codeSyuusi = code1
                End If

            Else

                codeSyuusi = code1
            End If

        ElseIf firstResult = 1 Or firstResult = 2 Then
            codeSyuusi = code1
        ElseIf secondResult = 1 Or secondResult = 2 Then
            codeSyuusi = code2
        ElseIf firstResult = -1 Or secondResult = -1 Then
            ' An error on either side with no flagged code leaves codeSyuusi empty; when nothing
            ' is flagged and no error occurred, code1 is handed back anyway.
            codeSyuusi = ""
        Else
            codeSyuusi = code1
        End If

        ' Under Zeikubun = 1 only a result of 1 counts, so 2s alone give 0; under Zeikubun = 2
        ' both 1 and 2 count. For example, first 2 and second 1 gives status 1 with codeSyuusi =
        ' code2 under Zeikubun 1, and status 2 with codeSyuusi = code1 under Zeikubun 2. Any other
        ' Zeikubun returns 0 but still sets codeSyuusi.
        If commonApp.objKaiinn.Zeikubun = 1 Then
            '消費税３区分

            If firstResult = -1 Or secondResult = -1 Then
                ' An error on either code outranks any flag.
                result = -1
            ElseIf firstResult = 1 And secondResult = 1 Then
                result = 2
            ElseIf firstResult = 1 Then
                result = 1
            ElseIf secondResult = 1 Then
                result = 1
            Else
                result = 0
            End If

            '20080128
            If commonApp.objKaiinn.Div = 0 And (Left(codeSyuusi, 2) = "56" Or Left(codeSyuusi, 2) = "58") Then
                ' With Div = 0, a chosen code starting with 56 or 58 clears the status. This is
                ' the same exemption fnchkSyuusiKamoku applies per code, here applied only under
                ' Zeikubun = 1.
                result = 0
            End If

        ElseIf commonApp.objKaiinn.Zeikubun = 2 Then
            '消費税３区分

            If firstResult = -1 Or secondResult = -1 Then
                result = -1
            ElseIf (firstResult = 1 Or firstResult = 2) And (secondResult = 1 Or secondResult = 2) Then
                result = 2
            ElseIf firstResult = 1 Or firstResult = 2 Then
                result = 1
            ElseIf secondResult = 1 Or secondResult = 2 Then
                result = 1
            Else
                result = 0
            End If

        Else

            'どちらとも違う場合

            result = 0
        End If

        ' Zeikubun 1 yields -1, 0, 1 or 2, and Zeikubun 2 yields the same set; the caller reads
        ' codeSyuusi alongside it.
        Return result
    End Function

    '-----------------------------------------------------------------------------------
    '機能：両者とも相手先のある科目かをチェックする。()
    '
    '引数：
    '   (In)     kaiinNo ：チェックする会員番号
    '   (In)	 edaban  ：チェックする枝番
    '   (In)     code1	 ：科目コード１
    '   (In)     code1	 ：科目コード２
    '
    '戻り値：
    '   -1: エラー終了（still）
    '   　0: 両科目相手先なし（still）
    '   　1: どちらか１つの科目が相手先あり（still）
    '   　2: 両科目相手先あり（still）
    '
    '備考：省略値を指定する場合は何も書かない('',,)。
    '-----------------------------------------------------------------------------------
    Public Function fnchkBothAitesaki(ByVal kaiinnNo As String, ByVal kaiinnEdaban As String, ByVal code1 As String, ByVal code2 As String, ByRef aitecode As String) As Integer

        '------------------------------------------------------------
        ' ローカル変数定義
        '------------------------------------------------------------
        Dim cn As New OleDbConnection   'ADO接続オブジェクト
        Dim cm As OleDbCommand          'ADOコマンドオブジェクト
        Dim rd As OleDbDataReader       'ADOデータセットオブジェクト
        Dim strSQL As String            'SQL文格納用
        Dim kamokuCd As String          '科目コード検索値

        ' Per-code results: -1 query error, 0 code unset or no counterparty row, 1 at least one
        ' row found.
        Dim res1, res2 As Integer

        '------------------------------------------------------------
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
        '------------------------------------------------------------
        '相手先科目かチェックする（code1）
        '------------------------------------------------------------
        If code1 = "00" Or code1 = "" Or code1 = "0000" Then
            res1 = 0
        Else
            ' The query and the Div = 1 remapping of 56 and 35 codes to the 5500 to 5599 range
            ' repeat fnchkAiteAriKamoku, so all three copies must be changed together.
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

            '20080126
            If commonApp.objKaiinn.Div = 1 And (Left(code1, 2) = "56" Or Left(code1, 2) = "35") Then
                If Right(code1, 2) = "00" Then
                    strSQL = strSQL & " And (KAMOKU_CD >= 5500 and KAMOKU_CD <= 5599)"
                    kamokuCd = Nothing
                Else
                    strSQL = strSQL & " And KAMOKU_CD = ?"
                    kamokuCd = "55" & Right(code1, 2)
                End If
            Else
                strSQL = strSQL & " And KAMOKU_CD = ?"
                kamokuCd = code1
            End If

            Try

                '接続
                cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
                Call cn.Open()
                '------------------------------------------------------------

                cm = New OleDbCommand(strSQL, cn)
                ' A non-numeric key makes CDbl throw inside the Try, which gives -1 for this code
                ' only; the second code is still checked.
                cm.Parameters.AddWithValue("?", CDbl(kaiinnNo))
                cm.Parameters.AddWithValue("?", CDbl(kaiinnEdaban))
                If kamokuCd IsNot Nothing Then
                    cm.Parameters.AddWithValue("?", CDbl(kamokuCd))
                End If
                rd = cm.ExecuteReader

                If rd.Read = False Then
                    'データがない
                    res1 = 0
                Else
                    '存在する
                    res1 = 1
                End If

            Catch ex As Exception
                MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                res1 = -1
            Finally
                '閉じる
                If cn.State = ConnectionState.Open Then
                    ' The Finally closes the connection after each code, so the same cn can be
                    ' opened again for code2.
                    cn.Close()
                End If
            End Try
        End If

        '------------------------------------------------------------
        '相手先科目かチェックする（code2）
        '------------------------------------------------------------
        If code2 = "00" Or code2 = "" Or code2 = "0000" Then
            res2 = 0
        Else
            ' Same query for code2, reusing strSQL and kamokuCd.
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

            '20080126
            If commonApp.objKaiinn.Div = 1 And (Left(code2, 2) = "56" Or Left(code2, 2) = "35") Then
                If Right(code2, 2) = "00" Then
                    strSQL = strSQL & " And (KAMOKU_CD >= 5500 and KAMOKU_CD <= 5599)"
                    kamokuCd = Nothing
                Else
                    strSQL = strSQL & " And KAMOKU_CD = ?"
                    kamokuCd = "55" & Right(code2, 2)
                End If
            Else
                strSQL = strSQL & " And KAMOKU_CD = ?"
                kamokuCd = code2
            End If

            Try

                '接続
                cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
                Call cn.Open()
                '------------------------------------------------------------

                cm = New OleDbCommand(strSQL, cn)
                cm.Parameters.AddWithValue("?", CDbl(kaiinnNo))
                cm.Parameters.AddWithValue("?", CDbl(kaiinnEdaban))
                If kamokuCd IsNot Nothing Then
                    cm.Parameters.AddWithValue("?", CDbl(kamokuCd))
                End If
                rd = cm.ExecuteReader

                If rd.Read = False Then
                    'データがない
                    res2 = 0
                Else
                    '存在する
                    res2 = 1
                End If

            Catch ex As Exception
                MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                res2 = -1

            Finally
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If

            End Try
        End If

        ' A found counterparty outranks an error on the other code: res1 = 1 with res2 = -1
        ' returns 1 and aitecode = code1. aitecode holds the padded code only when exactly one
        ' side has a row; it is empty for 2, 0 and -1.
        If res1 = 1 And res2 = 1 Then
            fnchkBothAitesaki = 2
            aitecode = ""
        ElseIf res1 = 1 Then
            fnchkBothAitesaki = 1
            aitecode = code1
        ElseIf res2 = 1 Then
            fnchkBothAitesaki = 1
            aitecode = code2
        ElseIf res1 = -1 Or res2 = -1 Then
            fnchkBothAitesaki = -1
            aitecode = ""
        Else
            fnchkBothAitesaki = 0
            aitecode = ""
        End If

        '閉じる
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If


    End Function


End Module
