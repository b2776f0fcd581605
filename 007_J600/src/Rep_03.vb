Imports System.Data.OleDb
''' <summary>
''' 損益計算書: the report FrmJ600 prints or previews. Run reads REP_03, which FrmJ600 has just
''' filled, month by month (DENPYO_DATE_F) in SYLAL_NO order and lays each month out as one plain
''' text page of Document: a title, the period and trade name, the column captions, then one line
''' per row with the rule its LAYOUT_FLG asks for.
''' </summary>
Public Class Rep_03

    Private ReadOnly mDocument As New DataDynamics.ActiveReports.Document.Document("損益計算書")

    Public ReadOnly Property Document() As DataDynamics.ActiveReports.Document.Document
        Get
            Return mDocument
        End Get
    End Property

    Public Sub Run()
        Run(True)
    End Sub

    ''' <summary>Builds the pages. The flag changes nothing here: the pages are done when Run returns.</summary>
    Public Sub Run(ByVal flag As Boolean)
        Dim cn As New OleDbConnection
        Dim dr As OleDbDataReader
        Dim page As List(Of String) = Nothing
        Dim month As String = ""

        mDocument.Pages.Clear()
        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        cn.Open()
        dr = New OleDbCommand("Select * From REP_03 Order By DENPYO_DATE_F, SYLAL_NO", cn).ExecuteReader()
        Do While dr.Read()
            '---> 月が変わればページを改める(見出し: 期間、商号、項目名、罫線)
            If dr("DENPYO_DATE_F").ToString <> month Then
                month = dr("DENPYO_DATE_F").ToString
                page = New List(Of String)
                page.Add("")
                page.Add(Col(fnDate(dr, "F") & " ～ " & fnDate(dr, "T"), 60) & dr("SYOUGOU").ToString)
                page.Add(Space(5) & Col("科目", 20) & "    前月残高" & "        借方" & "        貸方" & "        残高")
                page.Add(New String("-"c, 73))
                mDocument.Pages.Add(page)
            End If
            page.AddRange(fnLines(dr))
        Loop
        cn.Close()

        '---> タイトルとページ番号
        For p As Integer = 0 To mDocument.Pages.Count - 1
            mDocument.Pages(p)(0) = Space(28) & "損　益　計　算　書" & Space(18) & (p + 1) & " / " & mDocument.Pages.Count
        Next
    End Sub

    ''' <summary>"令和08年1月1日" from the era, year, month and day columns of one end (F or T).</summary>
    Private Shared Function fnDate(ByVal dr As OleDbDataReader, ByVal fT As String) As String
        Return dr("NENGOU_" & fT).ToString & Format(CInt(dr("DENPYO_NEN_" & fT)), "00") & "年" _
             & CInt(dr("DENPYO_TUKI_" & fT)) & "月" & CInt(dr("DENPYO_HI_" & fT)) & "日"
    End Function

    ''' <summary>
    ''' One REP_03 row as lines: side-heading characters, account and the four amounts, then a
    ''' rule for LAYOUT_FLG 1 (dotted), 3 (perforation) and 9 (profit). Flag 6 is an empty line.
    ''' </summary>
    Private Shared Function fnLines(ByVal dr As OleDbDataReader) As List(Of String)
        Dim lines As New List(Of String)
        Dim layout As Integer = CInt(dr("LAYOUT_FLG"))
        If layout = 6 Then
            lines.Add("")
            Return lines
        End If
        lines.Add(Col(dr("TATE1").ToString, 2) & Col(dr("TATE2").ToString, 2) & " " & Col(dr("KAMOKU").ToString, 20) _
                  & Amt(dr("ZENZANDAKA")) & Amt(dr("KARIKATA")) & Amt(dr("KASIKATA")) & Amt(dr("ZANDAKA")))
        Select Case layout
            Case 1
                lines.Add(Space(5) & New String("."c, 68))
            Case 3
                lines.Add(Space(5) & New String("-"c, 68))
            Case 9
                lines.Add(Space(5) & New String("="c, 68))
        End Select
        Return lines
    End Function

    ''' <summary>Text cut or padded to a print width: a full-width character takes two columns.</summary>
    Private Shared Function Col(ByVal s As String, ByVal width As Integer) As String
        Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding(932)
        Do While sjis.GetByteCount(s) > width
            s = s.Substring(0, s.Length - 1)
        Loop
        Return s & Space(width - sjis.GetByteCount(s))
    End Function

    ''' <summary>An amount right-aligned in 12 columns with thousands separators; NULL prints blank.</summary>
    Private Shared Function Amt(ByVal v As Object) As String
        If IsDBNull(v) Then Return Space(12)
        Return Format(CDec(v), "#,##0").PadLeft(12)
    End Function

    Public Sub Dispose()
        mDocument.Pages.Clear()
    End Sub

End Class
