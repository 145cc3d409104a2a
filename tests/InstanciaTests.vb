Imports Xunit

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
End Class
