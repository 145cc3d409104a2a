' Stand-in for CRLib80, the shared function library: the two functions that the library calls.
Namespace CRLib80

    Public Class CRBiblioteca
        ''' <summary>A money or measure value as a number with two decimals.</summary>
        Public Function CR_fFormataValor(ByVal pValor As Object) As Double
            Return Math.Round(CDbl(pValor), 2, MidpointRounding.AwayFromZero)
        End Function

        ''' <summary>True when the stored password and the candidate are the same.</summary>
        Public Function CR_f77ComparaSenhas(ByVal pArmazenada As Object, ByVal pCandidata As String) As Boolean
            Return String.Equals("" & pArmazenada, pCandidata, StringComparison.Ordinal)
        End Function
    End Class

End Namespace
