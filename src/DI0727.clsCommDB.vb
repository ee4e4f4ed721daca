''' <summary>The program's database access.</summary>
Public Class clsCommDB
    '印刷SEQ
    Public mintPrintSEQ_999 As Integer
    'メッセージ
    Public mstrMsg_1 As String
    Private ReadOnly mcnn As SqliteConnection

    Public Sub New(ByVal strConnect As String)
        mcnn = New SqliteConnection(strConnect)
        mcnn.Open()
    End Sub

    ''' <summary>Runs the SQL with the values as @P0, @P1, … and returns the first column of its first row.</summary>
    Public Function fncScalar(ByVal strSQL As String, ByVal ParamArray objPrm() As Object) As Object
        Using cmd = mcnn.CreateCommand()
            cmd.CommandText = strSQL
            For intI = 0 To objPrm.Length - 1
                cmd.Parameters.AddWithValue("@P" & intI, objPrm(intI))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Reads the first message from intFrom to intTo into mstrMsg_1; False where there is none.</summary>
    Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
        Dim objMsg = fncScalar("SELECT MSG_1 FROM MSG WHERE MSG_NO BETWEEN @P0 AND @P1 ORDER BY MSG_NO", intFrom, intTo)
        If objMsg Is Nothing Then Return False
        mstrMsg_1 = CStr(objMsg)
        Return True
    End Function
End Class
