Imports System.Data.OleDb
''' <summary>
''' 月別収支集計表: the report frmJ800 prints or previews. Run reads REP_05, which frmJ800 has just
''' filled with the first half-year and then the second, in SYLAL_NO order. The table holds no
''' header values, so the year comes from frmJ800.swnengou, the trade name from objKaiinn.Syougou
''' and the month captions from objKaiinn.Kisyunbi. Each half is one plain text page of Document;
''' the first half ends with its 概算利益 row.
''' </summary>
Public Class Rep_05

    Private ReadOnly mDocument As New DataDynamics.ActiveReports.Document.Document("月別収支集計表")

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
        Dim newPage As Boolean = True

        mDocument.Pages.Clear()
        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        cn.Open()
        dr = New OleDbCommand("Select * From REP_05 Order By SYLAL_NO", cn).ExecuteReader()
        Do While dr.Read()
            '---> 前半、後半でページを改める(見出し: 年、商号、月の項目名、罫線)
            If newPage Then
                page = New List(Of String)
                page.Add("")
                page.Add(Col(frmJ800.swnengou, 14) & objKaiinn.Syougou)
                page.Add(Col("科目", 16) & fnMonths(mDocument.Pages.Count) & "          計" & "        累計")
                page.Add(New String("-"c, 112))
                mDocument.Pages.Add(page)
                newPage = False
            End If
            '---> 合計行(LAYOUT_FLG 3)の前に罫線(見出しの罫線の直後を除く)
            If CInt(dr("LAYOUT_FLG")) = 3 And page.Count > 4 Then page.Add(New String("-"c, 112))
            page.Add(Col(dr("KAMOKU").ToString, 16) & Amt(dr("KINGAKU1")) & Amt(dr("KINGAKU2")) & Amt(dr("KINGAKU3")) _
                     & Amt(dr("KINGAKU4")) & Amt(dr("KINGAKU5")) & Amt(dr("KINGAKU6")) & Amt(dr("KINGAKUMT")) & Amt(dr("KINGAKURT")))
            If Trim(dr("KAMOKU").ToString) = "概算利益" Then newPage = True
        Loop
        cn.Close()

        '---> タイトルとページ番号
        For p As Integer = 0 To mDocument.Pages.Count - 1
            mDocument.Pages(p)(0) = Space(44) & "月　別　収　支　集　計　表" & Space(33) & (p + 1) & " / " & mDocument.Pages.Count
        Next
    End Sub

    ''' <summary>The six month captions of a half (0 or 1), counted from the fiscal start month.</summary>
    Private Shared Function fnMonths(ByVal half As Integer) As String
        Dim s As String = ""
        For k As Integer = 0 To 5
            s = s & Col(((objKaiinn.Kisyunbi \ 100 - 1 + half * 6 + k) Mod 12 + 1) & "月", 12, True)
        Next
        Return s
    End Function

    ''' <summary>Text cut or padded to a print width, a full-width character taking two columns; right-aligned when asked.</summary>
    Private Shared Function Col(ByVal s As String, ByVal width As Integer, Optional ByVal right As Boolean = False) As String
        Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding(932)
        s = If(s, "")
        Do While sjis.GetByteCount(s) > width
            s = s.Substring(0, s.Length - 1)
        Loop
        If right Then Return Space(width - sjis.GetByteCount(s)) & s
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
