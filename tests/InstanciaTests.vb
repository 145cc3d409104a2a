Imports Xunit

''' <summary>
''' Checks that disposing one connected instance leaves no state behind for the others. A later
''' unconnected instance still reports error 1005 and returns -1, and an instance that was already
''' connected keeps generating registration numbers.
''' </summary>
Public Class InstanciaTests
    <Fact>
    Public Sub Depois_de_um_Dispose_a_instancia_seguinte_ainda_relata_suas_recusas()
        Conectado().Dispose()
        Dim cad As New CRCadastroDePessoal
        cad.CR_EEMNomeExtenso = "DEPOIS"
        Dim resultado As Integer
        Assert.Contains("error 1005", Erros(Sub() resultado = cad.CR_GetProxMatricula(True, 0)))
        Assert.Equal(-1, resultado)
    End Sub

    <Fact>
    Public Sub Um_Dispose_deixa_as_outras_instancias_trabalhando()
        Dim viva As CRCadastroDePessoal = Conectado(NovaEmpresa())
        Conectado().Dispose()
        viva.CR_EEMNomeExtenso = "VIVA"
        Assert.True(viva.CR_GetProxMatricula(True, 0) > 0)
    End Sub
End Class
