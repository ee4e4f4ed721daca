''' <summary>The progress display.</summary>
Public Class cntFP
    '(0) 最大値 (1) 現在値
    Public mcntFPintPbar(1) As Integer

    Public Sub cntsubFP_Disp(ByVal intKind As Integer)
        Console.WriteLine(mcntFPintPbar(1) & "/" & mcntFPintPbar(0))
    End Sub
End Class
