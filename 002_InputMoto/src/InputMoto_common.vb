Option Strict Off
Option Explicit On

''' <summary>
''' The program's shared state: the open ledger form, set in frmInputMoto_Load, through which
''' frmZeikubun, frmTekiyou_Moto and FrmKamokuItiran reach its grid and labels.
''' </summary>
Module InputMoto_common
    Public fMain As frmInputMoto
End Module
