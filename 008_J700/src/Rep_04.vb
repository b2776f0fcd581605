Imports System.Data.OleDb
''' <summary>
''' 貸借対照表: the report frmJ700 prints or previews. Run reads REP_04, which frmJ700 has just
''' filled, period by period (DENPYO_DATE) in SYLAL_NO order and lays each period out as one plain
''' text page of Document: a title, the date and trade name, the captions of the two sides, then
''' one line per row with the left (_01) and right (_02) account side by side, the last row (合計)
''' under a rule.
''' </summary>
Public Class Rep_04

    Private ReadOnly mDocument As New DataDynamics.ActiveReports.Document.Document("貸借対照表")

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
        Dim period As String = ""

        mDocument.Pages.Clear()
        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        cn.Open()
        dr = New OleDbCommand("Select * From REP_04 Order By DENPYO_DATE, SYLAL_NO", cn).ExecuteReader()
        Do While dr.Read()
            '---> 期間が変わればページを改める(見出し: 日付、商号、項目名、罫線)
            If dr("DENPYO_DATE").ToString <> period Then
                period = dr("DENPYO_DATE").ToString
                page = New List(Of String)
                page.Add("")
                page.Add(Col(dr("DENPYO_NENGO").ToString & Format(CInt(dr("DENPYO_NEN")), "00") & "年" _
                             & CInt(dr("DENPYO_TUKI")) & "月" & CInt(dr("DENPYO_HI")) & "日現在", 72) & dr("SYOGO").ToString)
                page.Add(Caption("資産の部") & " | " & Caption("負債・資本の部"))
                page.Add(New String("-"c, 131))
                mDocument.Pages.Add(page)
            End If
            page.Add(Side(dr, "01") & " | " & Side(dr, "02"))
        Loop
        cn.Close()

        '---> 合計(各期間の最終行)の前に罫線、タイトルとページ番号
        For p As Integer = 0 To mDocument.Pages.Count - 1
            page = mDocument.Pages(p)
            page.Insert(page.Count - 1, New String("-"c, 131))
            page(0) = Space(52) & "貸　借　対　照　表" & Space(42) & (p + 1) & " / " & mDocument.Pages.Count
        Next
    End Sub

    Private Shared Function Caption(ByVal side As String) As String
        Return Col(side, 16) & "    繰越残高" & "        借方" & "        貸方" & "        残高"
    End Function

    ''' <summary>One side of a row: account name and its four amounts.</summary>
    Private Shared Function Side(ByVal dr As OleDbDataReader, ByVal no As String) As String
        Return Col(dr("NAME_" & no).ToString, 16) & Amt(dr("ZENZAN_" & no)) & Amt(dr("KARI_" & no)) _
             & Amt(dr("KASI_" & no)) & Amt(dr("ZAN_" & no))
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
