Imports Xunit

''' <summary>
''' Checks the personal data of physical and legal persons. Values set by property name are saved by
''' CR_EditaDadosPessoais, loaded by CR_BuscaDadosPessoais on a fresh instance of the same company
''' and kind, then compared one by one. Lookup rows made by Denominacao let the loaded descriptions
''' be checked. The CST0192 custom ID makes a legal person keep physical-person data too. Refusals
''' are checked for their error codes and return values.
''' </summary>
Public Class DadosPessoaisTests
    ''' <summary>Sets each property, saves, loads on a new instance and gives that instance back.</summary>
    Private Shared Function GravaELe(ByVal cad As CRCadastroDePessoal, ByVal valores As Dictionary(Of String, Object), ByVal fisica As Boolean, Optional ByVal customID As String = "") As CRCadastroDePessoal
        Define(cad, valores)
        cad.CR_EditaDadosPessoais()
        Assert.Equal(0S, cad.CR_oRetorno)
        ' The reader is given the saver's company and person kind and the custom ID, as a caller
        ' would set them before loading.
        Dim lido As CRCadastroDePessoal = Conectado(cad.CR_EEMCodEmpresa, fisica)
        lido.CR_EEMCustomID = customID
        lido.CR_EEMCodPessoa = cad.CR_EEMCodPessoa
        lido.CR_BuscaDadosPessoais()
        Assert.Equal(0S, lido.CR_oRetorno)
        Return lido
    End Function

    Private Shared Function Denominacao(ByVal tabela As String, ByVal texto As String) As String
        ' A random eight-character code keeps repeated runs from colliding in the shared lookup
        ' table; the caller stores the code and checks the description.
        Dim codigo As String = Guid.NewGuid().ToString("N").Substring(0, 8)
        Executa("INSERT INTO " & tabela & " VALUES (@p0, @p1)", codigo, texto)
        Return codigo
    End Function

    <Fact>
    Public Sub Pessoa_fisica_gravada_volta_igual()
        ' NovaPessoa leaves the person's code in CR_EEMCodPessoa, which both the save and the
        ' reload use.
        Dim cad As CRCadastroDePessoal = NovaPessoa(NovaEmpresa(), "MARIA D'AVILA")
        ' CR_Traduz doubles ' inside $[text] and starts markers at % and #, so the name's
        ' apostrophe and the password's % and # check that values reach the database unchanged.
        Dim valores As New Dictionary(Of String, Object) From {
            {"CR_EEMNomeExtenso", "MARIA D'AVILA SOUZA"}, {"CR_PESNomeReduzido", "MARIA"}, {"CR_PESEndRua", "RUA DAS FLORES"},
            {"CR_PESEndNumero", "100"}, {"CR_PESEndComplem", "AP 2"}, {"CR_PESEndBairro", "CENTRO"}, {"CR_PESEndCidade", "PORTO ALEGRE"},
            {"CR_PESEndEstado", "RS"}, {"CR_PESEndCEP", "90000-000"}, {"CR_PESTelefone", "5133334444"}, {"CR_PESRamal", "12"},
            {"CR_PESFax", "5133335555"}, {"CR_PESEmail", "maria@empresa.com.br"}, {"CR_PESEmailPessoal", "maria@casa.com"},
            {"CR_PESTelComercial", "5130001111"}, {"CR_PESTelCelular", "51999998888"}, {"CR_PESTelCelularExtra", "51988887777"},
            {"CR_PESLocalizacao", "SALA 3"}, {"CR_PESUserID", "msouza"}, {"CR_PESUserPwd", "segredo%1#"}, {"CR_PESLogin", "MSOUZA"},
            {"CR_PESConfidencial", 1S}, {"CR_PESAdminPortalWeb", 1S}, {"CR_PESAdminDASH", 1S}, {"CR_PESAdminTrabConosco", 1S},
            {"CR_PESOrdenador", 1S}, {"CR_PESESEndTpLogradouro", "R"}, {"CR_PESESEndCodMunicipio", "4314902"},
            {"CR_PESESExtPaisResidencia", "105"}, {"CR_PESESExtDescLogradouro", "MAIN ST"}, {"CR_PESESExtNrLogradouro", "7"},
            {"CR_PESESExtComplemento", "APT 1"}, {"CR_PESESExtBairro", "DOWNTOWN"}, {"CR_PESESExtNomeCidade", "LISBOA"},
            {"CR_PESESExtCodPostal", "1000-001"}, {"CR_PESESResidExterior", 1S}, {"CR_PESCEmergNome", "JOAO"},
            {"CR_PESCEmergGrauParent", "IRMAO"}, {"CR_PESCEmergTelefone", "5137776666"},
            {"CR_PFINomeMae", "ANA"}, {"CR_PFIProfissaoMae", "PROFESSORA"}, {"CR_PFINacionalMae", Denominacao("NACIONAL", "PORTUGUESA")},
            {"CR_PFINomePai", "PEDRO"}, {"CR_PFIProfissaoPai", "MEDICO"}, {"CR_PFINacionalPai", Denominacao("NACIONAL", "ITALIANA")},
            {"CR_PFIDataNascimento", "15/03/1985"}, {"CR_PFILocalNascimento", "PELOTAS"}, {"CR_PFIEstadoNascimento", "RS"},
            {"CR_PFISexo", "F"}, {"CR_PFIEstadoCivil", Denominacao("ESTCIVIL", "CASADA")}, {"CR_PFINacionalidade", Denominacao("NACIONAL", "BRASILEIRA")},
            {"CR_PFIDINumero", "1234567"}, {"CR_PFIDIDataEmissao", "02/01/2003"}, {"CR_PFIDIOrgaoEmissor", "SSP"}, {"CR_PFIDIEstado", "RS"},
            {"CR_PFICPFNumeroDigito", "12345678909"}, {"CR_PFITENumero", "111"}, {"CR_PFITEZona", "22"}, {"CR_PFITESecao", "333"},
            {"CR_PFITEDataEmissao", "04/05/2003"}, {"CR_PFITEEstado", "RS"}, {"CR_PFICMNumero", "444"}, {"CR_PFICMDataEmissao", "06/07/2004"},
            {"CR_PFICTPSNumero", "555"}, {"CR_PFICTPSSerie", "001"}, {"CR_PFICTPSDataEmissao", "08/09/2005"}, {"CR_PFICTPSEstado", "RS"},
            {"CR_PFICNHNumero", "666"}, {"CR_PFICNHCategoria", "B"}, {"CR_PFICNHDataVencimento", "10/11/2030"},
            {"CR_PFIPISNumeroDigito", "12345678901"}, {"CR_PFIPISDataCadastram", "12/12/2006"},
            {"CR_PFIGrauInstrucao", Denominacao("GRAUINST", "SUPERIOR")}, {"CR_PFIFisAltura", 1.75F}, {"CR_PFIFisPeso", 62.5F},
            {"CR_PFINumeroCalcado", 36.5F}, {"CR_PFITipoDeficiencia", Denominacao("TPDEFIC", "VISUAL")}, {"CR_PFIDeficFisico", 1S},
            {"CR_PFIESNascCodMunicipio", "4314407"}, {"CR_PFIESNascCodPaisNascto", "105"}, {"CR_PFIESRICDtExpedicao", "13/01/2010"},
            {"CR_PFIESCNHDtExpedicao", "14/02/2011"}, {"CR_PFIESDeficDeVisual", 1S}, {"CR_PFIESDeficObservacao", "BAIXA VISAO"},
            {"CR_pfiNomeSocial", "MARIA S."}, {"CR_PFINroCamisa", 40S}, {"CR_PFIFumante", 1S}}
        Dim lido As CRCadastroDePessoal = GravaELe(cad, valores, True)
        ConfereValores(lido, valores)
        ' Each coded value comes back with the description of its lookup row.
        Assert.Equal({"CASADA", "BRASILEIRA", "PORTUGUESA", "ITALIANA", "SUPERIOR", "VISUAL"},
                     {lido.CR_PFIDenomEstCiv, lido.CR_PFIDenomNacion, lido.CR_PFIDenomNacMae, lido.CR_PFIDenomNacPai, lido.CR_PFIDenomGInstr, lido.CR_PFIDenomTipoDefic})

        ' A date that is not one is stored as NULL and comes back as ""; saving again what was
        ' loaded, dates as read, keeps the same values.
        Dim relido As CRCadastroDePessoal = GravaELe(lido, New Dictionary(Of String, Object) From {{"CR_PFIDataNascimento", "31/02/1985"}}, True)
        Assert.Equal("", CStr(relido.CR_PFIDataNascimento))
        ' The expected values now hold '' for the birth date, so the third round trip checks that
        ' every other field survives saving what was loaded.
        valores("CR_PFIDataNascimento") = ""
        ConfereValores(GravaELe(relido, New Dictionary(Of String, Object), True), valores)
    End Sub
    <Fact>
    Public Sub Pessoa_juridica_gravada_volta_igual()
        ' A legal person: fisica is False for both the saving and the reading instance.
        Dim cad As CRCadastroDePessoal = NovaPessoa(NovaEmpresa(), "ACME LTDA", fisica:=False)
        Dim valores As New Dictionary(Of String, Object) From {
            {"CR_PJUTipoPJuridica", 2S}, {"CR_PJUCGCCompleto", "12345678000195"}, {"CR_PJUCEINumero", "123"},
            {"CR_PJUCPFNumeroDigito", "98765432100"}, {"CR_PJUInscrEstadual", "IE1"}, {"CR_PJUInscrMunicipal", "IM2"},
            {"CR_PJUEspecialidade", Denominacao("ESPECIAL", "FERRAGENS")}, {"CR_PJUNomeContato", "JOANA"}}
        Dim lido As CRCadastroDePessoal = GravaELe(cad, valores, False)
        ConfereValores(lido, valores)
        Assert.Equal("FERRAGENS", lido.CR_PJUDenomEspecialidade)
        ' Without the custom ID, a legal person gets no PESSOA_FISICA row.
        Assert.Equal(0L, Conta("PESSOA_FISICA", "pfiCodPessoa", cad.CR_EEMCodPessoa))
    End Sub

    <Fact>
    Public Sub Pessoa_juridica_CST0192_grava_tambem_a_parte_de_pessoa_fisica()
        Dim cad As CRCadastroDePessoal = NovaPessoa(NovaEmpresa(), "GLOBAL SA", fisica:=False)
        ' With this custom ID, a legal person also saves the physical-person fields given below.
        cad.CR_EEMCustomID = "CST0192"
        Dim valores As New Dictionary(Of String, Object) From {
            {"CR_PJUNomeContato", "RUI"}, {"CR_PFINomeMae", "HELENA"}, {"CR_PFIDataNascimento", "01/02/1970"},
            {"CR_PFILocalNascimento", "PORTO"}, {"CR_PFIEstadoNascimento", "EX"}, {"CR_PFIDINumero", "X123"},
            {"CR_PFIDIDataEmissao", "03/04/1990"}, {"CR_PFIDIOrgaoEmissor", "REG"}, {"CR_PFIDIEstado", "EX"},
            {"CR_PFIESNascCodMunicipio", "99"}, {"CR_PFIESNascCodPaisNascto", "607"}}
        ' The reader also carries CST0192, and the physical-person fields are expected back
        ' alongside the legal ones.
        ConfereValores(GravaELe(cad, valores, False, "CST0192"), valores)
        ' The first save inserts the PESSOA_FISICA row.
        Assert.Equal(1L, Conta("PESSOA_FISICA", "pfiCodPessoa", cad.CR_EEMCodPessoa))

        ' A changed mother's name, saved again, must update that row rather than add a second one.
        valores("CR_PFINomeMae") = "HELENA MARIA"
        ConfereValores(GravaELe(cad, valores, False, "CST0192"), valores)
        Assert.Equal(1L, Conta("PESSOA_FISICA", "pfiCodPessoa", cad.CR_EEMCodPessoa))
    End Sub

    <Fact>
    Public Sub Recusas_nao_gravam_nada()
        Dim empresa As String = NovaEmpresa()
        Dim semConexao As New CRCadastroDePessoal
        semConexao.CR_EEMCodPessoa = 1
        ' No connection: error 1005 and return code 2.
        Assert.Contains("error 1005", Erros(AddressOf semConexao.CR_EditaDadosPessoais))
        Assert.Equal(2S, semConexao.CR_oRetorno)

        Dim cad As CRCadastroDePessoal = Conectado(empresa)
        ' Connected but with no person set: error 1034.
        Assert.Contains("error 1034", Erros(AddressOf cad.CR_EditaDadosPessoais))
        Assert.Equal(2S, cad.CR_oRetorno)

        ' A person code with no row: saving reports error 45 and returns 2.
        cad.CR_EEMCodPessoa = Integer.MaxValue
        cad.CR_EEMNomeExtenso = "AUSENTE"
        Assert.Contains("error 45", Erros(AddressOf cad.CR_EditaDadosPessoais))
        Assert.Equal(2S, cad.CR_oRetorno)

        ' Loading the same missing person returns 1 rather than 2.
        cad.CR_BuscaDadosPessoais()
        Assert.Equal(1S, cad.CR_oRetorno)
    End Sub
End Class
