''' <summary>
''' Checks Eval.Eval on three fronts: single formulas return the expected Double, malformed formulas
''' throw an Exception with one fixed message, and the array overload evaluates a batch in order.
''' </summary>
Public Class EvalTests
    <Theory>
    <InlineData("2*(1-4)", -6)>
    <InlineData("((1+2)*(3-1))^2", 36)>
    <InlineData("1+2*3", 7)>
    <InlineData("2^3^2", 64)>
    <InlineData("1.5*2", 3)>
    <InlineData("5/0", Double.PositiveInfinity)>
    <InlineData("1/(1/0)", 0)>
    <InlineData("(0.0000001)*2", 0.0000002)>
    Public Sub EvaluatesOneFormula(formula As String, expected As Double)
        ' The cases pin ^ as grouping left to right, since 2^3^2 = (2^3)^2 = 64, and division by
        ' zero as giving infinity, so 1/(1/0) = 1/∞ = 0.
        Assert.Equal(expected, New Eval.Eval().Evaluate(formula))
    End Sub

    <Theory>
    <InlineData("")>
    <InlineData("(1+2")>
    <InlineData("1+2)")>
    <InlineData("2+")>
    <InlineData("2**3")>
    <InlineData("2a")>
    Public Sub BadFormulaThrowsMessageZero(formula As String)
        Dim ex = Assert.Throws(Of Exception)(Function() New Eval.Eval().Evaluate(formula))
        Assert.Equal("0:不明なエラー", ex.Message)
    End Sub

    <Fact>
    Public Sub EvaluatesBatch()
        Dim e As New Eval.Eval()
        Assert.Equal(New Double() {3, 9}, e.Evaluate(New String() {"1+2", "3^2"}))
        ' One bad formula fails the whole batch, and an empty batch is expected to yield a single
        ' 0, not an empty array.
        Assert.Throws(Of Exception)(Function() e.Evaluate(New String() {"1+2", "2+"}))
        Assert.Equal(New Double() {0}, e.Evaluate(New String() {}))
    End Sub
End Class
