' Stand-in for the component CRLib80 (not available here): the value formatting the history uses.
Public Class CRBiblioteca
    ' A database value as a Double of two decimals.
    Public Function CR_fFormataValor(ByVal pValor As Object) As Double
        Return Math.Round(CDbl(pValor), 2)
    End Function
End Class
