' Saves the edited personal data of one person, identified by mvarCodPessoa, back to the database
' inside a single transaction on mvarCn. It first checks that the object was initialized and the
' code is positive. It then probes PESSOA_PESS for optional columns and confirms the person's row
' exists. Next it updates PESSOA_PESS, copies the full name into MATRICULA_EXTERNA, and updates
' either PESSOA_FISICA or PESSOA_JURIDICA. Every statement is written with value markers and
' passed through oSql.CR_Traduz, which exposes the executable text in CR_SQLGerado. The outcome is
' reported through mvarRetorno: 0 on success and 2 on any failure, with errors shown through
' oErro.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods

Partial Public Class CRCadastroDePessoal

    ''' <summary>
    ''' Takes all its input from class fields set beforehand (the mvar, mpes, mpfi and mpju members)
    ''' and returns nothing. Callers must read mvarRetorno afterwards, which is 0 only when every
    ''' statement ran and the transaction was committed.
    ''' </summary>
    Public Sub CR_EditaDadosPessoais()
        ' Any runtime error jumps to Erro_Inesperado, which rolls back the transaction only if it
        ' has already been opened. This includes errors raised by mvarCn.Execute or by the column
        ' probes.
        On Error GoTo Erro_Inesperado

        Dim pSQL As String
        ' True only while a transaction opened by BeginTrans is pending. Both error handlers test
        ' it to decide whether RollbackTrans is needed, so it is set right after BeginTrans and
        ' cleared right after CommitTrans.
        Dim pExistePessoaCommit As Boolean
        Dim pRD As ADODB.Recordset
        ' Scratch result of each column probe. The three flags below keep the answers because the
        ' UPDATE that uses them is built only after the SELECT.
        Dim pColunaOK As Boolean
        Dim pColunaOKProsop As Boolean
        Dim pColunaOKEmailPessoal As Boolean
        Dim pColunaOKAdDash As Boolean

        pSQL = ""

        ' Precondition: the object must have been initialized before this runs. Otherwise error
        ' 1005 is shown and the method leaves with mvarRetorno 2 before any database access.
        If mvarInicializado = False Then
            Call oErro.CR_ExibeErros(1005, "", vbCritical, "CRCadPes (EditaDadosPessoais)", 1)
            mvarRetorno = 2
            Exit Sub
        End If

        ' A person code of zero or less means no person is selected, so nothing is read or
        ' written. For example, mvarCodPessoa = 0 yields error 1034 and mvarRetorno 2.
        If mvarCodPessoa < 1 Then
            Call oErro.CR_ExibeErros(1034, "", vbCritical, "CRCadPes (EditaDadosPessoais)", 1)
            mvarRetorno = 2
            Exit Sub
        End If

        ' Starts False so that a failure before BeginTrans never attempts a rollback.
        pExistePessoaCommit = False

        'Obter a estrutura da tabela PESSOA_PESS
        pColunaOKProsop = False
        'Testar se foi criada a coluna que indica a marcação para administração do trabalho conosco:
        pColunaOK = CR_f77ExisteColunaTabela("PESSOA_PESS", "pesAdminTrabConosco")

        ' The probes query the live table, so the same code runs whether or not these optional
        ' columns exist. Each column joins the SET list only when its probe returned True, since
        ' naming a missing column would make the whole UPDATE fail.
        If pColunaOK Then pColunaOKProsop = True

        pColunaOKEmailPessoal = False
        pColunaOK = CR_f77ExisteColunaTabela("PESSOA_PESS", "pesEmailPessoal")
        If pColunaOK Then pColunaOKEmailPessoal = True

        pColunaOKAdDash = False
        pColunaOK = CR_f77ExisteColunaTabela("PESSOA_PESS", "pesAdminDASH")
        If pColunaOK Then pColunaOKAdDash = True

        ' SELECT * serves only as an existence test; no column of the result is read.
        pSQL = "SELECT * FROM PESSOA_PESS"
        ' The code is appended after the % marker, which CR_Traduz interprets when it builds the
        ' executable text. For example, code 15 gives "WHERE pesCodPessoa =%15" before
        ' translation.
        pSQL = pSQL & " WHERE pesCodPessoa =%" & mvarCodPessoa
        With oSql
            ' CR_Traduz returns True when it can turn the marked string into executable SQL, which
            ' it exposes in CR_SQLGerado. On False, CR_MsgErro holds the reason, and both are
            ' shown under error 1019.
            If .CR_Traduz(pSQL, False) Then
                pRD = mvarCn.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (EditaDadosPessoais)", 0)
                mvarRetorno = 2
                ' No transaction is open yet, so this goes straight to Sair without any rollback.
                GoTo Sair
            End If
        End With

        ' EOF on this read means no PESSOA_PESS row has this code. Error 45 is shown, nothing is
        ' updated, and flow falls through to Sair, where the recordset reference is dropped.
        If pRD.EOF Then
            Call oErro.CR_ExibeErros(45, "", vbCritical, "CRCadPes (EditaDadosPessoais)", 1)
            mvarRetorno = 2
        Else
            ' The existence check is complete, so the recordset is closed and released before the
            ' transaction begins.
            pRD.Close()
            pRD = Nothing

            ' From here on every statement belongs to one transaction. PESSOA_PESS,
            ' MATRICULA_EXTERNA and the physical or legal person table are either all committed
            ' together or all rolled back through Erro_SQL or Erro_Inesperado.
            mvarCn.BeginTrans()
            pExistePessoaCommit = True

            ' Every listed column is overwritten with the current field value, so any field the
            ' caller left untouched is written back as whatever it holds now. Text values are
            ' wrapped in $[ ], while other values follow %.
            pSQL = "UPDATE PESSOA_PESS SET "
            pSQL = pSQL & " pesNroFilial =%" & mvarNroFilial
            pSQL = pSQL & ",pesNomeExtenso =$[" & mvarNomeExtenso & "]"
            pSQL = pSQL & ",pesNomeReduzido =$[" & mpesNomeReduzido & "]"

            pSQL = pSQL & ",pesEndRua =$[" & mpesEndRua & "]"
            pSQL = pSQL & ",pesEndNumero =$[" & mpesEndNumero & "]"
            pSQL = pSQL & ",pesEndComplem =$[" & mpesEndComplem & "]"
            pSQL = pSQL & ",pesEndBairro =$[" & mpesEndBairro & "]"
            pSQL = pSQL & ",pesEndCidade =$[" & mpesEndCidade & "]"
            pSQL = pSQL & ",pesEndEstado =$[" & mpesEndEstado & "]"
            pSQL = pSQL & ",pesEndCEP =$[" & mpesEndCEP & "]"

            pSQL = pSQL & ",pesTelefone =$[" & mpesTelefone & "]"
            pSQL = pSQL & ",pesRamal =$[" & mpesRamal & "]"
            pSQL = pSQL & ",pesFax =$[" & mpesFax & "]"

            pSQL = pSQL & ",pesCandidato =%" & mvarCandidato
            pSQL = pSQL & ",pesTipoPessoa =$[" & mpesTipoPessoa & "]"
            pSQL = pSQL & ",pesConfidencial =%" & mpesConfidencial

            pSQL = pSQL & ",pesMatrExterna =%" & mvarMatrExterna
            ' pesReserva is cleared to NULL on every save, whatever it held before.
            pSQL = pSQL & ",pesReserva =NULL"
            pSQL = pSQL & ",pesEmail =$[" & mpesEmail & "]"
            pSQL = pSQL & ",pesUserID =$[" & mpesUserID & "]"
            pSQL = pSQL & ",pesUserPwd =$[" & mpesUserPwd & "]"

            pSQL = pSQL & ",pesTelComercial =$[" & mpesTelComercial & "]"
            pSQL = pSQL & ",pesTelCelular =$[" & mpesTelCelular & "]"
            pSQL = pSQL & ",pesLocalizacao =$[" & mpesLocalizacao & "]"

            pSQL = pSQL & ",pesTelCelularExtra=$[" & mpesTelCelularExtra & "]"
            pSQL = pSQL & ",pesLogin=$[" & mpesLogin & "]"
            pSQL = pSQL & ",pesAdminPortalWeb=%" & mpesAdminPortalWeb
            ' Optional column found by the probe above; it is left out when absent so the
            ' statement stays valid on databases without it.
            If pColunaOKProsop = True Then
                pSQL = pSQL & ",pesAdminTrabConosco=%" & mpesAdminTrabConosco
            End If
            If pColunaOKEmailPessoal = True Then
                pSQL = pSQL & ",pesEmailPessoal=$[" & mpesEmailPessoal & "]"
            End If

            'CAMPOS PARA ADICIONAR PROVISORIAMENTE EM CONJUNTO COM DCPES77 - CR00658-3
            If pColunaOKAdDash = True Then
                ' Same rule as the other probed columns: pesAdminDASH is written only when the
                ' probe found it in PESSOA_PESS.
                pSQL = pSQL & ",pesAdminDASH=%" & mpesAdminDASH
            End If
            pSQL = pSQL & ",pesOrdenador=%" & mpesOrdenador

            ' Unlike the probed columns, the pesES address columns are always written, so they
            ' must exist in PESSOA_PESS for the UPDATE to succeed.
            pSQL = pSQL & ",pesESEndTpLogradouro=$[" & mpesESEndTpLogradouro & "]"
            pSQL = pSQL & ",pesESEndCodMunicipio=$[" & mpesESEndCodMunicipio & "]"
            pSQL = pSQL & ",pesESExtPaisResidencia=$[" & mpesESExtPaisResidencia & "]"
            pSQL = pSQL & ",pesESExtTpLogradouro=$[" & mpesESExtTpLogradouro & "]"
            pSQL = pSQL & ",pesESExtDescLogradouro=$[" & mpesESExtDescLogradouro & "]"
            pSQL = pSQL & ",pesESExtNrLogradouro=$[" & mpesESExtNrLogradouro & "]"
            pSQL = pSQL & ",pesESExtComplemento=$[" & mpesESExtComplemento & "]"
            pSQL = pSQL & ",pesESExtBairro=$[" & mpesESExtBairro & "]"
            pSQL = pSQL & ",pesESExtNomeCidade=$[" & mpesESExtNomeCidade & "]"
            pSQL = pSQL & ",pesESExtCodPostal=$[" & mpesESExtCodPostal & "]"
            pSQL = pSQL & ",pesESResidExterior=%" & mpesESResidExterior

            ' The single probe on pesCEmergNome decides for all three emergency contact columns,
            ' which are written together or not at all.
            If CR_f77ExisteColunaTabela("PESSOA_PESS", "pesCEmergNome") = True Then
                pSQL = pSQL & ",pesCEmergNome=$[" & mpesCEmergNome & "]"
                pSQL = pSQL & ",pesCEmergGrauParent=$[" & mpesCEmergGrauParent & "]"
                pSQL = pSQL & ",pesCEmergTelefone=$[" & mpesCEmergTelefone & "]"
            End If

            ' The WHERE clause limits the UPDATE to the one person already confirmed by the SELECT
            ' above.
            pSQL = pSQL & " WHERE pesCodPessoa =%" & mvarCodPessoa

            With oSql
                If .CR_Traduz(pSQL, False) Then
                    ' If Execute raises an error, control does not return here; it jumps to
                    ' Erro_Inesperado, which rolls the transaction back.
                    mvarCn.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
                Else
                    Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (EditaDadosPessoais)", 0)
                    mvarRetorno = 2
                    ' A translation failure after BeginTrans goes to Erro_SQL so that the pending
                    ' transaction is rolled back.
                    GoTo Erro_SQL
                End If
            End With

            ' Keeps the full name in MATRICULA_EXTERNA in step with PESSOA_PESS. If the person has
            ' no rows there, the UPDATE affects none and the method carries on.
            pSQL = "UPDATE MATRICULA_EXTERNA"
            ' The closing bracket of the $[ ] wrapper is added on the next line, together with the
            ' WHERE clause.
            pSQL = pSQL & " SET mteNomeExtenso=$[" & mvarNomeExtenso
            pSQL = pSQL & "] WHERE mteCodPessoa=%" & mvarCodPessoa
            With oSql
                If .CR_Traduz(pSQL, False) Then
                    mvarCn.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
                Else
                    Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (EditaDadosPessoais)", 0)
                    mvarRetorno = 2
                    GoTo Erro_SQL
                End If
            End With

            '*** Pessoa Física
            'Se é pessoa física:
            If mvarPessoaFisica Then
                ' Physical person branch: the matching PESSOA_FISICA row is updated in place. This
                ' branch never inserts one, so if the row is missing, no row is changed and no
                ' error is raised.
                pSQL = "UPDATE PESSOA_FISICA SET "

                pSQL = pSQL & " pfiNomeMae =$[" & mpfiNomeMae & "]"

                pSQL = pSQL & ",pfiProfissaoMae =$[" & mpfiProfissaoMae & "]"
                pSQL = pSQL & ",pfiNacionalMae =$[" & mpfiNacionalMae & "]"

                pSQL = pSQL & ",pfiNomePai =$[" & mpfiNomePai & "]"
                pSQL = pSQL & ",pfiProfissaoPai =$[" & mpfiProfissaoPai & "]"
                pSQL = pSQL & ",pfiNacionalPai =$[" & mpfiNacionalPai & "]"

                ' Every date field follows this pattern. When VB6.IsDate6 rejects the value, the
                ' column is set to NULL; otherwise the value follows the @ marker for CR_Traduz.
                ' This keeps a value that is not a date out of the @ position.
                If Not VB6.IsDate6(mpfiDataNascim) Then
                    pSQL = pSQL & ",pfiDataNascim = NULL"
                Else
                    pSQL = pSQL & ",pfiDataNascim =@" & mpfiDataNascim
                End If
                pSQL = pSQL & ",pfiLocalNascim =$[" & mpfiLocalNascim & "]"
                pSQL = pSQL & ",pfiEstadoNascim =$[" & mpfiEstadoNascim & "]"

                pSQL = pSQL & ",pfiSexo =$[" & mpfiSexo & "]"
                pSQL = pSQL & ",pfiEstadoCivil =$[" & mpfiEstadoCivil & "]"
                pSQL = pSQL & ",pfiNacionalidade =$[" & mpfiNacionalidade & "]"

                pSQL = pSQL & ",pfiDINumero =$[" & mpfiDINumero & "]"
                If Not VB6.IsDate6(mpfiDIDtEmissao) Then
                    pSQL = pSQL & ",pfiDIDtEmissao = NULL"
                Else
                    pSQL = pSQL & ",pfiDIDtEmissao =@" & mpfiDIDtEmissao
                End If
                pSQL = pSQL & ",pfiDIOrgaoEmissor =$[" & mpfiDIOrgaoEmissor & "]"
                pSQL = pSQL & ",pfiDIEstado =$[" & mpfiDIEstado & "]"

                pSQL = pSQL & ",pfiCPFNumeroDigito =$[" & mpfiCPFNumeroDigito & "]"

                pSQL = pSQL & ",pfiTENumero =$[" & mpfiTENumero & "]"
                pSQL = pSQL & ",pfiTEZona =$[" & mpfiTEZona & "]"
                pSQL = pSQL & ",pfiTESecao =$[" & mpfiTESecao & "]"
                If Not VB6.IsDate6(mpfiTEDtEmissao) Then
                    pSQL = pSQL & ",pfiTEDtEmissao = NULL"
                Else
                    pSQL = pSQL & ",pfiTEDtEmissao =@" & mpfiTEDtEmissao
                End If
                pSQL = pSQL & ",pfiTEEstado =$[" & mpfiTEEstado & "]"

                pSQL = pSQL & ",pfiCMNumero =$[" & mpfiCMNumero & "]"
                pSQL = pSQL & ",pfiCMEspecie =$[" & mpfiCMEspecie & "]"
                pSQL = pSQL & ",pfiCMCategoria =$[" & mpfiCMCategoria & "]"
                pSQL = pSQL & ",pfiCMTpDispensa =$[" & mpfiCMTpDispensa & "]"
                If Not VB6.IsDate6(mpfiCMDtEmissao) Then
                    pSQL = pSQL & ",pfiCMDtEmissao = NULL"
                Else
                    pSQL = pSQL & ",pfiCMDtEmissao =@" & mpfiCMDtEmissao
                End If
                pSQL = pSQL & ",pfiCMEstado =$[" & mpfiCMEstado & "]"

                pSQL = pSQL & ",pfiProfissao =$[" & mpfiProfissao & "]"
                pSQL = pSQL & ",pfiProfisNomeConselho =$[" & mpfiProfisNomeConselho & "]"
                pSQL = pSQL & ",pfiProfisRegiaoConselho =$[" & mpfiProfisRegiaoConselho & "]"
                pSQL = pSQL & ",pfiProfisSiglaConselho =$[" & mpfiProfisSiglaConselho & "]"
                pSQL = pSQL & ",pfiNroRegProfis =$[" & mpfiNroRegProfis & "]"

                pSQL = pSQL & ",pfiPISNumeroDigito =$[" & mpfiPISNumeroDigito & "]"
                If Not VB6.IsDate6(mpfiPISDtCadastram) Then
                    pSQL = pSQL & ",pfiPISDtCadastram = NULL"
                Else
                    pSQL = pSQL & ",pfiPISDtCadastram =@" & mpfiPISDtCadastram
                End If
                pSQL = pSQL & ",pfiPISCodBanco =$[" & mpfiPISCodBanco & "]"
                pSQL = pSQL & ",pfiPISDescrBanco =$[" & mpfiPISDescrBanco & "]"

                pSQL = pSQL & ",pfiCTPSNumero =$[" & mpfiCTPSNumero & "]"
                pSQL = pSQL & ",pfiCTPSSerie =$[" & mpfiCTPSSerie & "]"
                If Not VB6.IsDate6(mpfiCTPSDtEmissao) Then
                    pSQL = pSQL & ",pfiCTPSDtEmissao = NULL"
                Else
                    pSQL = pSQL & ",pfiCTPSDtEmissao =@" & mpfiCTPSDtEmissao
                End If
                pSQL = pSQL & ",pfiCTPSEstado =$[" & mpfiCTPSEstado & "]"

                pSQL = pSQL & ",pfiGrauInstrucao =$[" & mpfiGrauInstrucao & "]"

                pSQL = pSQL & ",pfiCNHNumero =$[" & mpfiCNHNumero & "]"
                pSQL = pSQL & ",pfiCNHCategoria =$[" & mpfiCNHCategoria & "]"
                If Not VB6.IsDate6(mpfiCNHDtVencimento) Then
                    pSQL = pSQL & ",pfiCNHDtVencimento = NULL"
                Else
                    pSQL = pSQL & ",pfiCNHDtVencimento =@" & mpfiCNHDtVencimento
                End If
                pSQL = pSQL & ",pfiTpFtrSangue =$[" & mpfiTpFtrSangue & "]"
                pSQL = pSQL & ",pfiDoador =%" & mpfiDoador
                If Not VB6.IsDate6(mpfiDataUltimaDoacao) Then
                    pSQL = pSQL & ",pfiDataUltimaDoacao = NULL"
                Else
                    pSQL = pSQL & ",pfiDataUltimaDoacao =@" & mpfiDataUltimaDoacao
                End If

                pSQL = pSQL & ",pfiEstrangCartNro =$[" & mpfiEstrangCartNro & "]"
                pSQL = pSQL & ",pfiEstrangRENro =$[" & mpfiEstrangRENro & "]"
                pSQL = pSQL & ",pfiNaturalizado =%" & mpfiNaturalizado
                pSQL = pSQL & ",pfiDecreto =$[" & mpfiDecreto & "]"

                pSQL = pSQL & ",pfiTpVisto =%" & mpfiTpVisto
                If Not VB6.IsDate6(mpfiVenctoVisto) Then
                    pSQL = pSQL & ",pfiVenctoVisto = NULL"
                Else
                    pSQL = pSQL & ",pfiVenctoVisto =@" & mpfiVenctoVisto
                End If
                If Not VB6.IsDate6(mpfiVenctoCTPS) Then
                    pSQL = pSQL & ",pfiVenctoCTPS = NULL"
                Else
                    pSQL = pSQL & ",pfiVenctoCTPS =@" & mpfiVenctoCTPS
                End If
                If Not VB6.IsDate6(mpfiVenctoDI) Then
                    pSQL = pSQL & ",pfiVenctoDI = NULL"
                Else
                    pSQL = pSQL & ",pfiVenctoDI =@" & mpfiVenctoDI
                End If
                pSQL = pSQL & ",pfiCasadoBras =%" & mpfiCasadoBras
                If Not VB6.IsDate6(mpfiDtChegada) Then
                    pSQL = pSQL & ",pfiDtChegada = NULL"
                Else
                    pSQL = pSQL & ",pfiDtChegada =@" & mpfiDtChegada
                End If
                ' Height, weight and shoe size are joined in with the "#" marker.
                pSQL = pSQL & ",pfiFisAltura = #" & mpfiFisAltura
                pSQL = pSQL & ",pfiFisPeso = #" & mpfiFisPeso
                pSQL = pSQL & ",pfiFisCorCabelo =$[" & mpfiFisCorCabelo & "]"
                pSQL = pSQL & ",pfiFisCorOlhos =$[" & mpfiFisCorOlhos & "]"
                pSQL = pSQL & ",pfiManequim =%" & mpfiManequim
                pSQL = pSQL & ",pfiNumeroCalcado =#" & mpfiNumeroCalcado

                ' As with pesReserva, pfiReserva is reset to NULL on every save.
                pSQL = pSQL & ",pfiReserva =NULL"

                pSQL = pSQL & ",pfiDeficFisico=%" & mpfiDeficFisico
                pSQL = pSQL & ",PFINroCamisa=%" & mPFINroCamisa
                pSQL = pSQL & ",pfiFumante=%" & mpfiFumante
                pSQL = pSQL & ",pfiTipoDeficiencia =$[" & mpfiTipoDeficiencia & "]"
                pSQL = pSQL & ",pfiNroCartNacSaude =$[" & mpfiNroCartNacSaude & "]"
                pSQL = pSQL & ",pfiNroDeclNascVivo =$[" & mpfiNroDeclNascVivo & "]"
                pSQL = pSQL & ",pfiNroRegIdentCivil =$[" & mpfiNroRegIdentCivil & "]"

                'Campos do Proposta e-social
                pSQL = pSQL & ",pfiESNascCodMunicipio=$[" & mpfiESNascCodMunicipio & "]"
                pSQL = pSQL & ",pfiESNascCodPaisNascto=$[" & mpfiESNascCodPaisNascto & "]"
                pSQL = pSQL & ",pfiESRICOrgaoEmissor=$[" & mpfiESRICOrgaoEmissor & "]"
                If Not VB6.IsDate6(mpfiESRICDtExpedicao) Then
                    pSQL = pSQL & ",pfiESRICDtExpedicao = NULL"
                Else
                    pSQL = pSQL & ",pfiESRICDtExpedicao =@" & mpfiESRICDtExpedicao
                End If

                pSQL = pSQL & ",pfiESRNEOrgaoEmissor=$[" & mpfiESRNEOrgaoEmissor & "]"
                If Not VB6.IsDate6(mpfiESRNEDtExpedicao) Then
                    pSQL = pSQL & ",pfiESRNEDtExpedicao = NULL"
                Else
                    pSQL = pSQL & ",pfiESRNEDtExpedicao =@" & mpfiESRNEDtExpedicao
                End If

                If Not VB6.IsDate6(mpfiESOCDtExpedicao) Then
                    pSQL = pSQL & ",pfiESOCDtExpedicao = NULL"
                Else
                    pSQL = pSQL & ",pfiESOCDtExpedicao =@" & mpfiESOCDtExpedicao
                End If
                If Not VB6.IsDate6(mpfiESOCDtValidade) Then
                    pSQL = pSQL & ",pfiESOCDtValidade = NULL"
                Else
                    pSQL = pSQL & ",pfiESOCDtValidade =@" & mpfiESOCDtValidade
                End If

                pSQL = pSQL & ",pfiESCNHOrgaoEmissor=$[" & mpfiESCNHOrgaoEmissor & "]"
                If Not VB6.IsDate6(mpfiESCNHDtExpedicao) Then
                    pSQL = pSQL & ",pfiESCNHDtExpedicao = NULL"
                Else
                    pSQL = pSQL & ",pfiESCNHDtExpedicao =@" & mpfiESCNHDtExpedicao
                End If
                pSQL = pSQL & ",pfiESResidenciaPropria=%" & mpfiESResidenciaPropria
                pSQL = pSQL & ",pfiESRecursoFGTS=%" & mpfiESRecursoFGTS
                If Not VB6.IsDate6(mpfiESEstrDtNaturalizacao) Then
                    pSQL = pSQL & ",pfiESEstrDtNaturalizacao = NULL"
                Else
                    pSQL = pSQL & ",pfiESEstrDtNaturalizacao =@" & mpfiESEstrDtNaturalizacao
                End If
                pSQL = pSQL & ",pfiESEstrFilhosBr=%" & mpfiESEstrFilhosBr
                pSQL = pSQL & ",pfiESDeficDeMotora=%" & mpfiESDeficDeMotora
                pSQL = pSQL & ",pfiESDeficDeVisual=%" & mpfiESDeficDeVisual
                pSQL = pSQL & ",pfiESDeficDeAuditiva=%" & mpfiESDeficDeAuditiva
                pSQL = pSQL & ",pfiESDeficReabilitado=%" & mpfiESDeficReabilitado
                pSQL = pSQL & ",pfiESDeficObservacao=$[" & mpfiESDeficObservacao & "]"

                pSQL = pSQL & ",pfiESDeficDeMental=%" & mpfiESDeficDeMental
                pSQL = pSQL & ",pfiESDeficDeIntelectual=%" & mpfiESDeficDeIntelectual
                If Not VB6.IsDate6(mpfiESCNHDtPrimHabilitacao) Then
                    pSQL = pSQL & ",pfiESCNHDtPrimHabilitacao = NULL"
                Else
                    pSQL = pSQL & ",pfiESCNHDtPrimHabilitacao =@" & mpfiESCNHDtPrimHabilitacao
                End If
                pSQL = pSQL & ",pfiESCNHEstadoEmissor=$[" & mpfiESCNHEstadoEmissor & "]"
                pSQL = pSQL & ",pfiESEstrClassifCond=%" & mpfiESEstrClassifCond
                pSQL = pSQL & ",pfiESEstrTmpResid=%" & mpfiESEstrTmpResid
                pSQL = pSQL & ",pfiNomeSocial =$[" & mpfiNomeSocial & "]"
                pSQL = pSQL & ",pfiCodSindCategProf =$[" & mpfiCodSindCategProf & "]"
                pSQL = pSQL & ",pfiESIncFisMen=%" & mpfiESIncFisMen
                If Not VB6.IsDate6(mpfiESDtIncFisMen) Then
                    pSQL = pSQL & ",pfiESDtIncFisMen = NULL"
                Else
                    pSQL = pSQL & ",pfiESDtIncFisMen =@" & mpfiESDtIncFisMen
                End If
                ' Keyed by pfiCodPessoa using the same mvarCodPessoa as PESSOA_PESS, so both rows
                ' describe the same person.
                pSQL = pSQL & " WHERE pfiCodPessoa =%" & mvarCodPessoa

                With oSql
                    If .CR_Traduz(pSQL, False) Then
                        mvarCn.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
                    Else
                        Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (EditaDadosPessoais)", 1)
                        mvarRetorno = 2
                        GoTo Erro_SQL
                    End If
                End With
            Else
                ' Legal person branch: PESSOA_JURIDICA is updated. In the custom case below, a
                ' subset of PESSOA_FISICA columns is also written.
                pSQL = "UPDATE PESSOA_JURIDICA SET "

                pSQL = pSQL & " pjuTipoPJuridica =%" & mpjuTipoPJuridica
                pSQL = pSQL & ",pjuCGCCompleto =$[" & mpjuCGCCompleto & "]"
                pSQL = pSQL & ",pjuCEINumero =$[" & mpjuCEINumero & "]"
                pSQL = pSQL & ",pjuCPFNumeroDigito =$[" & mpjuCPFNumeroDigito & "]"
                pSQL = pSQL & ",pjuInscrEstadual =$[" & mpjuInscrEstadual & "]"
                pSQL = pSQL & ",pjuInscrMunicipal =$[" & mpjuInscrMunicipal & "]"
                pSQL = pSQL & ",pjuEspecialidade =$[" & mpjuEspecialidade & "]"
                pSQL = pSQL & ",pjuNomeContato =$[" & mpjuNomeContato & "]"
                pSQL = pSQL & " WHERE "
                pSQL = pSQL & " pjuCodPessoa =%" & mvarCodPessoa

                With oSql
                    If .CR_Traduz(pSQL, False) Then
                        mvarCn.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
                    Else
                        Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (EditaDadosPessoais)", 1)
                        mvarRetorno = 2
                        GoTo Erro_SQL
                    End If
                End With

                ' Only when mvarCustomID is CST0192 does a legal person also keep a PESSOA_FISICA
                ' row. That row holds the mother's name, birth data, identity document data and
                ' the e-social birthplace codes, and it is created on demand before it is updated.
                If mvarCustomID = "CST0192" Then
                    pSQL = "SELECT PF.pfiCodPessoa FROM PESSOA_FISICA PF"
                    pSQL = pSQL & " WHERE "
                    pSQL = pSQL & " PF.pfiCodPessoa=%" & mvarCodPessoa

                    With oSql
                        If .CR_Traduz(pSQL, False) Then
                            ' The result goes into the class field mvarDset rather than the local
                            ' pRD, so Sair does not release it.
                            mvarDset = mvarCn.Execute(.CR_SQLGerado, , 0)
                        Else
                            Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (EditaDadosPessoais)", 0)
                            mvarRetorno = 2
                            GoTo Erro_SQL
                        End If
                    End With

                    ' EOF means no PESSOA_FISICA row exists yet, so a row holding only the person
                    ' code is inserted for the following UPDATE to change. On a later save the
                    ' SELECT finds that row and the insert is skipped.
                    If mvarDset.EOF Then
                        pSQL = "INSERT INTO PESSOA_FISICA (pfiCodPessoa) VALUES "
                        pSQL = pSQL & "(%" & mvarCodPessoa & ")"
                        With oSql
                            If .CR_Traduz(pSQL, False) Then
                                mvarCn.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
                            Else
                                Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (EditaDadosPessoais)", 1)
                                mvarRetorno = 2
                                GoTo Erro_SQL
                            End If
                        End With
                    End If

                    ' Writes only this subset of physical-person columns. Other PESSOA_FISICA
                    ' columns keep what they held; for a row just inserted, that is whatever the
                    ' table supplies for omitted columns.
                    pSQL = "UPDATE PESSOA_FISICA SET "

                    pSQL = pSQL & " pfiNomeMae =$[" & mpfiNomeMae & "]"

                    If Not VB6.IsDate6(mpfiDataNascim) Then
                        pSQL = pSQL & ",pfiDataNascim = NULL"
                    Else
                        pSQL = pSQL & ",pfiDataNascim =@" & mpfiDataNascim
                    End If
                    pSQL = pSQL & ",pfiLocalNascim =$[" & mpfiLocalNascim & "]"
                    pSQL = pSQL & ",pfiEstadoNascim =$[" & mpfiEstadoNascim & "]"

                    pSQL = pSQL & ",pfiDINumero =$[" & mpfiDINumero & "]"

                    If Not VB6.IsDate6(mpfiDIDtEmissao) Then
                        pSQL = pSQL & ",pfiDIDtEmissao = NULL"
                    Else
                        pSQL = pSQL & ",pfiDIDtEmissao =@" & mpfiDIDtEmissao
                    End If
                    pSQL = pSQL & ",pfiDIOrgaoEmissor =$[" & mpfiDIOrgaoEmissor & "]"
                    pSQL = pSQL & ",pfiDIEstado =$[" & mpfiDIEstado & "]"

                    'Campos do Proposta e-social
                    pSQL = pSQL & ",pfiESNascCodMunicipio=$[" & mpfiESNascCodMunicipio & "]"
                    pSQL = pSQL & ",pfiESNascCodPaisNascto=$[" & mpfiESNascCodPaisNascto & "]"
                    pSQL = pSQL & " WHERE pfiCodPessoa =%" & mvarCodPessoa

                    With oSql
                        If .CR_Traduz(pSQL, False) Then
                            mvarCn.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
                        Else
                            Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (EditaDadosPessoais)", 1)
                            mvarRetorno = 2
                            GoTo Erro_SQL
                        End If
                    End With

                End If
            End If

            ' The flag is True whenever this point is reached, since it was set right after
            ' BeginTrans. Clearing it after CommitTrans means a later jump to an error handler
            ' cannot call RollbackTrans on a finished transaction.
            If pExistePessoaCommit = True Then
                mvarCn.CommitTrans()
                pExistePessoaCommit = False
            End If

            ' 0 is set only after the commit, so a caller sees success only when all updates were
            ' saved.
            mvarRetorno = 0
        End If

' Common exit for success and every failure path. It releases the recordset reference still held
' when the existence check found no row.
Sair:
        pRD = Nothing

        Exit Sub

' Reached through On Error for any runtime error. It shows the error number and description, rolls
' back if a transaction is pending, and sets mvarRetorno to 2. Resume Sair then clears the error
' state and continues at the common exit.
Erro_Inesperado:
        Call oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (EditaDadosPessoais)", 0)
        If pExistePessoaCommit = True Then
            mvarCn.RollbackTrans()
        End If
        mvarRetorno = 2
        Resume Sair
        Resume
' Reached by GoTo when CR_Traduz rejects a statement after BeginTrans. Error 1019 was already
' shown, so this only rolls back and marks the failure.
Erro_SQL:
        If pExistePessoaCommit = True Then
            mvarCn.RollbackTrans()
        End If
        mvarRetorno = 2
        GoTo Sair
    End Sub
End Class
