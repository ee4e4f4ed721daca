''' <summary>The program's globals that the report reads; the program's form (here its caller) fills them.</summary>
Public Module modGlobal
    '明細データ（TENPO, TANA, JAN, KOSU, DKIN, DKEI）
    Public gdtbMain As DataTable
    '店舗（主キー TENPO, NM）
    Public gdtbTenpo As DataTable
    'TotalPage出力有無
    Public gintIniTotalPage As Integer
    Public gintIni下代表示 As Integer
    Public gintIni会社 As Integer
    Public gHeaderTitle As String
    Public gstrPGMID As String
    Public gstrVER As String
    Public gobjCommDB As clsCommDB
    Public gobjSyohn As New clsSyohn
    Public gcntFP As New cntFP
    '帳票ヘッダー項目（添え字1から）
    Public gudt帳票ヘッダー項目Data() As udt帳票ヘッダー項目

    Public Structure udt帳票ヘッダー項目
        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
    End Structure
End Module
