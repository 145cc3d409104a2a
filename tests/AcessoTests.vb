Imports Xunit

''' <summary>
''' Checks a person's access record and password history against the test database.
''' CR_AtualizaAcesso saves; CR_BuscaAcesso and CR_SenhaJaFoiUsada read back, mostly on a freshly
''' connected instance; PESSOA_HIST_SENHA is also read directly. Module option (9, 2) sets how many
''' days of history are kept. Each test that sets it removes it again in Finally, because every
''' later test shares the option. DiasAnteriores seeds earlier days so the day limit can be traced.
''' </summary>
Public Class AcessoTests
    ''' <summary>
    ''' Arguments in order: validity type, validity term, change-at-next-access flag, vacancy
    ''' approver, headcount approver, password.
    ''' </summary>
    Private Shared Function Acesso(ByVal tipo As Short, ByVal prazo As Short, ByVal troca As Short, ByVal vaga As Integer, ByVal quadro As Integer, Optional ByVal senha As String = "") As CRPessoaAcesso
        Return New CRPessoaAcesso With {.TipoValidade = tipo, .PrazoValidade = prazo, .TrocaSenhaProximoAcesso = troca, .AprovaVaga = vaga, .AprovaAumentoQuadro = quadro, .UserPWD = senha}
    End Function

    ''' <summary>Sets module option (9, 2), the days of password history kept; Nothing removes it.</summary>
    Private Shared Sub LimiteDoHistorico(ByVal limite As String)
        ' Deleting first leaves at most one row, so the option that is read is the one set here.
        Executa("DELETE FROM MODULO_OPCAO WHERE mopCodModulo = 9 AND mopCodOpcao = 2")
        If limite IsNot Nothing Then Executa("INSERT INTO MODULO_OPCAO VALUES (9, 2, @p0)", limite)
    End Sub

    Private Shared Function Historico(ByVal codigo As Integer) As String
        ' The history comes newest first as comma-joined text, or '' when the person has none.
        Return CStr(Escalar("SELECT coalesce(string_agg(SenhaAnterior, ',' ORDER BY DataAlteracao DESC), '') FROM PESSOA_HIST_SENHA WHERE CodPessoa = @p0", codigo))
    End Function

    ''' <summary>Rows of earlier days, 1 to dias days ago, as "antigaN".</summary>
    Private Shared Sub DiasAnteriores(ByVal codigo As Integer, ByVal dias As Integer)
        For n As Integer = 1 To dias
            ' Day n is current_date - n, so dias = 4 puts antiga1 one day back through antiga4
            ' four days back, which leaves today for the passwords the test saves.
            Executa("INSERT INTO PESSOA_HIST_SENHA VALUES (@p0, current_date - @p1, @p2)", codigo, n, "antiga" & n)
        Next
    End Sub

    <Fact>
    Public Sub AtualizaAcesso_insere_e_atualiza_e_BuscaAcesso_devolve()
        ' With no history option, the save below is expected to store no history at all.
        LimiteDoHistorico(Nothing)
        Dim cad As CRCadastroDePessoal = NovaPessoa(NovaEmpresa(), "ACESSO")
        Dim codigo As Integer = cad.CR_EEMCodPessoa
        ' Login and password are set straight on the person row; the read-back expects these
        ' values, not the passwords passed to CR_AtualizaAcesso.
        Executa("UPDATE PESSOA_PESS SET pesUserID = 'usuario', pesUserPwd = 'senha' WHERE pesCodPessoa = @p0", codigo)
        cad.CR_AtualizaAcesso(Acesso(2, 30, 1, 1, 0, "nova"))
        Assert.Equal(0S, cad.CR_oRetorno)
        Assert.Equal(Today.ToString("yyyy-MM-dd") & "|1", CStr(Escalar("SELECT concat_ws('|', DataAlteracao, TrocaSenhaProximoAcesso) FROM PESSOA_ACESSO WHERE CodPessoa = @p0", codigo)))
        Assert.Equal("", Historico(codigo))

        ' A second save for the same person must update in place: one PESSOA_ACESSO row and one
        ' CES_QL_APROVADOR row remain, holding the new values.
        cad.CR_AtualizaAcesso(Acesso(3, 60, 0, 0, 1))
        Dim lido As CRPessoaAcesso = Conectado().CR_BuscaAcesso(codigo)
        Assert.Equal({"usuario", "senha"}, {lido.UserID, lido.UserPWD})
        ' CInt because TipoValidade is Short and the array needs a single element type.
        Assert.Equal({3, 60, 0, 0, 1}, {CInt(lido.TipoValidade), lido.PrazoValidade, lido.TrocaSenhaProximoAcesso, lido.AprovaVaga, lido.AprovaAumentoQuadro})
        Assert.Equal(1L, Conta("PESSOA_ACESSO", "CodPessoa", codigo))
        Assert.Equal(1L, Conta("CES_QL_APROVADOR", "CodPessoa", codigo))

        ' A row with no validity type stored gives type 1; a person with no rows gets the defaults.
        Executa("UPDATE PESSOA_ACESSO SET TipoValidade = NULL WHERE CodPessoa = @p0", codigo)
        Assert.Equal(1S, Conectado().CR_BuscaAcesso(codigo).TipoValidade)
        Dim nenhum As CRPessoaAcesso = Conectado().CR_BuscaAcesso(NovaPessoa(NovaEmpresa(), "SEM ACESSO").CR_EEMCodPessoa)
        Assert.Equal({"", "", "0", "0", "0", "0", "0"}, {nenhum.UserID, nenhum.UserPWD, CStr(nenhum.TipoValidade), CStr(nenhum.PrazoValidade), CStr(nenhum.TrocaSenhaProximoAcesso), CStr(nenhum.AprovaVaga), CStr(nenhum.AprovaAumentoQuadro)})
    End Sub

    <Fact>
    Public Sub Historico_com_limite_3_guarda_uma_senha_por_dia_dos_3_dias_mais_novos()
        LimiteDoHistorico("3")
        Try
            Dim cad As CRCadastroDePessoal = NovaPessoa(NovaEmpresa(), "HISTORICO")
            Dim codigo As Integer = cad.CR_EEMCodPessoa
            DiasAnteriores(codigo, 4)
            ' Three saves on one day. Today keeps a single row, 'segunda' replacing 'primeira',
            ' and the blank password adds none. Limit 3 keeps today and the two days before, so
            ' antiga3 and antiga4 are dropped.
            cad.CR_AtualizaAcesso(Acesso(1, 0, 0, 0, 0, "primeira"))
            cad.CR_AtualizaAcesso(Acesso(1, 0, 0, 0, 0, "segunda"))
            cad.CR_AtualizaAcesso(Acesso(1, 0, 0, 0, 0, "   "))
            Assert.Equal("segunda,antiga1,antiga2", Historico(codigo))

            Dim consulta As CRCadastroDePessoal = Conectado()
            Assert.True(consulta.CR_SenhaJaFoiUsada(codigo, "antiga2"))
            Assert.False(consulta.CR_SenhaJaFoiUsada(codigo, "antiga3"))
            Assert.False(consulta.CR_SenhaJaFoiUsada(codigo, "primeira"))
        Finally
            LimiteDoHistorico(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub Historico_com_limite_99_guarda_tudo_e_com_0_nada()
        Try
            LimiteDoHistorico("99")
            Dim cad As CRCadastroDePessoal = NovaPessoa(NovaEmpresa(), "HISTORICO TOTAL")
            Dim codigo As Integer = cad.CR_EEMCodPessoa
            DiasAnteriores(codigo, 4)
            cad.CR_AtualizaAcesso(Acesso(1, 0, 0, 0, 0, "atual"))
            Assert.Equal("atual,antiga1,antiga2,antiga3,antiga4", Historico(codigo))

            LimiteDoHistorico("0")
            ' With limit 0 a save adds no history, and CR_SenhaJaFoiUsada finds no match even for
            ' a password still stored.
            cad.CR_AtualizaAcesso(Acesso(1, 0, 0, 0, 0, "outra"))
            Assert.Equal("atual,antiga1,antiga2,antiga3,antiga4", Historico(codigo))
            Assert.False(Conectado().CR_SenhaJaFoiUsada(codigo, "antiga4"))
        Finally
            LimiteDoHistorico(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub Recusas_sem_conexao_e_sem_pessoa()
        Dim semConexao As New CRCadastroDePessoal
        semConexao.CR_EEMCodPessoa = 1
        ' No connection gives error 1005; connected but with no person set gives 1034.
        For Each caso As Tuple(Of CRCadastroDePessoal, String) In {Tuple.Create(semConexao, "error 1005"), Tuple.Create(Conectado(), "error 1034")}
            Dim cad As CRCadastroDePessoal = caso.Item1
            Assert.Contains(caso.Item2, Erros(Sub() cad.CR_AtualizaAcesso(Acesso(1, 0, 0, 0, 0, "x"))))
            ' Each refusal is expected to leave return code 2, no access record and no password
            ' match.
            Assert.Equal(2S, cad.CR_oRetorno)
            Assert.Null(cad.CR_BuscaAcesso(cad.CR_EEMCodPessoa))
            Assert.False(cad.CR_SenhaJaFoiUsada(cad.CR_EEMCodPessoa, "x"))
        Next
    End Sub
End Class
