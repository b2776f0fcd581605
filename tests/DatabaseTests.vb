Imports Xunit
Imports JB00

' The member lookup and balances every part starts with, and the stand-in's transactions, through the
' commonApp module as a program compiles it (here 001_JB00's).
Public Class DatabaseTests
    <Fact>
    Public Sub MemberLookupFirstRowAndBranch()
        If RanInProgramFolder(Me) Then Return
        objKaiinn = New clsKaiinn
        Assert.Equal(0, fnApp_GetKaiinnInfo("", ""))
        Assert.Equal("00001", objKaiinn.KaiinnNo)
        Assert.Equal(2026, objKaiinn.Nen)
        Assert.Equal(0, fnApp_GetKaiinnInfo("00001", "2"))
        Assert.Equal(1, objKaiinn.Div)
        Assert.Equal("商号2", objKaiinn.Syougou)
        Assert.Equal(1, fnApp_GetKaiinnInfo("00001", "9"))
    End Sub

    <Fact>
    Public Sub CashBalanceBeforeADate()
        If RanInProgramFolder(Me) Then Return
        Journal(20260110, 1100, 5501, 50000)
        Journal(20260120, 5900, 1100, 12000)
        Journal(20260301, 1100, 5501, 7000)
        Execute("UPDATE MST_KAMOKU SET KAMOKU_KISYUZAN = 1000 WHERE KAIINN_SNO = 1 AND MKAMOKU_CD = 1100")
        objKaiinn = New clsKaiinn : objKamoku = New clsKamoku
        fnApp_GetKaiinnInfo("", "")
        Dim kari, kasi, zan As Decimal
        Assert.Equal(0, fnApp_ZenZan("1", "1100", "20260301", kari, kasi, zan, 0))
        Assert.Equal(50000D, kari)
        Assert.Equal(12000D, kasi)
        Assert.Equal(39000D, zan)
    End Sub

    ' A write rolled back (twice, as the error paths do) leaves nothing; a committed one is seen by the next
    ' lookup, while a reader stays open on another connection.
    <Fact>
    Public Sub TransactionsWhileAReaderIsOpen()
        If RanInProgramFolder(Me) Then Return
        Dim asm = GetType(frmJB00).Assembly
        Dim cs = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        Dim reading As Object = Activator.CreateInstance(asm.GetType("System.Data.OleDb.OleDbConnection"))
        reading.ConnectionString = cs
        reading.Open()
        Dim reader As Object = Activator.CreateInstance(asm.GetType("System.Data.OleDb.OleDbCommand"), "Select MKAMOKU_CD From MST_KAMOKU Where KAIINN_NO = 00001", reading).ExecuteReader()
        Assert.True(reader.Read())
        For Each commit In {False, True}
            Dim cn As Object = Activator.CreateInstance(asm.GetType("System.Data.OleDb.OleDbConnection"))
            cn.ConnectionString = cs
            cn.Open()
            Dim tran As Object = cn.BeginTransaction()
            Dim cmd As Object = Activator.CreateInstance(asm.GetType("System.Data.OleDb.OleDbCommand"), "Insert Into DAT_SIWAKE (KAIINN_NO,KAIINN_SNO,DENPYO_DATE,KARI_MKAMOKU_CD,KASI_MKAMOKU_CD,DENPYO_KINGAKU) Values (?,?,?,?,?,?)", cn)
            cmd.Transaction = tran
            For Each v In New Object() {"00001", "1", "20260105", 1100, 5501, 300D}
                cmd.Parameters.AddWithValue("?", v)
            Next
            Assert.Equal(1, cmd.ExecuteNonQuery())
            If commit Then tran.Commit() Else tran.Rollback() : tran.Rollback()
            cn.Close()
            Assert.True(reader.Read())
        Next
        reading.Close()
        objKaiinn = New clsKaiinn : objKamoku = New clsKamoku
        fnApp_GetKaiinnInfo("", "")
        Dim kari, kasi, zan As Decimal
        fnApp_ZenZan("1", "1100", "20261231", kari, kasi, zan, 0)
        Assert.Equal(300D, kari)
    End Sub
End Class
