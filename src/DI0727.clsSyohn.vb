''' <summary>The product lookup in the product master.</summary>
Public Class clsSyohn
    Public mintKaisya As Integer
    Public mintTenpo As Integer
    Public mlngCd As Long
    Public mstrSyohn_Name As String

    ''' <summary>Reads the name of the product mintKaisya, mintTenpo, mlngCd into mstrSyohn_Name; False where there is none.</summary>
    Public Function fncSyohn_Check() As Boolean
        Dim objNm = gobjCommDB.fncScalar("SELECT NM FROM SYOHN WHERE KAISYA = @P0 AND TENPO = @P1 AND CD = @P2", mintKaisya, mintTenpo, mlngCd)
        If objNm Is Nothing Then Return False
        mstrSyohn_Name = CStr(objNm)
        Return True
    End Function
End Class
