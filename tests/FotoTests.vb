Imports System.IO
Imports Xunit

''' <summary>
''' Checks that CR_BuscaFoto writes a person's PESSOA_FOTO1 bytes to a file in CR_iDirTemp and
''' returns that file's path. It also checks that it returns an empty string when the person has no
''' photo. A third test checks that it refuses when the connection, the person or the folder is
''' missing. Each test works in a fresh folder made by PastaNova.
''' </summary>
Public Class FotoTests
    Private Shared Function PastaNova() As String
        ' The GUID in N format has no dashes, so each call gets its own folder name.
        Dim pasta As String = Path.Combine(Path.GetTempPath(), "crcadpes-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(pasta)
        Return pasta
    End Function

    <Fact>
    Public Sub BuscaFoto_grava_os_bytes_da_foto_num_arquivo()
        Dim cad As CRCadastroDePessoal = NovaPessoa(NovaEmpresa(), "FOTOGRAFADO")
        Dim foto(4095) As Byte
        Call New Random(7).NextBytes(foto)
        Executa("INSERT INTO PESSOA_FOTO1 VALUES (@p0, @p1)", cad.CR_EEMCodPessoa, foto)
        Dim pasta As String = PastaNova()
        cad.CR_iDirTemp = pasta
        Dim arquivo As String = cad.CR_BuscaFoto()
        ' The path is the folder, a backslash, F, the person code and .tmp; for example, code 12
        ' gives pasta\F12.tmp.
        Assert.Equal(pasta & "\F" & cad.CR_EEMCodPessoa & ".tmp", arquivo)
        Assert.Equal(foto, File.ReadAllBytes(arquivo))

        ' A second export replaces the file.
        Executa("UPDATE PESSOA_FOTO1 SET pesFoto = @p1 WHERE pesCodPessoa = @p0", cad.CR_EEMCodPessoa, New Byte() {1, 2, 3})
        Assert.Equal(arquivo, cad.CR_BuscaFoto())
        Assert.Equal(New Byte() {1, 2, 3}, File.ReadAllBytes(arquivo))
    End Sub

    <Fact>
    Public Sub BuscaFoto_sem_foto_da_vazio()
        Dim cad As CRCadastroDePessoal = NovaPessoa(NovaEmpresa(), "SEM FOTO")
        Dim pasta As String = PastaNova()
        cad.CR_iDirTemp = pasta
        Assert.Equal("", cad.CR_BuscaFoto())
        ' The pattern is the folder name plus *, so it also catches any file written beside the
        ' folder instead of inside it.
        Assert.Empty(Directory.GetParent(pasta).GetFiles(Path.GetFileName(pasta) & "*"))
    End Sub

    <Fact>
    Public Sub BuscaFoto_recusa_sem_conexao_sem_pessoa_e_sem_pasta()
        Dim pasta As String = PastaNova()
        Dim semConexao As New CRCadastroDePessoal
        semConexao.CR_EEMCodPessoa = 1
        semConexao.CR_iDirTemp = pasta
        Dim semPessoa As CRCadastroDePessoal = Conectado()
        semPessoa.CR_iDirTemp = pasta
        Dim semPasta As CRCadastroDePessoal = Conectado()
        semPasta.CR_EEMCodPessoa = 1
        ' A blank folder name counts as missing and gives error 1035.
        semPasta.CR_iDirTemp = " "
        For Each caso As Tuple(Of CRCadastroDePessoal, String) In {Tuple.Create(semConexao, "error 1005"), Tuple.Create(semPessoa, "error 1034"), Tuple.Create(semPasta, "error 1035")}
            Dim arquivo As String = Nothing
            Assert.Contains(caso.Item2, Erros(Sub() arquivo = caso.Item1.CR_BuscaFoto()))
            ' Even a refusal returns an empty string, not Nothing.
            Assert.Equal("", arquivo)
        Next
    End Sub
End Class
