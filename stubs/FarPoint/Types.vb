' Stands in for the FarPoint Spread grid control: its small types (enums, cell types, event
' arguments, input map, print settings), only the members the suite calls.

Namespace FarPoint.Win

    Public Enum BevelBorderType
        Lowered
    End Enum

    Public Enum ButtonAlign
        Right
    End Enum

    Public Enum VisualStyles
        Off
    End Enum

    Public Class BevelBorder
        ''' <summary>
        ''' The border type argument is ignored and nothing is stored or drawn here, whereas the
        ''' FarPoint BevelBorder keeps the type it is given and paints a bevel of that kind.
        ''' </summary>
        Public Sub New(ByVal type As BevelBorderType)
        End Sub
    End Class

    ' The grid's own combo control; the code only tests the active control against it.
    Public Class FpCombo
        Inherits Control
    End Class

End Namespace

Namespace FarPoint.CalcEngine
    ' The code only imports this namespace.
    Public Class Unused
    End Class
End Namespace

Namespace FarPoint.Win.Spread.Model

    Public Enum ReferenceStyle
        A1
        R1C1
    End Enum

    Public Enum SelectionPolicy
        [Single]
    End Enum

    Public Enum SelectionUnit
        Row
    End Enum

End Namespace

Namespace FarPoint.Win.Spread.CellType

    Public Enum CharacterSet
        All
        AllIME
        Numeric
        KKana
        Kanji
        DoubleByte
        DBCSRestriction
        DBCSFull
    End Enum

    Public Enum EditorValue
        ItemData
    End Enum

    ' What the cell types have in common: the characters a user may type.
    Public MustInherit Class BaseCellType
        Friend Overridable Function Accepts(ByVal ch As Char) As Boolean
            Return True
        End Function
    End Class

    Public Class TextCellType
        Inherits BaseCellType
        Public Property CharacterSet As CharacterSet
        Public Property MaxLength As Integer = 255

        ''' <summary>
        ''' Only the Numeric character set limits typing here, to digits alone; every other set, the
        ''' Kana, Kanji and double-byte ones included, accepts any character, whereas FarPoint's
        ''' text cell restricts input to the chosen set.
        ''' </summary>
        Friend Overrides Function Accepts(ByVal ch As Char) As Boolean
            Return CharacterSet <> CharacterSet.Numeric OrElse Char.IsDigit(ch)
        End Function
    End Class

    Public Class NumberCellType
        Inherits BaseCellType
        Public Property DecimalPlaces As Integer
        Public Property MaximumValue As Double = 99999999999999.0
        Public Property MinimumValue As Double = -99999999999999.0
        Public Property Separator As String = ","
        Public Property ShowSeparator As Boolean

        Friend Overrides Function Accepts(ByVal ch As Char) As Boolean
            Return Char.IsDigit(ch) OrElse ch = "-"c OrElse ch = "."c OrElse ch = ","c
        End Function

        Friend Function Format(ByVal v As Object) As String
            Dim fmt As String = If(ShowSeparator, "#,##0", "0")
            If DecimalPlaces > 0 Then fmt &= "." & New String("0"c, DecimalPlaces)
            Return CDec(v).ToString(fmt).Replace(",", Separator)
        End Function

        ' The typed text as a number inside the limits; Nothing when it is empty or no number.
        Friend Function Parse(ByVal text As String) As Object
            Dim t As String = text.Replace(",", "").Trim()
            If t = "" OrElse Not IsNumeric(t) Then Return Nothing
            Dim d As Decimal = Math.Round(CDec(t), DecimalPlaces)
            If d > MaximumValue Then d = CDec(MaximumValue)
            If d < MinimumValue Then d = CDec(MinimumValue)
            Return d
        End Function
    End Class

    Public Class ComboBoxCellType
        Inherits BaseCellType
        Private mEditorValue As EditorValue
        Friend ValueIsItemData As Boolean
        Public Property ButtonAlign As FarPoint.Win.ButtonAlign
        Public Property Items As String()
        Public Property ItemData As String()

        Public Property EditorValue As EditorValue
            Get
                Return mEditorValue
            End Get
            Set(ByVal value As EditorValue)
                mEditorValue = value
                ValueIsItemData = True
            End Set
        End Property

        ' The index of the item a cell value stands for, or -1.
        Friend Function IndexOf(ByVal v As Object) As Integer
            If v Is Nothing OrElse Items Is Nothing Then Return -1
            Dim s As String = CStr(v)
            If ValueIsItemData AndAlso ItemData IsNot Nothing Then Return Array.IndexOf(ItemData, s)
            Return Array.IndexOf(Items, s)
        End Function

        Friend Function ValueAt(ByVal index As Integer) As Object
            If ValueIsItemData AndAlso ItemData IsNot Nothing AndAlso index < ItemData.Length Then Return ItemData(index)
            Return Items(index)
        End Function
    End Class

    Public Class MaskCellType
        Inherits BaseCellType
        Public Property Mask As String

        ''' <summary>
        ''' The Mask property is never consulted, so any digit or slash is accepted at any position;
        ''' FarPoint's mask cell instead checks each typed character against the mask pattern for
        ''' that position.
        ''' </summary>
        Friend Overrides Function Accepts(ByVal ch As Char) As Boolean
            Return Char.IsDigit(ch) OrElse ch = "/"c
        End Function
    End Class

    Public Class ButtonCellType
        Inherits BaseCellType
        Public Property Text As String = ""
        Public Property ButtonColor2 As Color
    End Class

