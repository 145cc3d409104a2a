' Loads one person's record from the database into this class's private fields and reports the
' outcome in mvarRetorno. CR_BuscaDadosPessoais checks in turn that the class is initialized, that
' a company is set and that the person code is at least 1. It then builds a query that joins
' PESSOA_PESS with either the natural-person tables or the legal-entity tables, translates it with
' oSql.CR_Traduz, runs it on mvarCn and keeps the result in mvarDset. If a row comes back, it
' calls sMoveDadosPES and then sMoveDadosPFI or sMoveDadosPJU, chosen by mvarPessoaFisica.
' sMoveDadosPFU copies employee columns from the separate recordset mvarDPFU into the mpfu fields,
' replacing nulls with empty strings or zero.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports ADODB
Partial Public Class CRCadastroDePessoal

    ''' <summary>
    ''' mvarCn runs the person query, and mvarDset receives its result. mvarDPFU is the recordset
    ''' read by sMoveDadosPFU; nothing in this file assigns it, so it must already be set before
    ''' that routine runs.
    ''' </summary>
    Private mvarCn As ADODB.Connection, _
            mvarDset As ADODB.Recordset, _
            mvarDPFU As ADODB.Recordset

    ''' <summary>
    ''' mvarRetorno (declared with the other fields) is 0 when the copy succeeds, 1 when there is
    ''' no recordset or no row, and 2 when validation, translation or a runtime error stops the load.
    ''' </summary>
    Private mvarInicializado As Boolean

    ''' <summary>
    ''' mvarPessoaFisica decides both the shape of the query and which move routine runs after it.
    ''' mvarCodEmpresa must not be empty, or the search stops with code 557.
    ''' </summary>
    Private mvarPessoaFisica As Boolean, _
            mvarCodEmpresa As String

    ''' <summary>
    ''' Filled only by sMoveDadosPFU. The date fields are Object so that each can hold either the
    ''' column's own value or an empty string when the column is null. mpfuObservacao holds the four
    ''' observation parts joined together.
    ''' </summary>
    Private mpfuCodBancoPgto As String, _
            mpfuNroDigCCorrente As String, _
            mpfuTipoSalario As String, _
            mpfuCodRecebimento As String, _
            mpfuCodLotacao As String, _
            mpfuCodMaoObra As String, _
            mpfuCodCentroCusto As String, _
            mpfuDtInicioContrato As Object, _
            mpfuTipoContrato As String, _
            mpfuMotivoContrato As String, _
            mpfuDtTerminoContrato As Object, _
            mpfuDtTermProrrogContr As Object, _
            mpfuCodGRPS As Short, _
            mpfuCategTrab As String, _
            mpfuClasseContrib As String, _
            mpfuOcorrencia As String, _
            mpfuObservacao1 As String, _
            mpfuObservacao2 As String, _
            mpfuObservacao3 As String, _
            mpfuObservacao4 As String, _
            mpfuObservacao As String, _
            mpfuIdRecMesAnt As Short, _
            mpfuIdRecMesAtu As Short, _
            mpfuIdRefDissidio As Short, _
            mpfuCodPessoaSuperv As Integer, _
            mpfuDenomTipoSalario As String, _
            mpfuDenomMaoObra As String, _
            mpfuDenomTipoContr As String, _
            mpfuDenomMotivoContr As String, _
            mpfuDenomCodRecebimento As String, _
            mpfuNomeBanco As String, _
            mpfuTipoBanco As String, _
            mpfuDenomLotacao As String, _
            mpfuCodTime As String, _
            mpfuIDFuncionario As String, _
            mpfuIDFuncionarioData As Object, _
            mpfuRequisVaga As Short, _
            mpfuDireitoBaixada As Short, _
            mpfuAlojar As Short, _
            mpfuTipoAlojamento As String, _
            mpfuCodAlojamento As String, _
            mpfuCodSubContratado As String

    ' 7971- Novos campos para o Estado Novo
    Private mpfuESIndMV As Short, _
            mpfuESIndSimples As Short, _
            mpfuESCodCateg As String, _
            mpfuESGrauExp As Short, _
            mpfuESTpContaBancaria As Short, _
            mpfuESCodMotCtrPrazo As String, _
            mpfuESDesMotCtrPrazo As String


    ''' <summary>
    ''' Copies the current row of mvarDPFU into the mpfu fields. The row is only read; the cursor is
    ''' never moved. Text columns that are null become "", and numeric columns that are null become
    ''' 0. On success mvarRetorno is 0. Any runtime error goes to LBL_Trata_Erro and sets 2.
    ''' </summary>
    Private Sub sMoveDadosPFU()
        ' +-----------------------------------------------------------+
        ' | PESSOA FÍSICA - tabela PESSOA_FUNC (BD: CRSGP25)          |
        ' +-----------------------------------------------------------+
        'Atualizado em 02/07/2010 - novo campo para "time" de empresas
        'Atualizado em 20/02/2013 - Novos campos para o Estado Novo
        On Error GoTo LBL_Trata_Erro
        ' The routine leaves without touching any field, so the mpfu fields keep whatever values
        ' they held before.
        If mvarDPFU Is Nothing Then mvarRetorno = 1 : Exit Sub
        With mvarDPFU
            ' An empty recordset, or one already past its last row, gives the same result 1 as a
            ' missing recordset, again without changing any field.
            If .EOF Then
                mvarRetorno = 1
                Exit Sub
            End If

            ' Banco de Pagamento - Código
            If VB6VariantMethods.IsNull6(.Fields("PFUCodBancoPgto").Value) Then
                mpfuCodBancoPgto = ""
            Else
                ' With Option Strict Off, the Variant converts to String implicitly. If the
                ' conversion fails, the error handler runs, and the fields already assigned keep
                ' their new values while the later ones keep their old ones.
                mpfuCodBancoPgto = .Fields("PFUCodBancoPgto").Value
            End If

            ' Número do Dígito da Conta Corrente
            If VB6VariantMethods.IsNull6(.Fields("PFUNroDigCCorrente").Value) Then
                mpfuNroDigCCorrente = ""
            Else
                mpfuNroDigCCorrente = .Fields("PFUNroDigCCorrente").Value
            End If

            ' Tipo de Salário - Código
            If VB6VariantMethods.IsNull6(.Fields("PFUTipoSalario").Value) Then
                mpfuTipoSalario = ""
            Else
                mpfuTipoSalario = .Fields("PFUTipoSalario").Value
            End If

            ' Conta Bancária de Recebimento - Código
            If VB6VariantMethods.IsNull6(.Fields("PFUCodRecebimento").Value) Then
                mpfuCodRecebimento = ""
            Else
                mpfuCodRecebimento = .Fields("PFUCodRecebimento").Value
            End If

            ' Código da Lotação
            If VB6VariantMethods.IsNull6(.Fields("PFUCodLotacao").Value) Then
                mpfuCodLotacao = ""
            Else
                mpfuCodLotacao = .Fields("PFUCodLotacao").Value
            End If

            ' Código da Mão de Obra
            If VB6VariantMethods.IsNull6(.Fields("PFUCodMaoObra").Value) Then
                mpfuCodMaoObra = ""
            Else
                mpfuCodMaoObra = .Fields("PFUCodMaoObra").Value
            End If

            ' Código do Centro de Custo
            If VB6VariantMethods.IsNull6(.Fields("PFUCodCentroCusto").Value) Then
                mpfuCodCentroCusto = ""
            Else
                mpfuCodCentroCusto = .Fields("PFUCodCentroCusto").Value
            End If

            ' Data de Início do Contrato
            If VB6VariantMethods.IsNull6(.Fields("PFUDtInicioContrato").Value) Then
                ' A null date is stored as "" rather than as Nothing, so callers must test for an
                ' empty string and not for a missing date.
                mpfuDtInicioContrato = ""
            Else
                mpfuDtInicioContrato = .Fields("PFUDtInicioContrato").Value
            End If

            ' Tipo de Contrato - Código
            If VB6VariantMethods.IsNull6(.Fields("PFUTipoContrato").Value) Then
                mpfuTipoContrato = ""
            Else
                mpfuTipoContrato = .Fields("PFUTipoContrato").Value
            End If

            ' Motivo de Contrato - Código
            If VB6VariantMethods.IsNull6(.Fields("PFUMotivoContrato").Value) Then
                mpfuMotivoContrato = ""
            Else
                mpfuMotivoContrato = .Fields("PFUMotivoContrato").Value
            End If

            ' Data de Final do Contrato
            If VB6VariantMethods.IsNull6(.Fields("PFUDtTerminoContrato").Value) Then
                mpfuDtTerminoContrato = ""
            Else
                mpfuDtTerminoContrato = .Fields("PFUDtTerminoContrato").Value
            End If

            ' Código do GRPS
            If VB6VariantMethods.IsNull6(.Fields("PFUCodGRPS").Value) Then
                ' For this Short field, and the other numeric ones below, null becomes 0, so a
                ' stored zero and a null look the same afterwards.
                mpfuCodGRPS = 0
            Else
                mpfuCodGRPS = .Fields("PFUCodGRPS").Value
            End If

            ' Categoria de Trabalhador
            If VB6VariantMethods.IsNull6(.Fields("PFUCategTrab").Value) Then
                mpfuCategTrab = ""
            Else
                mpfuCategTrab = .Fields("PFUCategTrab").Value
            End If

            ' Classe do Contribuinte Previdenciario
            If VB6VariantMethods.IsNull6(.Fields("PFUClasseContrib").Value) Then
                mpfuClasseContrib = ""
            Else
                mpfuClasseContrib = .Fields("PFUClasseContrib").Value
            End If

            ' Ocorrência
            If VB6VariantMethods.IsNull6(.Fields("PFUOcorrencia").Value) Then
                mpfuOcorrencia = ""
            Else
                mpfuOcorrencia = .Fields("PFUOcorrencia").Value
            End If

            ' Observações
            If VB6VariantMethods.IsNull6(.Fields("PFUObservacao").Value) Then
                ' The column and field numbers are shifted by one: PFUObservacao goes into
                ' mpfuObservacao1, PFUObservacao1 into mpfuObservacao2, and so on up to
                ' PFUObservacao3 into mpfuObservacao4.
                mpfuObservacao1 = ""
            Else
                mpfuObservacao1 = .Fields("PFUObservacao").Value
            End If
            If VB6VariantMethods.IsNull6(.Fields("PFUObservacao1").Value) Then
                mpfuObservacao2 = ""
            Else
                mpfuObservacao2 = .Fields("PFUObservacao1").Value
            End If
            If VB6VariantMethods.IsNull6(.Fields("PFUObservacao2").Value) Then
                mpfuObservacao3 = ""
            Else
                mpfuObservacao3 = .Fields("PFUObservacao2").Value
            End If
            If VB6VariantMethods.IsNull6(.Fields("PFUObservacao3").Value) Then
                mpfuObservacao4 = ""
            Else
                mpfuObservacao4 = .Fields("PFUObservacao3").Value
            End If
            ' The parts are joined with no separator. For example, "ABC", "", "DEF" and "" give
            ' "ABCDEF", so the boundaries between the parts are lost.
            mpfuObservacao = mpfuObservacao1 & mpfuObservacao2 & mpfuObservacao3 & mpfuObservacao4

            ' id de recurso de Mes Anterior
            If VB6VariantMethods.IsNull6(.Fields("PFUIdRecMesAnt").Value) Then
                mpfuIdRecMesAnt = 0
            Else
                mpfuIdRecMesAnt = .Fields("PFUIdRecMesAnt").Value
            End If

            ' id de recurso de Mes Atual
            If VB6VariantMethods.IsNull6(.Fields("PFUIdRecMesAtu").Value) Then
                mpfuIdRecMesAtu = 0
            Else
                mpfuIdRecMesAtu = .Fields("PFUIdRecMesAtu").Value
            End If

            ' id Ref Dissidio
            If VB6VariantMethods.IsNull6(.Fields("PFUIdRefDissidio").Value) Then
                mpfuIdRefDissidio = 0
            Else
                mpfuIdRefDissidio = .Fields("PFUIdRefDissidio").Value
            End If

            ' Codigo do Supervisor
            If VB6VariantMethods.IsNull6(.Fields("PFUCodPessoaSuperv").Value) Then
                mpfuCodPessoaSuperv = 0
            Else
                ' mpfuCodPessoaSuperv is an Integer, unlike the Short recurso and dissidio ids
                ' above it, so larger supervisor codes fit.
                mpfuCodPessoaSuperv = .Fields("PFUCodPessoaSuperv").Value
            End If

            ' Data que termina o contrato prorogado
            If VB6VariantMethods.IsNull6(.Fields("PFUDtTermProrrogContr").Value) Then
                mpfuDtTermProrrogContr = ""
            Else
                mpfuDtTermProrrogContr = .Fields("PFUDtTermProrrogContr").Value
            End If

            'Time
            If mTipoRateioProjeto <> 0 Then
                If VB6VariantMethods.IsNull6(.Fields("PFUCodTime").Value) Then
                    mpfuCodTime = ""
                Else
                    mpfuCodTime = .Fields("PFUCodTime").Value
                End If
            Else
                mpfuCodTime = ""
            End If

            'ID do funcionario
            mpfuIDFuncionario = "" & .Fields("PFUIDFuncionario").Value

            ' Joining with "" makes each value below a String and takes the place of the IsNull6
            ' test used elsewhere. As a result mpfuIDFuncionarioData ends up holding text, unlike
            ' the other Object date fields, which keep the column's own value.
            mpfuIDFuncionarioData = "" & .Fields("PFUIDFuncionarioData").Value

            ' Tipo de Salário - Denominação
            mpfuDenomTipoSalario = "" & .Fields("TPS").Value
            ' Mão de Obra - Denominação
            mpfuDenomMaoObra = "" & .Fields("MAO").Value
            ' Tipo de Contrato - Denominação
            mpfuDenomTipoContr = "" & .Fields("TPC").Value
            ' Motivo de Contrato - Denominação
            mpfuDenomMotivoContr = "" & .Fields("MOC").Value
            ' Conta Bancária de Recebimento - Denominação
            mpfuDenomCodRecebimento = "" & .Fields("CRB").Value
            ' Banco de Pagamento - Denominação
            mpfuNomeBanco = "" & .Fields("bcoNomeBanco").Value
            ' Banco de Pagamento - Tipo
            mpfuTipoBanco = "" & .Fields("bcoTipoBancoAgencia").Value
            ' Denominação da Lotação
            mpfuDenomLotacao = "" & .Fields("lotDenominacao").Value

            ' The requisition, lodging and subcontractor fields follow the same null rule: 0 for
            ' the Short fields and "" for the text fields.
            If VB6VariantMethods.IsNull6(.Fields("pfuRequisVaga").Value) Then
                mpfuRequisVaga = 0
            Else
                mpfuRequisVaga = .Fields("pfuRequisVaga").Value
            End If
            If VB6VariantMethods.IsNull6(.Fields("pfuDireitoBaixada").Value) Then
                mpfuDireitoBaixada = 0
            Else
                mpfuDireitoBaixada = .Fields("pfuDireitoBaixada").Value
            End If
            If VB6VariantMethods.IsNull6(.Fields("pfuAlojar").Value) Then
                mpfuAlojar = 0
            Else
                mpfuAlojar = .Fields("pfuAlojar").Value
            End If
            If VB6VariantMethods.IsNull6(.Fields("pfuTipoAlojamento").Value) Then
                mpfuTipoAlojamento = ""
            Else
                mpfuTipoAlojamento = .Fields("pfuTipoAlojamento").Value
            End If
            If VB6VariantMethods.IsNull6(.Fields("pfuCodAlojamento").Value) Then
                mpfuCodAlojamento = ""
            Else
                mpfuCodAlojamento = .Fields("pfuCodAlojamento").Value
            End If


            ' pfuCodSubContratado is a text code, so null becomes "" here and not 0.
            If VB6VariantMethods.IsNull6(.Fields("pfuCodSubContratado").Value) Then
                mpfuCodSubContratado = ""
            Else
                mpfuCodSubContratado = .Fields("pfuCodSubContratado").Value
            End If

            ' ========================== 8115 - Novos campos do estado novo =================================
            If VB6VariantMethods.IsNull6(.Fields("pfuESIndMV").Value) Then
                ' This is the first of the fields listed under 7971. Null sets them to 0 or "", in
                ' the same way as the older columns.
                mpfuESIndMV = 0
            Else
                ' A value beyond the Short range overflows, which ends in the error handler
                ' with 2.
                mpfuESIndMV = .Fields("pfuESIndMV").Value
            End If

            ' mpfuESIndSimples is a Short. Null gives 0, and a value outside the Short range ends
            ' in the error handler, as with pfuESIndMV.
            If VB6VariantMethods.IsNull6(.Fields("pfuESIndSimples").Value) Then
                mpfuESIndSimples = 0
            Else
                mpfuESIndSimples = .Fields("pfuESIndSimples").Value
            End If

            If VB6VariantMethods.IsNull6(.Fields("pfuESCodCateg").Value) Then
                mpfuESCodCateg = ""
            Else
                mpfuESCodCateg = .Fields("pfuESCodCateg").Value
            End If

            ' mpfuESGrauExp and mpfuESTpContaBancaria are Short fields as well, and both become 0
            ' on null.
            If VB6VariantMethods.IsNull6(.Fields("pfuESGrauExp").Value) Then
                mpfuESGrauExp = 0
            Else
                mpfuESGrauExp = .Fields("pfuESGrauExp").Value
            End If

            If VB6VariantMethods.IsNull6(.Fields("pfuESTpContaBancaria").Value) Then
                mpfuESTpContaBancaria = 0
            Else
                mpfuESTpContaBancaria = .Fields("pfuESTpContaBancaria").Value
            End If

            ' The code and the description of the reason are read from separate columns. Neither
            ' is checked against the other.
            If VB6VariantMethods.IsNull6(.Fields("pfuESCodMotCtrPrazo").Value) Then
                mpfuESCodMotCtrPrazo = ""
            Else
                mpfuESCodMotCtrPrazo = .Fields("pfuESCodMotCtrPrazo").Value
            End If

            If VB6VariantMethods.IsNull6(.Fields("pfuESDesMotCtrPrazo").Value) Then
                mpfuESDesMotCtrPrazo = ""
            Else
                mpfuESDesMotCtrPrazo = .Fields("pfuESDesMotCtrPrazo").Value
            End If

            'Pessoa física (funcionário)
            mvarRetorno = 0
            ' Leaving here keeps control from falling through into LBL_Trata_Erro, which would
            ' show an error and overwrite the 0 with 2.
            Exit Sub
        End With

' This handler is reached only through On Error. It passes the runtime error number and
' description to oErro, then sets 2.
LBL_Trata_Erro:
        oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (MoveDadosPFU)", 0)
        mvarRetorno = 2
        Exit Sub
        Resume
    End Sub


    '--------------------------------------------------------------------------------
    ' CRCADPES
    '--------------------------------------------------------------------------------
    Public Sub CR_BuscaDadosPessoais()
        ' +-------------------------------------------------------------------+
        ' | Função executada pelo método BuscaPessoa.                         |
        ' +-------------------------------------------------------------------+
        '19/06/2014 CST0192
        On Error GoTo LBL_Trata_Erro
        ' Searches for the person whose code is in mvarCodPessoa and fills the common fields, plus
        ' either the natural-person or legal-entity fields. Each rejected check shows its own
        ' error code and sets mvarRetorno to 2.
        Dim wSql As String = ""

        With Me
            ' +-------------------------------------------------------------------
            ' | Verifica se a classe foi iniciada
            ' +-------------------------------------------------------------------
            If Not mvarInicializado Then
                ' The checks run in a fixed order, and the first one that fails decides which
                ' error code the user sees: 1005, then 557, then 1034.
                oErro.CR_ExibeErros(1005, "", vbCritical, "CRCadPes (BuscaDadosPessoais)", 1)
                mvarRetorno = 2
                Exit Sub
            End If
            ' +-------------------------------------------------------------------
            ' | Verifica se a empresa foi especificada
            ' +-------------------------------------------------------------------
            If mvarCodEmpresa = "" Then
                oErro.CR_ExibeErros(557, "", vbCritical, "CRCadPes (BuscaDadosPessoais)", 1)
                mvarRetorno = 2
                Exit Sub
            End If
            ' +-------------------------------------------------------------------
            ' | Verifica se o cod da pessoa foi informado ( somente se maior que Zero)
            ' +-------------------------------------------------------------------
            If mvarCodPessoa < 1 Then
                ' A person code of 0 or any negative value is rejected here, before any SQL is
                ' built.
                oErro.CR_ExibeErros(1034, "", vbCritical, "CRCadPes (BuscaDadosPessoais)", 1)
                mvarRetorno = 2
                Exit Sub
            End If

            ' PP.* comes first in every query shape, so the common columns are present whatever
            ' kind of person is read.
            wSql = "SELECT PP.*,"
            ' The lookup descriptions are exposed under fixed aliases (ECIV, NCOL, NMAE, NPAI,
            ' GINST, TIPODEFIC) so that the move routines can read them by name.
            If mvarPessoaFisica Then                            'Insere itens comuns pessoa fisica.
                wSql = wSql & " PF.*,"
                wSql = wSql & " EC.cadDenominacao as ECIV,"
                wSql = wSql & " N1.cadDenominacao as NCOL,"
                wSql = wSql & " N2.cadDenominacao as NMAE,"
                wSql = wSql & " N3.cadDenominacao as NPAI,"
                wSql = wSql & " GI.cadDenominacao AS GINST,"
                wSql = wSql & " DF.cadDenominacao as TIPODEFIC"
            Else
                wSql = wSql & " PJ.*, EP.cadDenominacao as ESP"
                ' Only under CST0192 does a legal-entity search also return the PF columns, so PJ
                ' and PF columns then appear side by side.
                If mvarCustomID = "CST0192" Then    ' Incluso PF para pessoas juridicas.
                    wSql = wSql & " ,PF.*"
                End If
            End If
            wSql = wSql & " FROM"
            If Not mvarPessoaFisica Then                            'Insere tabela principal pessoa.
                If mvarCustomID <> "CST0192" Then
                    ' Each join opens one parenthesis at the front and closes one after its
                    ' condition: two here, three in the CST0192 shape and seven in the
                    ' natural-person shape. Adding a join means adding one more of each.
                    wSql = wSql & " ((PESSOA_PESS PP INNER JOIN PESSOA_JURIDICA PJ ON"
                    wSql = wSql & "  PP.pesCodPessoa=PJ.pjuCodPessoa)"
                    wSql = wSql & "  LEFT JOIN ESPECIAL EP ON"
                    ' The text uses markers such as NULL after each lookup condition and % before
                    ' the person code. It is run only after oSql.CR_Traduz has turned it into its
                    ' translated form.
                    wSql = wSql & "  PJ.pjuEspecialidade=EP.cadCodDetAssunto NULL)"
                Else        '19/06/2014 CST0192

                    wSql = wSql & " (((PESSOA_PESS PP INNER JOIN PESSOA_JURIDICA PJ ON"
                    wSql = wSql & "  PP.pesCodPessoa=PJ.pjuCodPessoa)"
                    wSql = wSql & "  LEFT JOIN ESPECIAL EP ON"
                    wSql = wSql & "  PJ.pjuEspecialidade=EP.cadCodDetAssunto NULL)"
                    ' A LEFT JOIN here keeps legal entities that have no PESSOA_FISICA row. Their
                    ' PF columns then come back null.
                    wSql = wSql & "  LEFT JOIN PESSOA_FISICA PF ON"
                    wSql = wSql & "  PP.pesCodPessoa=PF.pfiCodPessoa)"
                End If
            Else
                ' An INNER JOIN to PESSOA_FISICA means that a natural person with no row there
                ' returns no row at all, which leads to result 1.
                wSql = wSql & " (((((((PESSOA_PESS PP INNER JOIN PESSOA_FISICA PF ON"
                wSql = wSql & "  PP.pesCodPessoa=PF.pfiCodPessoa)"
                wSql = wSql & "  LEFT JOIN ESTCIVIL EC ON"
                ' The lookups are LEFT JOINs so that a code with no matching description still
                ' returns the person. The aliased description is then null.
                wSql = wSql & "  PF.pfiEstadoCivil = EC.cadCodDetAssunto NULL)"
                wSql = wSql & "  LEFT JOIN NACIONAL N1 ON"
                wSql = wSql & "  PF.pfiNacionalidade  =N1.cadCodDetAssunto NULL)"
                wSql = wSql & "  LEFT JOIN NACIONAL N2 ON"
                wSql = wSql & "  PF.pfiNacionalMae =N2.cadCodDetAssunto NULL)"
                wSql = wSql & "  LEFT JOIN NACIONAL N3 ON"
                wSql = wSql & "  PF.pfiNacionalPai =N3.cadCodDetAssunto NULL)"
                wSql = wSql & "  LEFT JOIN GRAUINST GI ON"
                wSql = wSql & "  PF.pfiGrauInstrucao =GI.cadCodDetAssunto NULL)"
                wSql = wSql & "  LEFT JOIN TPDEFIC DF ON"
                wSql = wSql & "  PF.pfiTipoDeficiencia =DF.cadCodDetAssunto NULL)"
            End If
            wSql = wSql & " WHERE "

            ' The code is appended as a number. For example, 42 gives " PP.pesCodPessoa=%42". The
            ' check above guarantees it is at least 1.
            wSql = wSql & " PP.pesCodPessoa=%" & mvarCodPessoa

            With oSql
                ' Only when the translation succeeds does the generated SQL run. When it fails,
                ' the user sees the translator's message together with the generated text, and
                ' nothing is executed.
                If .CR_Traduz(wSql, False) Then
                    ' The new recordset replaces whatever mvarDset held before.
                    mvarDset = mvarCn.Execute(.CR_SQLGerado, , 0)
                Else
                    oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (BuscaDadosPessoais)", 0)
                    mvarRetorno = 2
                    Exit Sub
                End If
            End With

            ' When no row is found, neither move routine runs and mvarRetorno becomes 1, so the
            ' previously loaded fields stay as they were.
            If mvarDset.EOF Then
                mvarRetorno = 1
                Exit Sub
            End If

            ' The common PESSOA_PESS columns are copied first, then the type-specific ones. This
            ' procedure does not itself set mvarRetorno on this path, so its final value is
            ' whatever these routines leave.
            Call sMoveDadosPES()
            If mvarPessoaFisica Then
                Call sMoveDadosPFI()
            Else
                Call sMoveDadosPJU()
            End If
        End With

' This is the shared exit point. The error handler resumes here, which also clears the pending
' error.
LBL_Fechar:
        Exit Sub

' This handles runtime errors raised inside this procedure, such as a failing Execute. It shows
' the error, sets 2 and leaves through LBL_Fechar.
LBL_Trata_Erro:
        oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (BuscaDadosPessoais)", 0)
        mvarRetorno = 2
        Resume LBL_Fechar
    End Sub

End Class
