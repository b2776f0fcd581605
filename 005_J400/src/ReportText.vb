''' <summary>
''' Text layout shared by the report classes (Rep_01 … Rep_092), linked into each program that
''' previews, as FrmPreview is.
''' </summary>
Module ReportText

    ''' <summary>A text cut or padded to a print width counted in Shift-JIS bytes, so that a full-width character takes two columns.</summary>
    Function Col(ByVal s As String, ByVal width As Integer, Optional ByVal right As Boolean = False) As String
        Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding(932)
        s = If(s, "")
        Do While sjis.GetByteCount(s) > width
            s = s.Substring(0, s.Length - 1)
        Loop
        If right Then Return Space(width - sjis.GetByteCount(s)) & s
        Return s & Space(width - sjis.GetByteCount(s))
    End Function

    ''' <summary>An amount right-aligned in 12 columns with thousands separators; NULL (and 0 when asked) prints blank.</summary>
    Function Amt(ByVal v As Object, Optional ByVal blankZero As Boolean = False) As String
        If IsDBNull(v) OrElse (blankZero AndAlso CDec(v) = 0) Then Return Space(12)
        Return Format(CDec(v), "#,##0").PadLeft(12)
    End Function

End Module
