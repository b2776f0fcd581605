' Stands in for DataDynamics.ActiveReports.Viewer: the report viewer control of the preview form.
' A renderer is not rebuilt: the control shows the Document's pages as plain text lines in a
' monospace font, one page at a time, under a toolbar of 24 stock tools that work on those pages
' (contents, print to printed/, copy, page moves, zoom; the last one, page setup, does nothing).
' Every tool click, stock or added by the program, is raised as ToolClick.
Imports AR = DataDynamics.ActiveReports

Namespace Global.DataDynamics.ActiveReports.Viewer

    Public Enum ViewType
        Normal
    End Enum

    Public Class Viewer
        Inherits UserControl

        Public Event ToolClick(ByVal sender As Object, ByVal e As AR.Toolbar.ToolClickEventArgs)

        Public ReadOnly ReportViewer As New PageView(Me)
        Public ReadOnly TableOfContents As New Contents
        Public TabTitleLength As Integer
        Public ReadOnly Toolbar As New ViewerToolbar

        Private Shared ReadOnly StockCaptions() As String = {"目次", "-", "印刷", "コピー", "-", "先頭ページ", "前ページ", "次ページ", "最終ページ", "-", _
            "拡大", "縮小", "-", "25%", "50%", "75%", "100%", "125%", "150%", "200%", "300%", "400%", "-", "ページ設定"}
        Private ReadOnly stock As New List(Of AR.Toolbar.Button)
        Private ReadOnly pageBox As New TextBox With {.Multiline = True, .ReadOnly = True, .WordWrap = False, .ScrollBars = ScrollBars.Both, .BackColor = Color.White, .TabStop = False, .Dock = DockStyle.Fill}
        Private ReadOnly tocPanel As New Panel With {.Dock = DockStyle.Left, .Visible = False}
        Private ReadOnly tocList As New ListBox With {.Dock = DockStyle.Fill}
        Private ReadOnly tocLabel As New Label With {.Dock = DockStyle.Top}
        Private ReadOnly pageLabel As New ToolStripLabel
        Private mDocument As AR.Document.Document
        Private zoom As Integer = 100

        Public Sub New()
            tocPanel.Controls.Add(tocList)
            tocPanel.Controls.Add(tocLabel)
            Controls.Add(pageBox)
            Controls.Add(tocPanel)
            Controls.Add(Toolbar.Strip)
            For i As Integer = 0 To StockCaptions.Length - 1
                Dim tool As New AR.Toolbar.Button With {.Caption = StockCaptions(i), .ToolTip = StockCaptions(i), .Id = i + 1}
                If tool.Caption = "-" Then tool.ButtonStyle = AR.Toolbar.ButtonStyle.Separator
                stock.Add(tool)
                Toolbar.Tools.Add(tool)
            Next
            Toolbar.Tools.Changed = AddressOf BuildStrip
            BuildStrip()
            SetZoom(100)
            AddHandler tocList.SelectedIndexChanged, Sub() If tocList.SelectedIndex >= 0 Then ReportViewer.CurrentPage = tocList.SelectedIndex
        End Sub

        Public Property Document() As AR.Document.Document
            Get
                Return mDocument
            End Get
            Set(ByVal value As AR.Document.Document)
                mDocument = value
                tocList.Items.Clear()
                For i As Integer = 1 To value.Pages.Count
                    tocList.Items.Add(i & " ページ")
                Next
                ReportViewer.CurrentPage = 0
            End Set
        End Property

        ''' <summary>Shows the current page, kept within the document's pages.</summary>
        Friend Sub ShowPage()
            Dim count As Integer = If(mDocument Is Nothing, 0, mDocument.Pages.Count)
            ReportViewer.Current = Math.Max(0, Math.Min(ReportViewer.Current, count - 1))
            pageBox.Text = If(count = 0, "", String.Join(vbCrLf, mDocument.Pages(ReportViewer.Current).ToArray()))
            pageBox.Select(0, 0)
            pageLabel.Text = If(count = 0, 0, ReportViewer.Current + 1) & " / " & count
        End Sub

        Private Sub BuildStrip()
            Toolbar.Strip.Items.Clear()
            For Each tool As AR.Toolbar.Button In Toolbar.Tools
                If tool.ButtonStyle = AR.Toolbar.ButtonStyle.Separator Then
                    Toolbar.Strip.Items.Add(New ToolStripSeparator)
                Else
                    Dim item As New ToolStripButton(tool.Caption) With {.ToolTipText = tool.ToolTip, .Tag = tool}
                    AddHandler item.Click, AddressOf Tool_Click
                    Toolbar.Strip.Items.Add(item)
                End If
            Next
            Toolbar.Strip.Items.Add(pageLabel)
        End Sub

        Private Sub Tool_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim tool As AR.Toolbar.Button = CType(CType(sender, ToolStripItem).Tag, AR.Toolbar.Button)
            Dim k As Integer = stock.IndexOf(tool)
            Select Case If(k < 0, "", StockCaptions(k))
                Case "目次"
                    tocLabel.Text = TableOfContents.Text
                    tocPanel.Width = TableOfContents.Width
                    tocPanel.Visible = Not tocPanel.Visible
                Case "印刷"
                    If mDocument IsNot Nothing Then mDocument.Print(True, True, False)
                Case "コピー"
                    If pageBox.TextLength > 0 Then Clipboard.SetText(pageBox.Text)
                Case "先頭ページ" : ReportViewer.CurrentPage = 0
                Case "前ページ" : ReportViewer.CurrentPage -= 1
                Case "次ページ" : ReportViewer.CurrentPage += 1
                Case "最終ページ" : ReportViewer.CurrentPage = Integer.MaxValue
                Case "拡大" : SetZoom(zoom + 25)
                Case "縮小" : SetZoom(zoom - 25)
                Case "ページ設定"   ' pages are text lines here: nothing to set up
                Case Else
                    If k >= 0 Then SetZoom(CInt(Val(StockCaptions(k))))
            End Select
            RaiseEvent ToolClick(Me, New AR.Toolbar.ToolClickEventArgs(tool))
        End Sub

        Private Sub SetZoom(ByVal percent As Integer)
            zoom = Math.Max(25, Math.Min(400, percent))
            ' An even pixel size keeps a half-width character a whole number of pixels wide, so columns stay in line.
            pageBox.Font = New Font(PageFamily(), 2 * Math.Max(2, CInt(7 * zoom / 100)), GraphicsUnit.Pixel)
            PerformLayout()   ' Mono shrinks the box to one line on a new font; this docks it back
        End Sub

        ''' <summary>A monospace family with Japanese glyphs twice as wide as the others, so that columns line up.</summary>
        Private Shared Function PageFamily() As FontFamily
            For Each name As String In New String() {"ＭＳ ゴシック", "IPAGothic"}
                Try
                    Return New FontFamily(name)
                Catch ex As ArgumentException
                End Try
            Next
            Return FontFamily.GenericMonospace
        End Function

    End Class

    ''' <summary>The viewer's page settings; setting CurrentPage (0 = first) shows that page.</summary>
    Public Class PageView
        Private ReadOnly owner As Viewer
        Friend Current As Integer
        Public MultiplePageCols As Integer
        Public MultiplePageRows As Integer
        Public ViewType As ViewType

        Friend Sub New(ByVal owner As Viewer)
            Me.owner = owner
        End Sub

        Public Property CurrentPage() As Integer
            Get
                Return Current
            End Get
            Set(ByVal value As Integer)
                Current = value
                owner.ShowPage()
            End Set
        End Property
    End Class

    ''' <summary>The caption and width of the contents pane (one entry per page).</summary>
    Public Class Contents
        Public Text As String = ""
        Public Width As Integer = 200
    End Class

    Public Class ViewerToolbar
        Friend ReadOnly Strip As New ToolStrip With {.Dock = DockStyle.Top, .LayoutStyle = ToolStripLayoutStyle.Flow}
        Public ReadOnly Tools As New AR.Toolbar.ToolCollection

        Public Property Font() As Font
            Get
                Return Strip.Font
            End Get
            Set(ByVal value As Font)
                Strip.Font = value
            End Set
        End Property
    End Class

End Namespace
