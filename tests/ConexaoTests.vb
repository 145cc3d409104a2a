Imports Xunit

''' <summary>
''' Checks that CR_Conecta opens the database named by CRCADPES_CONNSTR, and that an empty
''' connection string makes it return False and report error 1023.
''' </summary>
Public Class ConexaoTests
    <Fact>
    Public Sub Conecta_ao_banco()
        Dim cad As New CRCadastroDePessoal
        cad.CR_iDBConectStr = Conexao
        cad.CR_iDBClasse = 3
        Assert.True(cad.CR_Conecta())
    End Sub

    <Fact>
    Public Sub Recusa_string_de_conexao_vazia()
        Dim cad As New CRCadastroDePessoal
        cad.CR_iDBConectStr = ""
        cad.CR_iDBClasse = 3
        Dim conectou As Boolean = True
        Assert.Contains("error 1023", Erros(Sub() conectou = cad.CR_Conecta()))
        Assert.False(conectou)
    End Sub
End Class
