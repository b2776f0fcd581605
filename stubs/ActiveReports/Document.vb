' Stands in for DataDynamics.ActiveReports.Document.Document, the report engine's finished document.
' A renderer is not rebuilt: a page is a list of plain text lines, filled by the suite's report
' classes (Rep_01 ...), shown by the Viewer, and "printed" into a text file in printed/ under the
' program folder, because the printer is a device this machine does not have.
Namespace Global.DataDynamics.ActiveReports.Document

    Public Class Document

        Private ReadOnly mName As String

        ''' <summary>The pages in order, each its text lines. The report classes fill it.</summary>
        Public ReadOnly Pages As New List(Of List(Of String))

        Public Sub New(ByVal name As String)
            mName = name
        End Sub

        ''' <summary>
        ''' Writes every page into printed/yyyyMMdd_HHmmss_fff_name.txt, pages parted by a form
        ''' feed. No dialog is shown and no thread started, whatever the three flags say.
        ''' </summary>
        Public Sub Print(ByVal withDialog As Boolean, ByVal withProgress As Boolean, ByVal onThread As Boolean)
            Dim folder As String = IO.Path.Combine(Application.StartupPath, "printed")
            IO.Directory.CreateDirectory(folder)
            Dim text As New System.Text.StringBuilder
            For i As Integer = 0 To Pages.Count - 1
                If i > 0 Then text.Append(vbFormFeed)
                For Each line As String In Pages(i)
                    text.Append(line).Append(vbLf)
                Next
            Next
            IO.File.WriteAllText(IO.Path.Combine(folder, Format(Now, "yyyyMMdd_HHmmss_fff") & "_" & mName & ".txt"), text.ToString())
        End Sub

    End Class

End Namespace
