' Declares the designer half of a Windows Forms form: the control fields, the constructor and the
' disposal override, plus a handful of class-level state fields. The constructor hands all control
' creation to InitializeComponent. Dispose releases the components container first and then the
' base form. The form holds three FarPoint Spread grids, each paired with its own SheetView, along
' with tab pages, combo boxes, text boxes, buttons, labels, two context menus and a colour dialog.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.CalcEngine

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmJ300
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The constructor does nothing except call InitializeComponent. The control fields below are
    ''' not assigned here, so any extra setup must come after that call.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure MyBase.Dispose still runs when disposing the components
        ' container throws an exception.
        Try
            ' When disposing is False, the call comes from finalization, so the managed container
            ' is left alone. The container is also skipped when no component was ever registered
            ' and it is still Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers bound with Handles follow whatever instance the field holds.
    ''' Assigning a new control to one of these fields moves its handlers to that control.
    ''' </summary>
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSNo As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbHyoujiHani As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Each FpSpread is declared next to the SheetView it shows, and the two fields are used as a
    ''' pair.
    ''' </summary>
    Friend WithEvents sprdNikkei As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprdNikkei_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents cmbNen As System.Windows.Forms.ComboBox
    Friend WithEvents cmdConf As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblZeikubun As System.Windows.Forms.Label
    Friend WithEvents lblOut As System.Windows.Forms.Label
    Friend WithEvents lblDiv As System.Windows.Forms.Label
    Friend WithEvents lblKaiinnSimei As System.Windows.Forms.Label
    Friend WithEvents lblKaiinnNo As System.Windows.Forms.Label
    Friend WithEvents lblZenGenkinZandaka As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents sprdFurikae As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprdFurikae_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents lblNen As System.Windows.Forms.Label
    Friend WithEvents lblSyougou As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents lblHonGenkinZandaka As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdUp As System.Windows.Forms.Button
    Friend WithEvents cmdEnd As System.Windows.Forms.Button
    Friend WithEvents cmbKajiSyouhi As System.Windows.Forms.ComboBox
    Friend WithEvents lblKajiTitle As System.Windows.Forms.Label
    Friend WithEvents lblKajiSyouhiMeisai As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSyutuGenkin As System.Windows.Forms.Label
    Friend WithEvents lblNyuGenkin As System.Windows.Forms.Label
    Friend WithEvents txtDenpyouTukihi As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmdListDisp As System.Windows.Forms.Button
    Friend WithEvents cmdNikkeiPrint As System.Windows.Forms.Button
    Friend WithEvents cmdDel As System.Windows.Forms.Button
    Friend WithEvents txtKajiSyouhi As System.Windows.Forms.TextBox
    Friend WithEvents cmdKensaku As System.Windows.Forms.Button
    Friend WithEvents pnlKamokuItiran As System.Windows.Forms.Panel
    Friend WithEvents sprdKamokuItiran As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprdKamokuItiran_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents cmdCommandTouroku As System.Windows.Forms.Button
    Friend WithEvents cmdDelRow As System.Windows.Forms.Button
    Friend WithEvents chkDispCommad As System.Windows.Forms.CheckBox
    Friend WithEvents cmdCommandList As System.Windows.Forms.Button
    Friend WithEvents cmdSort As System.Windows.Forms.Button
    Friend WithEvents cmdSortClr As System.Windows.Forms.Button
    Friend WithEvents cmdCloseItiran As System.Windows.Forms.Button
    Friend WithEvents cmdPrintFurikae As System.Windows.Forms.Button

    ''' <summary>
    ''' Fields declared with Dim at class level are Private. Until they are assigned, the Integer
    ''' fields start at 0, the Boolean starts at False and the String starts as Nothing.
    ''' </summary>
    Dim cmdstr As String
    ''' <summary>
    ''' This flag and the next one are Public, unlike the other state fields, so code outside this
    ''' class can read or set them.
    ''' </summary>
    Public gChangeItemF As Integer '科目表示変更フラグ
    Public gChangeKamokuCodeF As Integer '科目変更フラグ
    Dim igChangeTab As Integer
    Dim glInpRow As Integer
    Dim glOutRow As Integer

    Dim gAccessStatus As Integer

    Dim KensakuFlg As Integer
    ''' <summary>
    ''' gHeaderClick is the only Boolean among the state fields. The other flags are Integers, so
    ''' their meanings are set by whatever values the form's code stores in them.
    ''' </summary>
    Dim gHeaderClick As Boolean
End Class
