' Stand-in for the NET_Evaluator expression evaluator: the formula is handed on to the framework's
' System.Data.DataTable.Compute, which evaluates arithmetic, comparisons and iif. Compute keeps a
' decimal literal's scale (200*31.25 gives 6250.00); such a result is given as a Double, 6250.
Class NET_Evaluator
    Public Function Eval(ByVal expression As String) As Object
        Dim Result As Object = New Data.DataTable().Compute(expression, "")
        If TypeOf Result Is Decimal Then Return CDbl(Result)
        Return Result
    End Function
End Class