End Namespace

Namespace FarPoint.Win.Spread

    Public Enum CellHorizontalAlignment
        Left
        Center
        Right
    End Enum

    Public Enum CellVerticalAlignment
        Center
    End Enum

    Public Enum VerticalPosition
        Top
        Center
        Bottom
        Nearest
    End Enum

    Public Enum OperationMode
        Normal
        [ReadOnly]
        RowMode
        SingleSelect
    End Enum

    Public Enum ScrollBarPolicy
        AsNeeded
        Never
        Always
    End Enum

    Public Enum HeaderAutoText
        Blank
    End Enum

    Public Enum InputMapMode
        WhenFocused
        WhenAncestorOfFocused
    End Enum

    Public Enum SpreadActions
        MoveToNextColumnWrap
    End Enum

    Public Enum PrintType
        CurrentPage
        CellRange
    End Enum

    Public Enum Centering
        Horizontal
    End Enum

    Public Enum SelectionBlockOptions
        Columns
    End Enum

    Public Enum ClipboardPasteOptions
        All
    End Enum

    Public Class CellClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Button As MouseButtons
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Public ReadOnly Property ColumnHeader As Boolean
        Public ReadOnly Property RowHeader As Boolean
        Public Property Cancel As Boolean

        Friend Sub New(ByVal button As MouseButtons, ByVal row As Integer, ByVal column As Integer,
                       ByVal columnHeader As Boolean, ByVal rowHeader As Boolean)
            Me.Button = button
            Me.Row = row
            Me.Column = column
            Me.ColumnHeader = columnHeader
            Me.RowHeader = rowHeader
        End Sub
    End Class

    Public Class LeaveCellEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Public ReadOnly Property NewRow As Integer
        Public ReadOnly Property NewColumn As Integer
        Public Property Cancel As Boolean

        Friend Sub New(ByVal row As Integer, ByVal column As Integer, ByVal newRow As Integer, ByVal newColumn As Integer)
            Me.Row = row
            Me.Column = column
            Me.NewRow = newRow
            Me.NewColumn = newColumn
        End Sub
    End Class

    Public Class ChangeEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer

        Friend Sub New(ByVal row As Integer, ByVal column As Integer)
            Me.Row = row
            Me.Column = column
        End Sub
    End Class

    Public Class EditorNotifyEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer

        Friend Sub New(ByVal row As Integer, ByVal column As Integer)
            Me.Row = row
            Me.Column = column
        End Sub
    End Class

    Public Class AdvanceEventArgs
        Inherits EventArgs
        Public Property Cancel As Boolean

        Friend Sub New()
        End Sub
    End Class

    Public Class ChildViewCreatedEventArgs
        Inherits EventArgs

        Friend Sub New()
        End Sub
    End Class

    Public Class Keystroke
        Friend ReadOnly Key As Keys

        Public Sub New(ByVal keyCode As Keys, ByVal modifiers As Keys)
            Key = keyCode Or modifiers
        End Sub
    End Class

    ' Keys bound to grid actions; the grid asks it what a key does.
    Public Class InputMap
        Friend ReadOnly Actions As New Dictionary(Of Keys, SpreadActions)

        Public Sub Put(ByVal keystroke As Keystroke, ByVal action As SpreadActions)
            Actions(keystroke.Key) = action
        End Sub
    End Class

    Public Class SortInfo
        Friend ReadOnly Index As Integer
        Friend ReadOnly Ascending As Boolean

        Public Sub New(ByVal index As Integer, ByVal ascending As Boolean)
            Me.Index = index
            Me.Ascending = ascending
        End Sub
    End Class

    Public Class GridLine
    End Class

    ' The frame drawn round the active cell.
    Public Class SolidFocusIndicatorRenderer
        Friend ReadOnly Color As Color
        Friend ReadOnly Thickness As Integer

        Public Sub New(ByVal color As Color, ByVal thickness As Integer)
            Me.Color = color
            Me.Thickness = thickness
        End Sub
    End Class

    Public Class PrintMargin
        Public Property Top As Integer
        Public Property Left As Integer
    End Class

    ' How a sheet is printed. Header codes: /l /c /r alignment, /n new line, /p page, /pc pages,
    ' /fz"n" font size, // a slash.
    Public Class PrintInfo
        Public Property Header As String = ""
        Public ReadOnly Property Margin As New PrintMargin
        Public Property PrintType As PrintType
        Public Property ColStart As Integer
        Public Property ColEnd As Integer = -1
        Public Property ShowBorder As Boolean
        Public Property ShowGrid As Boolean
        Public Property ShowPrintDialog As Boolean
        Public Property ShowRowHeaders As Boolean
        Public Property ShowColor As Boolean
        Public Property Centering As Centering
        Public Property Preview As Boolean
    End Class

    Public Class RowFilter
        Public Property AllString As String
        Public Property BlanksString As String
        Public Property NonBlanksString As String

        ' No filter is ever applied here: the code only clears filters.
        Public Function IsFiltered(ByVal column As Integer) As Boolean
            Return False
        End Function
    End Class

    Public Class SelectionModel
        Public Property SelectionPolicy As Model.SelectionPolicy
    End Class

    Public Class SheetModels
        Public ReadOnly Property Selection As New SelectionModel
    End Class

End Namespace
