Imports Xunit

''' <summary>
''' Checks a person's employment data. Values are set by property name, CR_EditaDadosFuncionais
''' writes them to PESSOA_FUNC and PESSOA_FIS_FUNC, and CR_BuscaDadosFuncionais loads them back on a
''' fresh instance of the same company, with the description of each coded value. Cenario seeds the
''' rows those codes point to and returns the values; Grava saves and requires return code 0. The
''' tests cover a first save that inserts, a later save that updates, a lotação outside the company
''' and refusals that write nothing.
''' </summary>
Public Class DadosFuncionaisTests
    ''' <summary>A company with a lotação, a cargo and a bank, and lookup rows; gives the values to set.</summary>
    Private Shared Function Cenario(ByVal empresa As String, ByVal denominacoes As Dictionary(Of String, String)) As Dictionary(Of String, Object)
        ' The suffix keeps bank and lookup codes unique from run to run; lotação and cargo rows
        ' are keyed by the company, which NovaEmpresa already makes unique.
        Dim sufixo As String = Guid.NewGuid().ToString("N").Substring(0, 8)
        Executa("INSERT INTO LOTACAO VALUES (@p0, 'L1', 'FINANCEIRO')", empresa)
        Executa("INSERT INTO CES_CARGO VALUES (@p0, 'C1', 'ANALISTA')", empresa)
        Executa("INSERT INTO BANCO_AGENCIA VALUES (@p0, 'BANCO DO SUL', 'A')", "B" & sufixo)
        ' Dates are dd/mm/yyyy text. The observation is 304 characters, longer than the 255 that
        ' the first-save test expects to be kept.
        Dim valores As New Dictionary(Of String, Object) From {
            {"CR_PFUCodBancoPgto", "B" & sufixo}, {"CR_PFUNroDigCCorrente", "12345-6"}, {"CR_PFUCodLotacao", "L1"},
            {"CR_PFUCodCentroCusto", "CC9"}, {"CR_PFUDtInicioContrato", "01/02/2026"}, {"CR_PFUDtTerminoContrato", "31/12/2026"},
            {"CR_PFUCodGRPS", 3S}, {"CR_PFUCategTrab", "101"}, {"CR_PFUOcorrencia", "05"}, {"CR_PFUObservacao", New String("o"c, 300) & " fim"},
            {"CR_PFUCodPessoaSuperv", 12}, {"CR_PFUIDFuncionario", "ID-77"}, {"CR_PFUAlojar", 1S}, {"CR_PFUESCodCateg", "103"},
            {"CR_PFUESGrauExp", 2S}, {"CR_PFFCodSindicato", "S1"}, {"CR_PFFCodCargo", "C1"}, {"CR_PFFNivelSalarial", 4S},
            {"CR_PFFValorSalario", 3500.55}, {"CR_PFFCodHorario", "H8"}, {"CR_PFFNroRegistro", 321}, {"CR_PFFDataInicioATS", "02/02/2026"},
            {"CR_PFFAvisoIndenizado", 1S}, {"CR_PFFESVlrSalVariavel", 120.5}, {"CR_PFFESTpRegimeTrab", 1S}, {"CR_PFFRAISMes13Sal", 12S},
            {"CR_PFFFGTSContaVinc", "998877"}, {"CR_PFFDiasVlTransp", 22S}, {"CR_PFFESESNrApolice", "AP-1"},
            {"CR_PFUTipoAlojamento", "CASA"}}
        For Each par As KeyValuePair(Of String, String) In New Dictionary(Of String, String) From {
                {"TIPOSAL", "CR_PFUTipoSalario"}, {"MAOOBRA", "CR_PFUCodMaoObra"}, {"CODRECEB", "CR_PFUCodRecebimento"},
                {"MOTCONTR", "CR_PFUMotivoContrato"}, {"TIPCONTR", "CR_PFUTipoContrato"}, {"CAGEDRES", "CR_PFFCAGEDCausaResc"},
                {"CAUSARES", "CR_PFFCausaRescisao"}, {"FGCAURES", "CR_PFFFGTSCausaResc"}, {"MOTVOSAI", "CR_PFFCodMotivoSaida"},
                {"RACAURES", "CR_PFFRAISCausaResc"}, {"TPADCAGE", "CR_PFFCAGEDTpAdmissao"}, {"TPSLRAIS", "CR_PFFRAISTpSalario"},
                {"TPADRAIS", "CR_PFFRAISTpAdmissao"}, {"TPADFGTS", "CR_PFFFGTSTpAdmissao"}, {"TIPBENEF", "CR_PFFTipoBeneficiario"},
                {"VINCRAIS", "CR_PFFRAISTpVinculo"}, {"RACACOR", "CR_PFFRacaCor"}}
            ' The code is the table's first three letters plus the suffix, e.g. TIPOSAL gives
            ' "TIP" & sufixo; its description is the table name, a space and the suffix.
            Dim codigo As String = par.Key.Substring(0, 3) & sufixo
            Executa("INSERT INTO " & par.Key & " VALUES (@p0, @p1)", codigo, par.Key & " " & sufixo)
            valores(par.Value) = codigo
            ' Filled in for the caller, which compares each loaded description against it.
            denominacoes(par.Key) = par.Key & " " & sufixo
        Next
        Return valores
    End Function

    Private Shared Sub Grava(ByVal cad As CRCadastroDePessoal, ByVal valores As Dictionary(Of String, Object))
        Define(cad, valores)
        cad.CR_EditaDadosFuncionais()
        Assert.Equal(0S, cad.CR_oRetorno)
    End Sub

    <Fact>
    Public Sub Primeira_gravacao_insere_as_linhas()
        Dim empresa As String = NovaEmpresa()
        Dim valores As Dictionary(Of String, Object) = Cenario(empresa, New Dictionary(Of String, String))
        ' Both project apportionment types: with 0, pfuCodTime is expected empty; with 1, it holds
        ' T9.
        For Each rateio As Short In {0S, 1S}
            Dim cad As CRCadastroDePessoal = NovaPessoa(empresa, "ADMITIDO " & rateio)
            Dim codigo As Integer = cad.CR_EEMCodPessoa
            ' Removing any employment rows the person has makes the save below a first one, which
            ' must insert.
            Executa("DELETE FROM PESSOA_FUNC WHERE pfuCodPessoa = @p0", codigo)
            Executa("DELETE FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = @p0", codigo)
            cad.CR_TipoRateioProjeto = rateio
            cad.CR_PFUCodTime = "T9"
            ' Set to 99, yet the first insert is expected to store 0 for it, as the second check
            ' shows.
            cad.CR_PFFVlrSalDissidio = 99
            Grava(cad, valores)
            ' The observation is expected cut to its first 255 characters, and the start date
            ' stored as 2026-02-01.
            Assert.Equal("L1|" & If(rateio = 0, "", "T9") & "|2026-02-01|" & New String("o"c, 255),
                         CStr(Escalar("SELECT concat_ws('|', pfuCodLotacao, coalesce(pfuCodTime, ''), pfuDtInicioContrato, pfuObservacao) FROM PESSOA_FUNC WHERE pfuCodPessoa = @p0", codigo)))
            Assert.Equal("C1|3500.55|0|120.5|22",
                         CStr(Escalar("SELECT concat_ws('|', pffCodCargo, pffValorSalario, pffVlrSalDissidio, pffESVlrSalVariavel, pffDiasVlTransp) FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = @p0", codigo)))
        Next
    End Sub

    <Fact>
    Public Sub Gravacao_seguinte_atualiza_e_BuscaDadosFuncionais_devolve_os_valores()
        Dim empresa As String = NovaEmpresa()
        Dim denominacoes As New Dictionary(Of String, String)
        Dim valores As Dictionary(Of String, Object) = Cenario(empresa, denominacoes)
        ' Unlike in the first-save test, the value set here is expected to come back on load.
        valores("CR_PFFVlrSalDissidio") = 3700.25
        Dim cad As CRCadastroDePessoal = NovaPessoa(empresa, "FUNCIONARIO")
        Grava(cad, valores)

        ' A fresh instance, so every value checked comes from the database.
        Dim lido As CRCadastroDePessoal = Conectado(empresa)
        lido.CR_EEMCodPessoa = cad.CR_EEMCodPessoa
        lido.CR_BuscaDadosFuncionais()
        Assert.Equal(0S, lido.CR_oRetorno)
        ConfereValores(lido, valores)
        Assert.Equal({"BANCO DO SUL", "A", "FINANCEIRO", "ANALISTA"}, {lido.CR_PFUNomeBanco, lido.CR_PFUTipoBanco, lido.CR_PFUDenomLotacao, lido.CR_PFFDenomCargo})
        ' Table names are listed in the same order as the description properties and mapped to the
        ' descriptions Cenario stored.
        Assert.Equal({"TIPOSAL", "MAOOBRA", "CODRECEB", "MOTCONTR", "TIPCONTR", "CAGEDRES", "CAUSARES", "FGCAURES", "MOTVOSAI", "RACAURES", "TPADCAGE", "TPSLRAIS", "TPADRAIS", "TPADFGTS", "TIPBENEF", "VINCRAIS", "RACACOR"}.Select(Function(t) denominacoes(t)),
                     {lido.CR_PFUDenomTipoSalario, lido.CR_PFUDenomMaoObra, lido.CR_PFUDenomCodRecebimento, lido.CR_PFUDenomMotivoContr, lido.CR_PFUDenomTipoContr,
                      lido.CR_PFFDenomCAGEDCausaResc, lido.CR_PFFDenomCausaResc, lido.CR_PFFDenomFGTSCausaResc, lido.CR_PFFDenomMotivoSaida, lido.CR_PFFDenomRAISCausaResc,
                      lido.CR_PFFDenomCAGEDTpAdmissao, lido.CR_PFFDenomRAISTpSalario, lido.CR_PFFDenomRAISTpAdmissao, lido.CR_PFFDenomFGTSTpAdmissao,
                      lido.CR_PFFDenomTipoBenefic, lido.CR_PFFDenomVinculoRAIS, lido.CR_PFFDenomRacaCor})
    End Sub

    <Fact>
    Public Sub Lotacao_fora_da_empresa_da_1()
        Dim empresa As String = NovaEmpresa()
        Dim cad As CRCadastroDePessoal = NovaPessoa(empresa, "SEM LOTACAO")
        ' There is no LOTACAO row with this code for the company: the save still returns 0, but
        ' loading returns 1.
        cad.CR_PFUCodLotacao = "INEXISTENTE"
        cad.CR_EditaDadosFuncionais()
        Assert.Equal(0S, cad.CR_oRetorno)
        cad.CR_BuscaDadosFuncionais()
        Assert.Equal(1S, cad.CR_oRetorno)
    End Sub

    <Fact>
    Public Sub Recusas_nao_gravam_nada()
        Dim semConexao As New CRCadastroDePessoal
        semConexao.CR_EEMCodPessoa = 1
        ' Without a connection, both calls report error 1005 and return 2.
        Assert.Contains("error 1005", Erros(AddressOf semConexao.CR_EditaDadosFuncionais))
        Assert.Equal(2S, semConexao.CR_oRetorno)
        Assert.Contains("error 1005", Erros(AddressOf semConexao.CR_BuscaDadosFuncionais))
        Assert.Equal(2S, semConexao.CR_oRetorno)

        Dim semEmpresa As CRCadastroDePessoal = Conectado()
        semEmpresa.CR_EEMCodPessoa = 1
        ' Connected but with no company set, loading reports error 557.
        Assert.Contains("error 557", Erros(AddressOf semEmpresa.CR_BuscaDadosFuncionais))
        Assert.Equal(2S, semEmpresa.CR_oRetorno)

        Dim cad As CRCadastroDePessoal = Conectado(NovaEmpresa())
        cad.CR_PFUCodLotacao = "NUNCA"
        ' With a company but no person, both calls report 1034, and the count below shows no row
        ' was written.
        Assert.Contains("error 1034", Erros(AddressOf cad.CR_EditaDadosFuncionais))
        Assert.Equal(2S, cad.CR_oRetorno)
        Assert.Contains("error 1034", Erros(AddressOf cad.CR_BuscaDadosFuncionais))
        Assert.Equal(2S, cad.CR_oRetorno)
        Assert.Equal(0L, CLng(Escalar("SELECT count(*) FROM PESSOA_FUNC WHERE pfuCodLotacao = 'NUNCA'")))
    End Sub
End Class
