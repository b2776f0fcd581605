''' <summary>
''' Plain data records with public fields for a member, an account code and a tax category. The mail
''' form uses the member record through commonApp.objKaiinn, reading its year and both mail
''' addresses, and reloads it on every start.
''' </summary>
Public Class clsKaiinn
    '会員　情報
    Public KaiinnNo As String                '会員番号
    Public KaiinnSno As String                '会員枝番
    Public Div As Integer               '区分
    Public Out As Integer                '有効、無効
    Public Name As String                '会員名
    Public Add1 As String                '住所
    Public Add2 As String                '番地
    Public Syougou As String                '承継
    ''' <summary>
    ''' The year goes into both the archive file name and the mail subject.
    ''' </summary>
    Public Nen As Integer               '選択年度
    Public Kisyunbi As Integer                '締め日
    ''' <summary>
    ''' Mailk and Mailj trade places as To and From, depending on the first command-line argument.
    ''' </summary>
    Public Mailk As String                '事務所メールアドレス
    Public Mailj As String                '会員メールアドレス
    '年度　情報
    Public Zeikubun As Integer
    Public Zeilock As Integer
End Class


Public Class clsKamoku
    '会員　情報
    Public KaiinnNo As String                '会員番号
    Public KaiinnSno As String                '会員枝番
    Public MKamoku_cd As String              '主科目コード
    Public Kamoku_cd As String                '科目コード
    Public Hojyo_cd As String                '補助コード
    Public Kamoku_Name As String                '科目名
    ''' <summary>
    ''' The mail form creates this record new in frmJ900_Load, and none of the code here reads its
    ''' fields.
    ''' </summary>
    Public ZanKubun As Integer
    Public Hojyo As Integer                '有効、無効
    Public Kisyuzan As Decimal
    Public Inpgno As Integer
    Public TaiGno As Integer
    Public SonGno As Integer
    Public SyuGno As Integer
    Public InpName As String
    Public TaiName As String
    Public SonName As String
    Public SyuName As String
    Public Yobi1 As Integer
    Public Yobi2 As Integer
    Public Yobi3 As Integer
    Public Yobi4 As Integer
    Public Yobi5 As Integer

    '年度　科目
    Public ZeiKubun As Integer

End Class

Public Class clsZeikubun
    Public KaiinnNo As String               '会員番号
    Public KaiinnZeikubun As Integer        '免税事業者（1)
    Public Zeikubun_cd As Integer
    Public zeikubunMeisyou As String
End Class
