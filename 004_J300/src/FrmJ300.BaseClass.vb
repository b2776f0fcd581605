Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FrmJ300
    Inherits System.Windows.Forms.Form

    '****************************************************
    '*  画面デザイン(InitializeComponent部分コード記述)
    '****************************************************
End Class
