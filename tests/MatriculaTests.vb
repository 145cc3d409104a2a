Imports Xunit

''' <summary>
''' Exercises CRCadastroDePessoal's registration workflow against the database: automatic and manual
''' numbering, lookup, candidate admission, status, type, situation and multi-contract updates,
''' removal, and document searches. Each test makes its own company with NovaEmpresa, so
''' registration numbers start at 1, and it checks results by querying the tables directly.
''' Functions return -1 on refusal. Subs leave a code in CR_oRetorno instead: 0 for success, 1 for
''' not found, 2 for refused or failed.
''' </summary>
Public Class MatriculaTests
    <Fact>
    Public Sub GetProxMatricula_automatica_cria_a_pessoa_em_todas_as_tabelas()
        Dim empresa As String = NovaEmpresa()
        Dim cad As CRCadastroDePessoal = Conectado(empresa)
        cad.CR_EEMNomeExtenso = "JOSE PRIMEIRO"
        ' The first automatic number in a new company is 1. The call also creates the person and
        ' stores the new code in CR_EEMCodPessoa.
        Assert.Equal(1, cad.CR_GetProxMatricula(True, 0))
        Dim codigo As Integer = cad.CR_EEMCodPessoa
        ' The global counter ctlUltColab holds the last person code handed out, which is the one
        ' just assigned.
        Assert.Equal(codigo, CInt(Escalar("SELECT ctlUltColab FROM CONTROLE_GLOBAL")))
        Assert.Equal("JOSE PRIMEIRO", CStr(Escalar("SELECT mteNomeExtenso FROM MATRICULA_EXTERNA WHERE mteCodPessoa = @p0 AND mteCodEmpresa = @p1 AND mteNroMatrExterno = 1", codigo, empresa)))
        Assert.Equal(1, CInt(Escalar("SELECT pesMatrExterna FROM PESSOA_PESS WHERE pesCodPessoa = @p0", codigo)))
        ' A person made with the default Conectado gets one row in each of these three
        ' physical-person tables and none in PESSOA_JURIDICA.
        For Each tabela As String() In {({"PESSOA_FISICA", "pfiCodPessoa"}), ({"PESSOA_FUNC", "pfuCodPessoa"}), ({"PESSOA_FIS_FUNC", "pffCodPessoa"})}
            Assert.Equal(1L, Conta(tabela(0), tabela(1), codigo))
        Next
        Assert.Equal(0L, Conta("PESSOA_JURIDICA", "pjuCodPessoa", codigo))

        cad.CR_EEMNomeExtenso = "JOSE SEGUNDO"
        ' A second call on the same instance creates another person, with matricula 2 and a person
        ' code one above the previous one.
        Assert.Equal(2, cad.CR_GetProxMatricula(True, 0))
        Assert.Equal(codigo + 1, cad.CR_EEMCodPessoa)
    End Sub

    <Fact>
    Public Sub GetProxMatricula_manual_toma_o_numero_livre_e_recusa_os_demais()
        Dim empresa As String = NovaEmpresa()
        ' With fisica:=False the row goes to PESSOA_JURIDICA and not to the physical-person
        ' tables.
        Dim cad As CRCadastroDePessoal = Conectado(empresa, fisica:=False)
        cad.CR_EEMNomeExtenso = "EMPRESA CINCO LTDA"
        ' Manual mode takes the requested free number as is, even though 1 to 4 are unused.
        Assert.Equal(5, cad.CR_GetProxMatricula(False, 5))
        Dim codigo As Integer = cad.CR_EEMCodPessoa
        Assert.Equal(1L, Conta("PESSOA_JURIDICA", "pjuCodPessoa", codigo))
        Assert.Equal(0L, Conta("PESSOA_FISICA", "pfiCodPessoa", codigo))
        Assert.Equal(0L, Conta("PESSOA_FIS_FUNC", "pffCodPessoa", codigo))

        Dim resultado As Integer
        Dim pessoas As Long = CLng(Escalar("SELECT count(*) FROM PESSOA_PESS"))
        ' Asking for 5 again fails with error 686, and the row counts below show that nothing was
        ' written.
        Assert.Contains("error 686", Erros(Sub() resultado = cad.CR_GetProxMatricula(False, 5)))
        Assert.Equal(-1, resultado)
        Assert.Equal(pessoas, CLng(Escalar("SELECT count(*) FROM PESSOA_PESS")))
        Assert.Equal(1L, CLng(Escalar("SELECT count(*) FROM MATRICULA_EXTERNA WHERE mteCodEmpresa = @p0", empresa)))
        ' Manual mode with number 0 is refused with error 466.
        Assert.Contains("error 466", Erros(Sub() resultado = cad.CR_GetProxMatricula(False, 0)))
        Assert.Equal(-1, resultado)

        cad.CR_EEMNomeExtenso = ""
        ' An empty name is refused with error 14, even in automatic mode.
        Assert.Contains("error 14", Erros(Sub() resultado = cad.CR_GetProxMatricula(True, 0)))
        Assert.Equal(-1, resultado)
        Dim semEmpresa As CRCadastroDePessoal = Conectado()
        semEmpresa.CR_EEMNomeExtenso = "SEM EMPRESA"
        ' An instance connected without a company is refused with error 557.
        Assert.Contains("error 557", Erros(Sub() resultado = semEmpresa.CR_GetProxMatricula(True, 0)))
        Assert.Equal(-1, resultado)
    End Sub

    <Fact>
    Public Sub PesquisaMatricula_da_o_proximo_numero_e_diz_se_um_esta_tomado()
        Dim empresa As String = NovaEmpresa()
        NovaPessoa(empresa, "ANA")
        NovaPessoa(empresa, "BRUNO")
        Dim cad As CRCadastroDePessoal = Conectado(empresa)
        ' With 1 and 2 taken, search mode (True) returns 0 and puts the next free number, 3, in
        ' CR_EEMNroMatricula.
        Assert.Equal(0S, cad.CR_PesquisaMatricula(True))
        Assert.Equal(3, cad.CR_EEMNroMatricula)
        cad.CR_EEMNroMatricula = 2
        ' Check mode (False) answers 1 for a taken number and 0 for a free one.
        Assert.Equal(1S, cad.CR_PesquisaMatricula(False))
        cad.CR_EEMNroMatricula = 3
        Assert.Equal(0S, cad.CR_PesquisaMatricula(False))
    End Sub

    <Fact>
    Public Sub BuscaPessoa_carrega_a_pessoa_ou_da_1()
        Dim empresa As String = NovaEmpresa()
        Dim codigo As Integer = NovaPessoa(empresa, "CARLA").CR_EEMCodPessoa
        Dim cad As CRCadastroDePessoal = Conectado(empresa)
        cad.CR_EEMCodPessoa = codigo
        cad.CR_BuscaPessoa()
        Assert.Equal(0S, cad.CR_oRetorno)
        Assert.Equal("CARLA", cad.CR_EEMNomeExtenso)
        Assert.Equal(1, cad.CR_EEMNroMatricula)

        ' Integer.MaxValue matches no person, so the lookup sets CR_oRetorno to 1.
        cad.CR_EEMCodPessoa = Integer.MaxValue
        cad.CR_BuscaPessoa()
        Assert.Equal(1S, cad.CR_oRetorno)
    End Sub

    <Fact>
    Public Sub AdmiteCandidato_regrava_a_matricula_e_a_pessoa()
        Dim empresa As String = NovaEmpresa()
        Dim cand As CRCadastroDePessoal = Conectado(empresa)
        ' Setting CR_EEMCandidato to 1 registers the person as a candidate before admission.
        cand.CR_EEMCandidato = 1
        cand.CR_EEMNomeExtenso = "CANDIDATO"
        Assert.Equal(1, cand.CR_GetProxMatricula(True, 0))
        Dim codigo As Integer = cand.CR_EEMCodPessoa

        Dim cad As CRCadastroDePessoal = Conectado(empresa)
        cad.CR_EEMCodPessoa = codigo
        cad.CR_EEMNomeExtenso = "CANDIDATO ADMITIDO"
        cad.CR_EEMNroMatricula = 40
        cad.CR_PESTipoPessoa = "F"
        ' Admission rewrites the single existing MATRICULA_EXTERNA row rather than adding one. It
        ' sets matricula 40, situation '1' and candidate flag 0, and PESSOA_PESS gets the same
        ' matricula, flag and type.
        cad.CR_AdmiteCandidato()
        Assert.Equal(0S, cad.CR_oRetorno)
        Assert.Equal(1L, Conta("MATRICULA_EXTERNA", "mteCodPessoa", codigo))
        Assert.Equal(0, CInt(Escalar("SELECT mteCandidato FROM MATRICULA_EXTERNA WHERE mteCodPessoa = @p0 AND mteNroMatrExterno = 40 AND mteUltSituacao = '1'", codigo)))
        Assert.Equal(0, CInt(Escalar("SELECT pesCandidato FROM PESSOA_PESS WHERE pesCodPessoa = @p0 AND pesMatrExterna = 40 AND pesTipoPessoa = 'F'", codigo)))
    End Sub

    <Fact>
    Public Sub TrocaStatusAprov_grava_o_status_especifico()
        Dim cad As CRCadastroDePessoal = NovaPessoa(NovaEmpresa(), "APROVANDO")
        Dim codigo As Integer = cad.CR_EEMCodPessoa
        ' With CR_iAprovAdmissao set, the specific status 2 is written as the candidate flag in
        ' both MATRICULA_EXTERNA and PESSOA_PESS.
        cad.CR_iAprovAdmissao = 1
        cad.CR_EEMCandidatoEspecif = 2
        cad.CR_TrocaStatusAprov()
        Assert.Equal(0S, cad.CR_oRetorno)
        Assert.Equal(2, CInt(Escalar("SELECT mteCandidato FROM MATRICULA_EXTERNA WHERE mteCodPessoa = @p0 AND mteNroMatrExterno = 1", codigo)))
        Assert.Equal(2, CInt(Escalar("SELECT pesCandidato FROM PESSOA_PESS WHERE pesCodPessoa = @p0", codigo)))
    End Sub

    <Fact>
    Public Sub AlteraTipoPessoa_grava_o_tipo_e_a_matricula()
        Dim cad As CRCadastroDePessoal = NovaPessoa(NovaEmpresa(), "TIPO")
        Dim codigo As Integer = cad.CR_EEMCodPessoa
        cad.CR_EEMUltimaSituacao = "3"
        ' The type is stored exactly as given, so three letters are accepted.
        cad.CR_PESTipoPessoa = "EST"
        cad.CR_AlteraTipoPessoa()
        Assert.Equal(0S, cad.CR_oRetorno)
        Assert.Equal("3", CStr(Escalar("SELECT mteUltSituacao FROM MATRICULA_EXTERNA WHERE mteCodPessoa = @p0 AND mteNroMatrExterno = 1", codigo)))
        Assert.Equal("EST", CStr(Escalar("SELECT pesTipoPessoa FROM PESSOA_PESS WHERE pesCodPessoa = @p0", codigo)))
    End Sub

    <Fact>
    Public Sub AtualizaSituacao_marca_a_rescisao_e_troca_a_data()
        Dim empresa As String = NovaEmpresa()
        Dim codigo As Integer = NovaPessoa(empresa, "SITUACAO").CR_EEMCodPessoa
        Dim cad As CRCadastroDePessoal = Conectado(empresa)
        cad.CR_EEMCodPessoa = codigo
        ' Dates are day/month/year text, so 10/11/2026 is stored as 10 November 2026, as the DATE
        ' literal below shows.
        cad.CR_PFFDtRescisao = "10/11/2026"
        ' With no previous date, a rescission date sets situation '3' and inserts a
        ' SITUACAO_PESSOA row starting on that date.
        cad.CR_AtualizaSituacao("")
        Assert.Equal("3", CStr(Escalar("SELECT mteUltSituacao FROM MATRICULA_EXTERNA WHERE mteCodPessoa = @p0", codigo)))
        Assert.Equal("3", CStr(Escalar("SELECT sitCodSituacao FROM SITUACAO_PESSOA WHERE sitCodPessoa = @p0 AND sitDataInicio = DATE '2026-11-10'", codigo)))

        cad.CR_PFFDtRescisao = "20/11/2026"
        ' Passing the old date moves the row instead of adding a second one, so only 20/11/2026
        ' remains.
        cad.CR_AtualizaSituacao("10/11/2026")
        Assert.Equal("20/11/2026", CStr(Escalar("SELECT string_agg(to_char(sitDataInicio, 'DD/MM/YYYY'), ' ') FROM SITUACAO_PESSOA WHERE sitCodPessoa = @p0", codigo)))

        cad.CR_PFFDtRescisao = ""
        ' Clearing the rescission date while giving the previous date restores situation '1' and
        ' deletes the situation row.
        cad.CR_AtualizaSituacao("20/11/2026")
        Assert.Equal("1", CStr(Escalar("SELECT mteUltSituacao FROM MATRICULA_EXTERNA WHERE mteCodPessoa = @p0", codigo)))
        Assert.Equal(0L, Conta("SITUACAO_PESSOA", "sitCodPessoa", codigo))
    End Sub

    <Fact>
    Public Sub AtualizaSituacao_com_data_anterior_que_nao_e_data_desfaz_tudo()
        Dim cad As CRCadastroDePessoal = NovaPessoa(NovaEmpresa(), "SITUACAO INVALIDA")
        cad.CR_PFFDtRescisao = "10/11/2026"
        ' An invalid previous date (day 32, month 13) fails with error 1019 and CR_oRetorno 2. The
        ' situation stays '1' and no row exists, so the earlier steps are undone.
        Assert.Contains("error 1019", Erros(Sub() cad.CR_AtualizaSituacao("32/13/2026")))
        Assert.Equal(2S, cad.CR_oRetorno)
        Assert.Equal("1", CStr(Escalar("SELECT mteUltSituacao FROM MATRICULA_EXTERNA WHERE mteCodPessoa = @p0", cad.CR_EEMCodPessoa)))
        Assert.Equal(0L, Conta("SITUACAO_PESSOA", "sitCodPessoa", cad.CR_EEMCodPessoa))
    End Sub

    <Fact>
    Public Sub AlteraMultiContrato_inclui_mantem_e_remove_o_contrato()
        Dim empresa As String = NovaEmpresa()
        Dim cad As CRCadastroDePessoal = NovaPessoa(empresa, "MULTI")
        Dim codigo As Integer = cad.CR_EEMCodPessoa
        ' Contract 7 with no previous contract inserts a MULTI_CONTRATO row that copies the name
        ' and matricula 1.
        cad.CR_PFFNroMltContr = 7
        cad.CR_AlteraMultiContrato(True)
        Assert.Equal(0S, cad.CR_oRetorno)
        Assert.Equal("MULTI", CStr(Escalar("SELECT mltNomeExtenso FROM MULTI_CONTRATO WHERE mltCodPessoaInterno = @p0 AND mltCodMltContrato = 7 AND mltNroMatrExterno = 1", codigo)))

        cad.CR_PFFNroMltContrAnterior = 7
        ' A previous number equal to the current one keeps the single row instead of inserting a
        ' duplicate.
        cad.CR_AlteraMultiContrato(True)
        Assert.Equal(0S, cad.CR_oRetorno)
        Assert.Equal(1L, Conta("MULTI_CONTRATO", "mltCodPessoaInterno", codigo))

        ' Changing the current number to 8 while the previous is still 7 moves the row to contract
        ' 8.
        cad.CR_PFFNroMltContr = 8
        cad.CR_AlteraMultiContrato(True)
        Assert.Equal(8, CInt(Escalar("SELECT mltCodMltContrato FROM MULTI_CONTRATO WHERE mltCodPessoaInterno = @p0", codigo)))

        cad.CR_PFFNroMltContrAnterior = 8
        ' Passing False removes the contract named by the previous number.
        cad.CR_AlteraMultiContrato(False)
        Assert.Equal(0S, cad.CR_oRetorno)
        Assert.Equal(0L, Conta("MULTI_CONTRATO", "mltCodPessoaInterno", codigo))
    End Sub

    <Fact>
    Public Sub RemoveMatricula_apaga_as_linhas_da_pessoa()
        Dim empresa As String = NovaEmpresa()
        Dim cad As CRCadastroDePessoal = NovaPessoa(empresa, "REMOVIDO")
        Dim codigo As Integer = cad.CR_EEMCodPessoa
        Executa("INSERT INTO PESSOA_FOTO1 VALUES (@p0, @p1)", codigo, New Byte() {1, 2})
        Executa("INSERT INTO PESSOA_DEFICIENTE VALUES (@p0)", codigo)
        ' The arguments are matricula 1 and the person code. The removal also clears the photo and
        ' disability rows inserted above.
        cad.CR_RemoveMatricula(1, codigo)
        Assert.Equal(0S, cad.CR_oRetorno)
        For Each tabela As String() In {({"MATRICULA_EXTERNA", "mteCodPessoa"}), ({"PESSOA_PESS", "pesCodPessoa"}), ({"PESSOA_FISICA", "pfiCodPessoa"}), ({"PESSOA_FUNC", "pfuCodPessoa"}), ({"PESSOA_FIS_FUNC", "pffCodPessoa"}), ({"PESSOA_FOTO1", "pesCodPessoa"}), ({"PESSOA_DEFICIENTE", "pdfCodPessoa"})}
            Assert.Equal(0L, Conta(tabela(0), tabela(1), codigo))
        Next
    End Sub

    <Fact>
    Public Sub PesquisaCPF_e_VerificaCadastro_listam_as_ocorrencias()
        Dim empresa As String = NovaEmpresa()
        ' The first 11 hex digits of a new GUID give document values that other tests' rows will
        ' not share.
        Dim cpf As String = Guid.NewGuid().ToString("N").Substring(0, 11)
        Dim pessoas As New List(Of Integer)
        For Each nome As String In {"PRIMEIRA", "SEGUNDA"}
            Dim cad As CRCadastroDePessoal = NovaPessoa(empresa, nome)
            ' Both people share the CPF and the PIS (the CPF prefixed with P), but each DI
            ' includes the name, so a DI matches only one person.
            Executa("UPDATE PESSOA_FISICA SET pfiCPFNumeroDigito = @p0, pfiPISNumeroDigito = @p1, pfiDINumero = @p2 WHERE pfiCodPessoa = @p3", cpf, "P" & cpf, nome & cpf, cad.CR_EEMCodPessoa)
            pessoas.Add(cad.CR_EEMCodPessoa)
        Next
        ' Each occurrence is the person code padded to 10 digits in parentheses, then the
        ' matricula, a hyphen and the name; for example, code 42 with matricula 1 gives
        ' (0000000042) 1-PRIMEIRA.
        Dim linha1 As String = "(" & pessoas(0).ToString("0000000000") & ") 1-PRIMEIRA"
        Dim linha2 As String = "(" & pessoas(1).ToString("0000000000") & ") 2-SEGUNDA"

        Dim busca As CRCadastroDePessoal = Conectado(empresa)
        ' PesquisaCPF returns the number of matches, and its occurrences are read starting from
        ' index 1.
        Assert.Equal(2S, busca.CR_PesquisaCPF(cpf))
        Assert.Equal({linha1, linha2}, {busca.CR_GetOcorrencia(1), busca.CR_GetOcorrencia(2)})
        Assert.Equal(0S, busca.CR_PesquisaCPF("nenhum"))

        ' The count of matches; the list starts at 0.
        Assert.Equal(2S, busca.CR_VerificaCadastro("P" & cpf, "", 0))
        Assert.Equal({linha1, linha2}, {busca.CR_GetOcorrencia(0), busca.CR_GetOcorrencia(1)})
        ' Past the last occurrence, GetOcorrencia gives an empty string.
        Assert.Equal("", busca.CR_GetOcorrencia(2))
        ' With the shared PIS and the second person's DI, only SEGUNDA is returned, stored at
        ' index 0.
        Assert.Equal(1S, busca.CR_VerificaCadastro("P" & cpf, "SEGUNDA" & cpf, 1))
        Assert.Equal(linha2, busca.CR_GetOcorrencia(0))
        ' The first person's DI alone finds PRIMEIRA.
        Assert.Equal(1S, busca.CR_VerificaCadastro("", "PRIMEIRA" & cpf, 0))
        Assert.Equal(linha1, busca.CR_GetOcorrencia(0))
    End Sub

    <Fact>
    Public Sub Sem_conexao_os_metodos_recusam_sem_tocar_no_banco()
        ' This instance never goes through Conectado, so it has no connection.
        Dim cad As New CRCadastroDePessoal
        cad.CR_EEMCodPessoa = 1
        cad.CR_EEMNomeExtenso = "NINGUEM"
        Dim saida As String = Erros(
            Sub()
                Assert.Equal(-1, cad.CR_GetProxMatricula(True, 0))
                Assert.Equal(-1S, cad.CR_PesquisaCPF("1"))
                Assert.Equal(-1S, cad.CR_VerificaCadastro("1", "", 0))
                For Each metodo As Action In New Action() {
                        AddressOf cad.CR_BuscaPessoa, AddressOf cad.CR_AdmiteCandidato, AddressOf cad.CR_TrocaStatusAprov,
                        AddressOf cad.CR_AlteraTipoPessoa, Sub() cad.CR_AtualizaSituacao(""), Sub() cad.CR_AlteraMultiContrato(True),
                        Sub() cad.CR_RemoveMatricula(1, 1)}
                    metodo()
                    ' Subs return nothing, so each refusal shows up as CR_oRetorno 2.
                    Assert.Equal(2S, cad.CR_oRetorno)
                Next
            End Sub)
        ' The three functions and seven Subs make ten calls, so the text must contain error 1005
        ' ten times, once per refusal.
        Assert.Equal(10, saida.Split("error 1005").Length - 1)
    End Sub
End Class
