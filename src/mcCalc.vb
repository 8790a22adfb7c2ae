''' <summary>
''' Evaluates the scaling and request formulas once x and &amp;hNN have been replaced by numbers:
''' + - * /, parentheses, decimals and a leading minus. Text it cannot read throws.
''' </summary>
Public Class mcCalc
    Private _evaluator As New DataTable

    Public Function evaluate(ByVal expression As String) As Double
        Return CDbl(_evaluator.Compute(expression, ""))
    End Function
End Class
