' Stands in for DataDynamics.ActiveReports.Toolbar: the report viewer's toolbar buttons, their
' collection and the click event's arguments.
Namespace Global.DataDynamics.ActiveReports.Toolbar

    Public Enum ButtonStyle
        Text
        Separator
    End Enum

    Public Class Button
        Public Caption As String = ""
        Public ToolTip As String = ""
        Public ButtonStyle As ButtonStyle = ButtonStyle.Text
        Public Id As Integer
    End Class

    ''' <summary>The viewer's tools in toolbar order; every change redraws the toolbar.</summary>
    Public Class ToolCollection
        Inherits System.Collections.ObjectModel.Collection(Of Button)

        Friend Changed As Action = Sub()
                                   End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Button)
            MyBase.InsertItem(index, item)
            Changed()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            Changed()
        End Sub
    End Class

    Public Class ToolClickEventArgs
        Inherits EventArgs

        Public ReadOnly Tool As Button

        Public Sub New(ByVal tool As Button)
            Me.Tool = tool
        End Sub
    End Class

End Namespace
