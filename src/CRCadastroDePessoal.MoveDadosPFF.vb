Option Strict Off
Option Explicit On
Imports ADODB
Imports VBLibrary.VB6VariantMethods
Partial Public Class CRCadastroDePessoal
	
    ''' <summary>
    ''' Copies the current row of mvarDset into the mpff fields, one column at a time. mvarRetorno
    ''' reports the outcome: 0 after every column was read, 1 when there is no recordset or it is at
    ''' EOF, and 2 after an error. The recordset position is never moved here, so the caller must
    ''' place it on the wanted row first.
    ''' </summary>
    Private Sub sMoveDadosPFF()

        ' Any error from here on, including a column name the recordset does not have, jumps to
        ' SubErro. Fields already assigned keep their new values and later ones keep what they
        ' held before, so after a failure the mpff fields can mix this row with earlier contents.
        On Error GoTo SubErro
        '--------------------------------------------------------------------------------
        'Rotina de Movimentação de dados da tabela PFF: (Dados Funcionais)
        '--------------------------------------------------------------------------------
        If mvarDset Is Nothing Then
            ' Returning 1 here leaves every mpff field with its previous value.
            mvarRetorno = 1
            Exit Sub
        ElseIf mvarDset.EOF Then
            ' An empty recordset is at EOF, so it also ends here with 1 and no field changed.
            mvarRetorno = 1
            Exit Sub
        Else

            ' Each column follows one rule. A null becomes "" for code and text fields and 0 for
            ' numeric ones. Any other value is assigned with an implicit conversion (Option Strict
            ' Off), so a value that cannot convert to the field's type raises and ends in SubErro.
            If IsNull6(mvarDset.Fields("PFFCodSindicato").Value) Then
                ' Clearing the field on a null keeps a row without a code from carrying over the
                ' code left by a previous row.
                mpffCodSindicato = ""
            Else
                mpffCodSindicato = mvarDset.Fields("PFFCodSindicato").Value
            End If
            If IsNull6(mvarDset.Fields("PFFCodCargo").Value) Then
                mpffCodCargo = ""
            Else
                mpffCodCargo = mvarDset.Fields("PFFCodCargo").Value
            End If
            If IsNull6(mvarDset.Fields("PFFNivelSalarial").Value) Then
                ' A null and a stored 0 both leave mpffNivelSalarial at 0, so callers cannot tell
                ' them apart from this field alone.
                mpffNivelSalarial = 0
            Else
                mpffNivelSalarial = mvarDset.Fields("PFFNivelSalarial").Value
            End If
            If IsNull6(mvarDset.Fields("PFFCodClasse").Value) Then
                mpffCodClasse = ""
            Else
                mpffCodClasse = mvarDset.Fields("PFFCodClasse").Value
            End If
            If IsNull6(mvarDset.Fields("PFFCodTabSalarial").Value) Then
                mpffCodTabSalarial = ""
            Else
                mpffCodTabSalarial = mvarDset.Fields("PFFCodTabSalarial").Value
            End If
            If IsNull6(mvarDset.Fields("PFFValorSalario").Value) Then
                mpffValorSalario = 0
            Else
                ' Money columns go through oDll.CR_fFormataValor, while the other numeric columns
                ' are stored as read. A null skips the call entirely and stores 0.
                mpffValorSalario = oDll.CR_fFormataValor(mvarDset.Fields("PFFValorSalario").Value)
            End If
            If IsNull6(mvarDset.Fields("PFFVlrSalDissidio").Value) Then
                mpffVlrSalDissidio = 0
            Else
                ' mpffVlrSalDissidio is formatted the same way as mpffValorSalario, so both salary
                ' fields hold what oDll.CR_fFormataValor returns rather than the raw column value.
                mpffVlrSalDissidio = oDll.CR_fFormataValor(mvarDset.Fields("PFFVlrSalDissidio").Value)
            End If
            If IsNull6(mvarDset.Fields("PFFCodHorario").Value) Then
                mpffCodHorario = ""
            Else
                mpffCodHorario = mvarDset.Fields("PFFCodHorario").Value
            End If
            If IsNull6(mvarDset.Fields("PFFNroRegistro").Value) Then
                mpffNroRegistro = 0
            Else
                ' mpffNroRegistro is numeric with 0 for null, while mpffNroChapeira below is text
                ' with "" for null, even though both names start with Nro. Code that tests either
                ' one for emptiness must use the matching value.
                mpffNroRegistro = mvarDset.Fields("PFFNroRegistro").Value
            End If
            If IsNull6(mvarDset.Fields("PFFNroChapeira").Value) Then
                mpffNroChapeira = ""
            Else
                mpffNroChapeira = mvarDset.Fields("PFFNroChapeira").Value
            End If
            If IsNull6(mvarDset.Fields("PFFPerAquisitivo").Value) Then
                mpffPerAquisitivo = ""
            Else
                mpffPerAquisitivo = mvarDset.Fields("PFFPerAquisitivo").Value
            End If
            If IsNull6(mvarDset.Fields("PFFDataInicioATS").Value) Then
                mpffDataInicioATS = ""
            Else
                mpffDataInicioATS = mvarDset.Fields("PFFDataInicioATS").Value
            End If
            ' A null date becomes "" and never a default date. Every date column in this routine
            ' follows this rule, so "" is the only "no date" marker these fields get from here.
            If IsNull6(mvarDset.Fields("PFFDtRescisao").Value) Then
                mpffDtRescisao = ""
            Else
                ' CR_AtualizaSituacao reads mpffDtRescisao. "" there writes situation code 1,
                ' while any other value writes code 3 and uses this value as the start date of a
                ' SITUACAO_PESSOA row.
                mpffDtRescisao = mvarDset.Fields("PFFDtRescisao").Value
            End If
            If IsNull6(mvarDset.Fields("PFFAvisoIndenizado").Value) Then
                mpffAvisoIndenizado = 0
            Else
                mpffAvisoIndenizado = mvarDset.Fields("PFFAvisoIndenizado").Value
            End If
            If IsNull6(mvarDset.Fields("PFFDtAvisoPrevio").Value) Then
                mpffDtAvisoPrevio = ""
            Else
                mpffDtAvisoPrevio = mvarDset.Fields("PFFDtAvisoPrevio").Value
            End If
            ' mpffCausaResc and mpffCodMotivoSaida are read here, but the Denom fields are filled
            ' only near the end of the routine. A failure in between leaves the codes from this
            ' row next to the descriptions from an earlier one.
            If IsNull6(mvarDset.Fields("PFFCausaResc").Value) Then
                mpffCausaResc = ""
            Else
                mpffCausaResc = mvarDset.Fields("PFFCausaResc").Value
            End If
            If IsNull6(mvarDset.Fields("PFFCodMotivoSaida").Value) Then
                mpffCodMotivoSaida = ""
            Else
                mpffCodMotivoSaida = mvarDset.Fields("PFFCodMotivoSaida").Value
            End If
            ' PFFMultiContrato and PFFNroMltContr are checked separately. A row can have one of
            ' them null and the other set, and each field then gets its own default.
            If IsNull6(mvarDset.Fields("PFFMultiContrato").Value) Then
                mpffMultiContrato = 0
            Else
                mpffMultiContrato = mvarDset.Fields("PFFMultiContrato").Value
            End If
            If IsNull6(mvarDset.Fields("PFFNroMltContr").Value) Then
                mpffNroMltContr = 0
            Else
                mpffNroMltContr = mvarDset.Fields("PFFNroMltContr").Value
            End If
            ' mpffIdDirigSindic is numeric with 0 for null and mpffCodCargoSindic is text with ""
            ' for null, so the two can disagree for a row.
            If IsNull6(mvarDset.Fields("PFFIdDirigSindic").Value) Then
                mpffIdDirigSindic = 0
            Else
                mpffIdDirigSindic = mvarDset.Fields("PFFIdDirigSindic").Value
            End If
            If IsNull6(mvarDset.Fields("PFFCodCargoSindic").Value) Then
                mpffCodCargoSindic = ""
            Else
                mpffCodCargoSindic = mvarDset.Fields("PFFCodCargoSindic").Value
            End If
            If IsNull6(mvarDset.Fields("PFFIdIntegrCipa").Value) Then
                mpffIdIntegrCipa = 0
            Else
                mpffIdIntegrCipa = mvarDset.Fields("PFFIdIntegrCipa").Value
            End If
            If IsNull6(mvarDset.Fields("PFFTipoBeneficiario").Value) Then
                mpffTipoBeneficiario = ""
            Else
                mpffTipoBeneficiario = mvarDset.Fields("PFFTipoBeneficiario").Value
            End If
            ' The PFFRAIS columns mix types. PFFRAISComissao, PFFRAISMes13Sal, PFFRAISMesAdt13Sal,
            ' PFFRAISNroMeses and PFFRAISPartcipa default to 0, while PFFRAISTpVinculo,
            ' PFFRAISTpAdmissao, PFFRAISCausaResc and PFFRAISTpSalario default to "".
            If IsNull6(mvarDset.Fields("PFFRAISComissao").Value) Then
                mpffRAISComissao = 0
            Else
                mpffRAISComissao = mvarDset.Fields("PFFRAISComissao").Value
            End If
            If IsNull6(mvarDset.Fields("PFFRAISTpVinculo").Value) Then
                mpffRAISTpVinculo = ""
            Else
                mpffRAISTpVinculo = mvarDset.Fields("PFFRAISTpVinculo").Value
            End If
            If IsNull6(mvarDset.Fields("PFFRAISTpAdmissao").Value) Then
                mpffRAISTpAdmissao = ""
            Else
                mpffRAISTpAdmissao = mvarDset.Fields("PFFRAISTpAdmissao").Value
            End If
            If IsNull6(mvarDset.Fields("PFFRAISCausaResc").Value) Then
                mpffRAISCausaResc = ""
            Else
                mpffRAISCausaResc = mvarDset.Fields("PFFRAISCausaResc").Value
            End If
            If IsNull6(mvarDset.Fields("PFFRAISTpSalario").Value) Then
                mpffRAISTpSalario = ""
            Else
                mpffRAISTpSalario = mvarDset.Fields("PFFRAISTpSalario").Value
            End If
            If IsNull6(mvarDset.Fields("PFFRAISMes13Sal").Value) Then
                mpffRAISMes13Sal = 0
            Else
                mpffRAISMes13Sal = mvarDset.Fields("PFFRAISMes13Sal").Value
            End If
            If IsNull6(mvarDset.Fields("PFFRAISMesAdt13Sal").Value) Then
                mpffRAISMesAdt13Sal = 0
            Else
                mpffRAISMesAdt13Sal = mvarDset.Fields("PFFRAISMesAdt13Sal").Value
            End If
            If IsNull6(mvarDset.Fields("PFFRAISNroMeses").Value) Then
                mpffRAISNroMeses = 0
            Else
                mpffRAISNroMeses = mvarDset.Fields("PFFRAISNroMeses").Value
            End If
            If IsNull6(mvarDset.Fields("PFFRAISPartcipa").Value) Then
                mpffRAISPartcipa = 0
            Else
                mpffRAISPartcipa = mvarDset.Fields("PFFRAISPartcipa").Value
            End If
            ' All six PFFFGTS fields default to "" for a null: codes, bank, account, digit and
            ' option date alike.
            If IsNull6(mvarDset.Fields("PFFFGTSTpAdmissao").Value) Then
                mpffFGTSTpAdmissao = ""
            Else
                mpffFGTSTpAdmissao = mvarDset.Fields("PFFFGTSTpAdmissao").Value
            End If
            If IsNull6(mvarDset.Fields("PFFFGTSCausaResc").Value) Then
                mpffFGTSCausaResc = ""
            Else
                mpffFGTSCausaResc = mvarDset.Fields("PFFFGTSCausaResc").Value
            End If
            If IsNull6(mvarDset.Fields("PFFFGTSCodBanco").Value) Then
                mpffFGTSCodBanco = ""
            Else
                mpffFGTSCodBanco = mvarDset.Fields("PFFFGTSCodBanco").Value
            End If
            If IsNull6(mvarDset.Fields("PFFFGTSContaVinc").Value) Then
                mpffFGTSContaVinc = ""
            Else
                mpffFGTSContaVinc = mvarDset.Fields("PFFFGTSContaVinc").Value
            End If
            If IsNull6(mvarDset.Fields("PFFFGTSContaDigito").Value) Then
                mpffFGTSContaDigito = ""
            Else
                mpffFGTSContaDigito = mvarDset.Fields("PFFFGTSContaDigito").Value
            End If
            If IsNull6(mvarDset.Fields("PFFFGTSDtOpcao").Value) Then
                mpffFGTSDtOpcao = ""
            Else
                mpffFGTSDtOpcao = mvarDset.Fields("PFFFGTSDtOpcao").Value
            End If
            ' Both PFFCAGED fields are text and default to "".
            If IsNull6(mvarDset.Fields("PFFCAGEDTpAdmissao").Value) Then
                mpffCAGEDTpAdmissao = ""
            Else
                mpffCAGEDTpAdmissao = mvarDset.Fields("PFFCAGEDTpAdmissao").Value
            End If
            If IsNull6(mvarDset.Fields("PFFCAGEDCausaResc").Value) Then
                mpffCAGEDCausaResc = ""
            Else
                mpffCAGEDCausaResc = mvarDset.Fields("PFFCAGEDCausaResc").Value
            End If
            If IsNull6(mvarDset.Fields("PFFDiasVlTransp").Value) Then
                ' Unlike every other numeric column here, a null becomes 9999 rather than 0, so a
                ' stored 0 and a missing value stay distinguishable in mpffDiasVlTransp. Changing
                ' this default changes what callers see for rows with no value.
                mpffDiasVlTransp = 9999
            Else
                mpffDiasVlTransp = mvarDset.Fields("PFFDiasVlTransp").Value
            End If
            ' mpffNroPontosBeneficio uses the ordinary numeric default of 0, not the 9999 given to
            ' the column just above.
            If IsNull6(mvarDset.Fields("PFFNroPontosBeneficio").Value) Then
                mpffNroPontosBeneficio = 0
            Else
                mpffNroPontosBeneficio = mvarDset.Fields("PFFNroPontosBeneficio").Value
            End If
            ' mpffRacaCor is read here and mpffDenomRacaCor is read later from RCCO. An error
            ' between the two leaves them holding values from different rows.
            If IsNull6(mvarDset.Fields("PFFRacaCor").Value) Then
                mpffRacaCor = ""
            Else
                mpffRacaCor = mvarDset.Fields("PFFRacaCor").Value
            End If
            ' The description columns below are read with "" & instead of IsNull6, so a null
            ' yields an empty string. Each of these column names must exist in the recordset; if
            ' one is missing, the read raises and the routine ends in SubErro with every later
            ' field left unread.
            mpffDenomCAGEDCausaResc = "" & mvarDset.Fields("CDR").Value
            mpffDenomCausaResc = "" & mvarDset.Fields("CAR").Value
            mpffDenomFGTSCausaResc = "" & mvarDset.Fields("FCR").Value
            mpffDenomMotivoSaida = "" & mvarDset.Fields("MTS").Value
            mpffDenomRAISCausaResc = "" & mvarDset.Fields("RCR").Value
            mpffDenomCAGEDTpAdmissao = "" & mvarDset.Fields("TAC").Value
            mpffDenomRAISTpSalario = "" & mvarDset.Fields("TSR").Value
            mpffDenomRAISTpAdmissao = "" & mvarDset.Fields("TAR").Value
            mpffDenomFGTSTpAdmissao = "" & mvarDset.Fields("TAF").Value
            mpffDenomTipoBenefic = "" & mvarDset.Fields("TPB").Value
            mpffDenomVinculoRAIS = "" & mvarDset.Fields("VIR").Value
            mpffDenomRacaCor = "" & mvarDset.Fields("RCCO").Value
            ' Denominacao is read the same way as the other description columns, so a null gives
            ' "".
            mpffDenomCargo = "" & mvarDset.Fields("Denominacao").Value

            ' The pffESTpAdmissao, pffESIndAdmissao, pffESIndPrimeiroEmprego, pffESTpRegimeTrab,
            ' pffESTpRegimePrev and pffESNatAtividade columns are all numeric and default to 0.
            If IsNull6(mvarDset.Fields("pffESTpAdmissao").Value) Then
                mpffESTpAdmissao = 0
            Else
                mpffESTpAdmissao = mvarDset.Fields("pffESTpAdmissao").Value
            End If
            If IsNull6(mvarDset.Fields("pffESIndAdmissao").Value) Then
                mpffESIndAdmissao = 0
            Else
                mpffESIndAdmissao = mvarDset.Fields("pffESIndAdmissao").Value
            End If
            If IsNull6(mvarDset.Fields("pffESIndPrimeiroEmprego").Value) Then
                mpffESIndPrimeiroEmprego = 0
            Else
                mpffESIndPrimeiroEmprego = mvarDset.Fields("pffESIndPrimeiroEmprego").Value
            End If
            If IsNull6(mvarDset.Fields("pffESTpRegimeTrab").Value) Then
                mpffESTpRegimeTrab = 0
            Else
                mpffESTpRegimeTrab = mvarDset.Fields("pffESTpRegimeTrab").Value
            End If
            If IsNull6(mvarDset.Fields("pffESTpRegimePrev").Value) Then
                mpffESTpRegimePrev = 0
            Else
                mpffESTpRegimePrev = mvarDset.Fields("pffESTpRegimePrev").Value
            End If
            If IsNull6(mvarDset.Fields("pffESNatAtividade").Value) Then
                mpffESNatAtividade = 0
            Else
                mpffESNatAtividade = mvarDset.Fields("pffESNatAtividade").Value
            End If
            If IsNull6(mvarDset.Fields("pffESVlrSalVariavel").Value) Then
                mpffESVlrSalVariavel = 0
            Else
                ' Like the salary columns, this value goes through oDll.CR_fFormataValor. A null
                ' stores 0 without calling it.
                mpffESVlrSalVariavel = oDll.CR_fFormataValor(mvarDset.Fields("pffESVlrSalVariavel").Value)
            End If
            ' mpffESUnidSalVariavel defaults to "" while mpffESVlrSalVariavel above defaults to 0.
            ' Each is null-checked on its own, so a value can be present without its unit or the
            ' reverse.
            If IsNull6(mvarDset.Fields("pffESUnidSalVariavel").Value) Then
                mpffESUnidSalVariavel = ""
            Else
                mpffESUnidSalVariavel = mvarDset.Fields("pffESUnidSalVariavel").Value
            End If
            If IsNull6(mvarDset.Fields("pffESProcJud").Value) Then
                mpffESProcJud = ""
            Else
                mpffESProcJud = mvarDset.Fields("pffESProcJud").Value
            End If
            If IsNull6(mvarDset.Fields("pffESOptanteFGTS").Value) Then
                mpffESOptanteFGTS = 0
            Else
                mpffESOptanteFGTS = mvarDset.Fields("pffESOptanteFGTS").Value
            End If

            ' All four previous-employer fields (pffESCNPJEmpregadorAnterior,
            ' pffESMatriculaAnterior, pffESInicioVinculo and pffESObsVincAnterior) are text with
            ' "" for null, the start date included.
            If IsNull6(mvarDset.Fields("pffESCNPJEmpregadorAnterior").Value) Then
                mpffESCNPJEmpregadorAnterior = ""
            Else
                mpffESCNPJEmpregadorAnterior = mvarDset.Fields("pffESCNPJEmpregadorAnterior").Value
            End If
            If IsNull6(mvarDset.Fields("pffESMatriculaAnterior").Value) Then
                mpffESMatriculaAnterior = ""
            Else
                mpffESMatriculaAnterior = mvarDset.Fields("pffESMatriculaAnterior").Value
            End If
            If IsNull6(mvarDset.Fields("pffESInicioVinculo").Value) Then
                mpffESInicioVinculo = ""
            Else
                mpffESInicioVinculo = mvarDset.Fields("pffESInicioVinculo").Value
            End If
            If IsNull6(mvarDset.Fields("pffESObsVincAnterior").Value) Then
                mpffESObsVincAnterior = ""
            Else
                mpffESObsVincAnterior = mvarDset.Fields("pffESObsVincAnterior").Value
            End If

            ' Of the four Cedente columns, only pffESInfoOnusCedente is numeric with 0 for null.
            ' The CNPJ, the registration and the admission date get "".
            If IsNull6(mvarDset.Fields("pffESCNPJCedente").Value) Then
                mpffESCNPJCedente = ""
            Else
                mpffESCNPJCedente = mvarDset.Fields("pffESCNPJCedente").Value
            End If
            If IsNull6(mvarDset.Fields("pffESMatriculaCedente").Value) Then
                mpffESMatriculaCedente = ""
            Else
                mpffESMatriculaCedente = mvarDset.Fields("pffESMatriculaCedente").Value
            End If
            If IsNull6(mvarDset.Fields("pffESAdmissaoCedente").Value) Then
                mpffESAdmissaoCedente = ""
            Else
                mpffESAdmissaoCedente = mvarDset.Fields("pffESAdmissaoCedente").Value
            End If
            If IsNull6(mvarDset.Fields("pffESInfoOnusCedente").Value) Then
                mpffESInfoOnusCedente = 0
            Else
                mpffESInfoOnusCedente = mvarDset.Fields("pffESInfoOnusCedente").Value
            End If

            ' All four pffESMS columns are text and default to "", the admission date included.
            If IsNull6(mvarDset.Fields("pffESMSCategOrigem").Value) Then
                mpffESMSCategOrigem = ""
            Else
                mpffESMSCategOrigem = mvarDset.Fields("pffESMSCategOrigem").Value
            End If
            If IsNull6(mvarDset.Fields("pffESMSCNPJOrigem").Value) Then
                mpffESMSCNPJOrigem = ""
            Else
                mpffESMSCNPJOrigem = mvarDset.Fields("pffESMSCNPJOrigem").Value
            End If

            If IsNull6(mvarDset.Fields("pffESMSDtAdmissaoOrigem").Value) Then
                mpffESMSDtAdmissaoOrigem = ""
            Else
                mpffESMSDtAdmissaoOrigem = mvarDset.Fields("pffESMSDtAdmissaoOrigem").Value
            End If
            If IsNull6(mvarDset.Fields("pffESMSMatricOrigem").Value) Then
                mpffESMSMatricOrigem = ""
            Else
                mpffESMSMatricOrigem = mvarDset.Fields("pffESMSMatricOrigem").Value
            End If

            ' In the pffESES group, pffESESNatEstagio, pffESESNivEstagio and
            ' pffESESCoordEstagioCodPessoa are numeric with 0 for null. pffESESVlrBolsa is
            ' formatted as money, and the rest, dates included, get "".
            If IsNull6(mvarDset.Fields("pffESESNatEstagio").Value) Then
                mpffESESNatEstagio = 0
            Else
                mpffESESNatEstagio = mvarDset.Fields("pffESESNatEstagio").Value
            End If
            If IsNull6(mvarDset.Fields("pffESESNivEstagio").Value) Then
                mpffESESNivEstagio = 0
            Else
                mpffESESNivEstagio = mvarDset.Fields("pffESESNivEstagio").Value
            End If
            If IsNull6(mvarDset.Fields("pffESESAreaAtuacao").Value) Then
                mpffESESAreaAtuacao = ""
            Else
                mpffESESAreaAtuacao = mvarDset.Fields("pffESESAreaAtuacao").Value
            End If
            If IsNull6(mvarDset.Fields("pffESESNrApolice").Value) Then
                mpffESESNrApolice = ""
            Else
                mpffESESNrApolice = mvarDset.Fields("pffESESNrApolice").Value
            End If
            If IsNull6(mvarDset.Fields("pffESESVlrBolsa").Value) Then
                mpffESESVlrBolsa = 0
            Else
                ' Same handling as the other money columns: formatted through
                ' oDll.CR_fFormataValor when present, 0 when null.
                mpffESESVlrBolsa = oDll.CR_fFormataValor(mvarDset.Fields("pffESESVlrBolsa").Value)
            End If
            If IsNull6(mvarDset.Fields("pffESESDtPrevistaTermino").Value) Then
                mpffESESDtPrevistaTermino = ""
            Else
                mpffESESDtPrevistaTermino = mvarDset.Fields("pffESESDtPrevistaTermino").Value
            End If

            If IsNull6(mvarDset.Fields("pffESESCodInstEnsino").Value) Then
                mpffESESCodInstEnsino = ""
            Else
                mpffESESCodInstEnsino = mvarDset.Fields("pffESESCodInstEnsino").Value
            End If
            If IsNull6(mvarDset.Fields("pffESESCodAgenteIntegracao").Value) Then
                mpffESESCodAgenteIntegracao = ""
            Else
                mpffESESCodAgenteIntegracao = mvarDset.Fields("pffESESCodAgenteIntegracao").Value
            End If

            If IsNull6(mvarDset.Fields("pffESESCoordEstagioCPF").Value) Then
                mpffESESCoordEstagioCPF = ""
            Else
                mpffESESCoordEstagioCPF = mvarDset.Fields("pffESESCoordEstagioCPF").Value
            End If
            If IsNull6(mvarDset.Fields("pffESESCoordEstagioNome").Value) Then
                mpffESESCoordEstagioNome = ""
            Else
                mpffESESCoordEstagioNome = mvarDset.Fields("pffESESCoordEstagioNome").Value
            End If
            If IsNull6(mvarDset.Fields("pffESESCoordEstagioCodPessoa").Value) Then
                mpffESESCoordEstagioCodPessoa = 0
            Else
                ' A null coordinator code becomes 0, which is below the minimum of 1 that
                ' CR_BuscaFoto and CR_BuscaPessoa require of mvarCodPessoa.
                mpffESESCoordEstagioCodPessoa = mvarDset.Fields("pffESESCoordEstagioCodPessoa").Value
            End If

            If IsNull6(mvarDset.Fields("pffESDtinicio").Value) Then
                mpffESDtinicio = ""
            Else
                mpffESDtinicio = mvarDset.Fields("pffESDtinicio").Value
            End If
            ' Among the pffESReint columns, pffESReintTipo and, further down, pffESReintPagtoJuizo
            ' are numeric with 0 for null. The process number, the law number and both effect
            ' dates are text with "".
            If IsNull6(mvarDset.Fields("pffESReintTipo").Value) Then
                mpffESReintTipo = 0
            Else
                mpffESReintTipo = mvarDset.Fields("pffESReintTipo").Value
            End If
            If IsNull6(mvarDset.Fields("pffESReintNrProcesso").Value) Then
                mpffESReintNrProcesso = ""
            Else
                mpffESReintNrProcesso = mvarDset.Fields("pffESReintNrProcesso").Value
            End If
            If IsNull6(mvarDset.Fields("pffESReintNrLeiAnistia").Value) Then
                mpffESReintNrLeiAnistia = ""
            Else
                mpffESReintNrLeiAnistia = mvarDset.Fields("pffESReintNrLeiAnistia").Value
            End If
            If IsNull6(mvarDset.Fields("pffESReintDtEfeito").Value) Then
                mpffESReintDtEfeito = ""
            Else
                mpffESReintDtEfeito = mvarDset.Fields("pffESReintDtEfeito").Value
            End If
            If IsNull6(mvarDset.Fields("pffESReintDtEfeitoRetorno").Value) Then
                mpffESReintDtEfeitoRetorno = ""
            Else
                mpffESReintDtEfeitoRetorno = mvarDset.Fields("pffESReintDtEfeitoRetorno").Value
            End If

            ' Each pffESProcJud indicator (IRRF, INSS, FGTS, CSind, SPIRRF, SPRPPS, BNIRRF,
            ' BNRPPS) is numeric and defaults to 0. Each is read separately from its Nro column,
            ' so an indicator can be set while its number is null, or the reverse.
            If IsNull6(mvarDset.Fields("pffESProcJudIRRF").Value) Then
                mpffESProcJudIRRF = 0
            Else
                mpffESProcJudIRRF = mvarDset.Fields("pffESProcJudIRRF").Value
            End If
            ' These process numbers default to 0, while the SPIRRF, SPRPPS, BNIRRF and BNRPPS
            ' numbers further down default to "". Any change to a default must match that field's
            ' type.
            If IsNull6(mvarDset.Fields("pffESProcJudIRRFNro").Value) Then
                mpffESProcJudIRRFNro = 0
            Else
                mpffESProcJudIRRFNro = mvarDset.Fields("pffESProcJudIRRFNro").Value
            End If
            If IsNull6(mvarDset.Fields("pffESProcJudINSS").Value) Then
                mpffESProcJudINSS = 0
            Else
                mpffESProcJudINSS = mvarDset.Fields("pffESProcJudINSS").Value
            End If
            If IsNull6(mvarDset.Fields("pffESProcJudINSSNro").Value) Then
                mpffESProcJudINSSNro = 0
            Else
                mpffESProcJudINSSNro = mvarDset.Fields("pffESProcJudINSSNro").Value
            End If

            ' mpffESTpRegimeJor and mpffESmotivoContratacao are numeric and default to 0.
            If IsNull6(mvarDset.Fields("pffESTpRegimeJor").Value) Then
                mpffESTpRegimeJor = 0
            Else
                mpffESTpRegimeJor = mvarDset.Fields("pffESTpRegimeJor").Value
            End If
            If IsNull6(mvarDset.Fields("pffESmotivoContratacao").Value) Then
                mpffESmotivoContratacao = 0
            Else
                mpffESmotivoContratacao = mvarDset.Fields("pffESmotivoContratacao").Value
            End If

            ' Both substitute fields are text and default to "", so a row with a null CPF and a
            ' set registration keeps only the registration.
            If IsNull6(mvarDset.Fields("pffEScpfSubstituido").Value) Then
                mpffEScpfSubstituido = ""
            Else
                mpffEScpfSubstituido = mvarDset.Fields("pffEScpfSubstituido").Value
            End If
            If IsNull6(mvarDset.Fields("pffESmatricTrabSubstituido").Value) Then
                mpffESmatricTrabSubstituido = ""
            Else
                mpffESmatricTrabSubstituido = mvarDset.Fields("pffESmatricTrabSubstituido").Value
            End If

            ' The four pffESdescSalVariavel parts stay in separate fields. Unlike the
            ' justification parts below, they are never joined here.
            If IsNull6(mvarDset.Fields("pffESdescSalVariavel").Value) Then
                mpffESdescSalVariavel = ""
            Else
                mpffESdescSalVariavel = mvarDset.Fields("pffESdescSalVariavel").Value
            End If
            If IsNull6(mvarDset.Fields("pffESdescSalVariavel1").Value) Then
                mpffESdescSalVariavel1 = ""
            Else
                mpffESdescSalVariavel1 = mvarDset.Fields("pffESdescSalVariavel1").Value
            End If
            If IsNull6(mvarDset.Fields("pffESdescSalVariavel2").Value) Then
                mpffESdescSalVariavel2 = ""
            Else
                mpffESdescSalVariavel2 = mvarDset.Fields("pffESdescSalVariavel2").Value
            End If
            If IsNull6(mvarDset.Fields("pffESdescSalVariavel3").Value) Then
                mpffESdescSalVariavel3 = ""
            Else
                mpffESdescSalVariavel3 = mvarDset.Fields("pffESdescSalVariavel3").Value
            End If

            ' mpffEStrabAposentado is numeric and defaults to 0, like the other indicator columns
            ' in this group.
            If IsNull6(mvarDset.Fields("pffEStrabAposentado").Value) Then
                mpffEStrabAposentado = 0
            Else
                mpffEStrabAposentado = mvarDset.Fields("pffEStrabAposentado").Value
            End If
            ' mpffESCodSindReprCateg is read from its own column, separate from mpffCodSindicato
            ' at the start of the routine; neither value is derived from the other here.
            If IsNull6(mvarDset.Fields("pffESCodSindReprCateg").Value) Then
                mpffESCodSindReprCateg = ""
            Else
                mpffESCodSindReprCateg = mvarDset.Fields("pffESCodSindReprCateg").Value
            End If
            If IsNull6(mvarDset.Fields("pffESReintPagtoJuizo").Value) Then
                mpffESReintPagtoJuizo = 0
            Else
                mpffESReintPagtoJuizo = mvarDset.Fields("pffESReintPagtoJuizo").Value
            End If

            ' mpffESIndProvim and mpffESTpProvim are numeric with 0 for null, and the three date
            ' columns that follow get "".
            If IsNull6(mvarDset.Fields("pffESIndProvim").Value) Then
                mpffESIndProvim = 0
            Else
                mpffESIndProvim = mvarDset.Fields("pffESIndProvim").Value
            End If
            If IsNull6(mvarDset.Fields("pffESTpProvim").Value) Then
                mpffESTpProvim = 0
            Else
                mpffESTpProvim = mvarDset.Fields("pffESTpProvim").Value
            End If
            If IsNull6(mvarDset.Fields("pffESDtNomeacao").Value) Then
                mpffESDtNomeacao = ""
            Else
                mpffESDtNomeacao = mvarDset.Fields("pffESDtNomeacao").Value
            End If
            If IsNull6(mvarDset.Fields("pffESDtPosse").Value) Then
                mpffESDtPosse = ""
            Else
                mpffESDtPosse = mvarDset.Fields("pffESDtPosse").Value
            End If
            If IsNull6(mvarDset.Fields("pffESDtExercicio").Value) Then
                mpffESDtExercicio = ""
            Else
                mpffESDtExercicio = mvarDset.Fields("pffESDtExercicio").Value
            End If
            ' mpffESCECategOrigem is text with "" for null. It is read from a different column
            ' than mpffESMSCategOrigem, and the two are not compared here.
            If IsNull6(mvarDset.Fields("pffESCECategOrigem").Value) Then
                mpffESCECategOrigem = ""
            Else
                mpffESCECategOrigem = mvarDset.Fields("pffESCECategOrigem").Value
            End If


            ' mpffESMatrESocial defaults to 0. The text form is read separately into
            ' mpffESMatrESocialTx, which defaults to "", and neither field is derived from the
            ' other here.
            If IsNull6(mvarDset.Fields("pffESMatrESocial").Value) Then
                mpffESMatrESocial = 0
            Else
                mpffESMatrESocial = mvarDset.Fields("pffESMatrESocial").Value
            End If
            ' Each justification part keeps its own field in addition to the joined value built
            ' below, so callers can read either form.
            If IsNull6(mvarDset.Fields("pffESJustifContr1").Value) Then
                mpffESJustifContr1 = ""
            Else
                mpffESJustifContr1 = mvarDset.Fields("pffESJustifContr1").Value
            End If
            If IsNull6(mvarDset.Fields("pffESJustifContr2").Value) Then
                mpffESJustifContr2 = ""
            Else
                mpffESJustifContr2 = mvarDset.Fields("pffESJustifContr2").Value
            End If
            If IsNull6(mvarDset.Fields("pffESJustifContr3").Value) Then
                mpffESJustifContr3 = ""
            Else
                mpffESJustifContr3 = mvarDset.Fields("pffESJustifContr3").Value
            End If
            If IsNull6(mvarDset.Fields("pffESJustifContr4").Value) Then
                mpffESJustifContr4 = ""
            Else
                mpffESJustifContr4 = mvarDset.Fields("pffESJustifContr4").Value
            End If
            ' The combined text is the four parts joined in order with no separator, and null
            ' parts add nothing. For example "abc", "", "def" and "" give "abcdef". This line must
            ' stay after the four reads above, or it joins values left from an earlier row.
            mpffESJustifContr = mpffESJustifContr1 & mpffESJustifContr2 & mpffESJustifContr3 & mpffESJustifContr4

            ' From pffESTipoInclContrato through pffESNrProcJudEstat, the Tipo and Tp columns are
            ' numeric with 0 for null, and the Nr columns are text with "".
            If IsNull6(mvarDset.Fields("pffESTipoInclContrato").Value) Then
                mpffESTipoInclContrato = 0
            Else
                mpffESTipoInclContrato = mvarDset.Fields("pffESTipoInclContrato").Value
            End If
            If IsNull6(mvarDset.Fields("pffESTpInscrEstabVinc").Value) Then
                mpffESTpInscrEstabVinc = 0
            Else
                mpffESTpInscrEstabVinc = mvarDset.Fields("pffESTpInscrEstabVinc").Value
            End If
            If IsNull6(mvarDset.Fields("pffESNrInscrEstabVinc").Value) Then
                mpffESNrInscrEstabVinc = ""
            Else
                mpffESNrInscrEstabVinc = mvarDset.Fields("pffESNrInscrEstabVinc").Value
            End If
            If IsNull6(mvarDset.Fields("pffESTAprdTpInscr").Value) Then
                mpffESTAprdTpInscr = 0
            Else
                mpffESTAprdTpInscr = mvarDset.Fields("pffESTAprdTpInscr").Value
            End If
            If IsNull6(mvarDset.Fields("pffESTAprdNrInscr").Value) Then
                mpffESTAprdNrInscr = ""
            Else
                mpffESTAprdNrInscr = mvarDset.Fields("pffESTAprdNrInscr").Value
            End If
            If IsNull6(mvarDset.Fields("pffESTTpPlanRP").Value) Then
                mpffESTTpPlanRP = 0
            Else
                mpffESTTpPlanRP = mvarDset.Fields("pffESTTpPlanRP").Value
            End If
            If IsNull6(mvarDset.Fields("pffESNrProcJudEstat").Value) Then
                mpffESNrProcJudEstat = ""
            Else
                mpffESNrProcJudEstat = mvarDset.Fields("pffESNrProcJudEstat").Value
            End If
            If IsNull6(mvarDset.Fields("pffESDtIngrCarreira").Value) Then
                mpffESDtIngrCarreira = ""
            Else
                mpffESDtIngrCarreira = mvarDset.Fields("pffESDtIngrCarreira").Value
            End If

            If IsNull6(mvarDset.Fields("pffESJustifProrrogContr1").Value) Then
                mpffESJustifProrrogContr1 = ""
            Else
                mpffESJustifProrrogContr1 = mvarDset.Fields("pffESJustifProrrogContr1").Value
            End If
            If IsNull6(mvarDset.Fields("pffESJustifProrrogContr2").Value) Then
                mpffESJustifProrrogContr2 = ""
            Else
                mpffESJustifProrrogContr2 = mvarDset.Fields("pffESJustifProrrogContr2").Value
            End If
            If IsNull6(mvarDset.Fields("pffESJustifProrrogContr3").Value) Then
                mpffESJustifProrrogContr3 = ""
            Else
                mpffESJustifProrrogContr3 = mvarDset.Fields("pffESJustifProrrogContr3").Value
            End If
            If IsNull6(mvarDset.Fields("pffESJustifProrrogContr4").Value) Then
                mpffESJustifProrrogContr4 = ""
            Else
                mpffESJustifProrrogContr4 = mvarDset.Fields("pffESJustifProrrogContr4").Value
            End If
            ' Same rule as mpffESJustifContr: the four parts are joined in order with no
            ' separator, null parts count as empty, and the result is only valid after all four
            ' reads above.
            mpffESJustifProrrogContr = mpffESJustifProrrogContr1 & mpffESJustifProrrogContr2 & mpffESJustifProrrogContr3 & mpffESJustifProrrogContr4

            If IsNull6(mvarDset.Fields("pffESProcJudFGTS").Value) Then
                mpffESProcJudFGTS = 0
            Else
                mpffESProcJudFGTS = mvarDset.Fields("pffESProcJudFGTS").Value
            End If
            If IsNull6(mvarDset.Fields("pffESProcJudFGTSNro").Value) Then
                mpffESProcJudFGTSNro = 0
            Else
                mpffESProcJudFGTSNro = mvarDset.Fields("pffESProcJudFGTSNro").Value
            End If
            If IsNull6(mvarDset.Fields("pffESProcJudCSind").Value) Then
                mpffESProcJudCSind = 0
            Else
                mpffESProcJudCSind = mvarDset.Fields("pffESProcJudCSind").Value
            End If
            If IsNull6(mvarDset.Fields("pffESProcJudCSindNro").Value) Then
                mpffESProcJudCSindNro = 0
            Else
                mpffESProcJudCSindNro = mvarDset.Fields("pffESProcJudCSindNro").Value
            End If
            ' mpffESMatrESocialTx is read well after mpffESMatrESocial. An error raised between
            ' the two leaves the number from this row and the text from an earlier one.
            If IsNull6(mvarDset.Fields("pffESMatrESocialTx").Value) Then
                mpffESMatrESocialTx = ""
            Else
                mpffESMatrESocialTx = mvarDset.Fields("pffESMatrESocialTx").Value
            End If


            If IsNull6(mvarDset.Fields("pffESProcJudSPIRRF").Value) Then
                mpffESProcJudSPIRRF = 0
            Else
                mpffESProcJudSPIRRF = mvarDset.Fields("pffESProcJudSPIRRF").Value
            End If
            If IsNull6(mvarDset.Fields("pffESProcJudSPIRRFNro").Value) Then
                ' This process number defaults to "", unlike the IRRF, INSS, FGTS and CSind
                ' process numbers above, which default to 0.
                mpffESProcJudSPIRRFNro = ""
            Else
                mpffESProcJudSPIRRFNro = mvarDset.Fields("pffESProcJudSPIRRFNro").Value
            End If

            If IsNull6(mvarDset.Fields("pffESProcJudSPRPPS").Value) Then
                mpffESProcJudSPRPPS = 0
            Else
                mpffESProcJudSPRPPS = mvarDset.Fields("pffESProcJudSPRPPS").Value
            End If
            If IsNull6(mvarDset.Fields("pffESProcJudSPRPPSNro").Value) Then
                mpffESProcJudSPRPPSNro = ""
            Else
                mpffESProcJudSPRPPSNro = mvarDset.Fields("pffESProcJudSPRPPSNro").Value
            End If

            If IsNull6(mvarDset.Fields("pffESProcJudBNIRRF").Value) Then
                mpffESProcJudBNIRRF = 0
            Else
                mpffESProcJudBNIRRF = mvarDset.Fields("pffESProcJudBNIRRF").Value
            End If
            If IsNull6(mvarDset.Fields("pffESProcJudBNIRRFNro").Value) Then
                mpffESProcJudBNIRRFNro = ""
            Else
                mpffESProcJudBNIRRFNro = mvarDset.Fields("pffESProcJudBNIRRFNro").Value
            End If

            If IsNull6(mvarDset.Fields("pffESProcJudBNRPPS").Value) Then
                mpffESProcJudBNRPPS = 0
            Else
                mpffESProcJudBNRPPS = mvarDset.Fields("pffESProcJudBNRPPS").Value
            End If
            If IsNull6(mvarDset.Fields("pffESProcJudBNRPPSNro").Value) Then
                mpffESProcJudBNRPPSNro = ""
            Else
                mpffESProcJudBNRPPSNro = mvarDset.Fields("pffESProcJudBNRPPSNro").Value
            End If

            ' Each indicator here (pffESIdAbPerman, pffESIdCtrParcRem) defaults to 0 and is
            ' followed by a date that defaults to "". They are read independently, so a date can
            ' be present while its indicator is 0.
            If IsNull6(mvarDset.Fields("pffESIdAbPerman").Value) Then
                mpffESIdAbPerman = 0
            Else
                mpffESIdAbPerman = mvarDset.Fields("pffESIdAbPerman").Value
            End If
            If IsNull6(mvarDset.Fields("pffESDtAbPerman").Value) Then
                mpffESDtAbPerman = ""
            Else
                mpffESDtAbPerman = mvarDset.Fields("pffESDtAbPerman").Value
            End If

            If IsNull6(mvarDset.Fields("pffESIdCtrParcRem").Value) Then
                mpffESIdCtrParcRem = 0
            Else
                mpffESIdCtrParcRem = mvarDset.Fields("pffESIdCtrParcRem").Value
            End If
            If IsNull6(mvarDset.Fields("pffESDtCtrParcRem").Value) Then
                mpffESDtCtrParcRem = ""
            Else
                mpffESDtCtrParcRem = mvarDset.Fields("pffESDtCtrParcRem").Value
            End If
            ' mpffESIdTetoRegGeral and mpffESIdRemCrgCedente are numeric and default to 0.
            If IsNull6(mvarDset.Fields("pffESIdTetoRegGeral").Value) Then
                mpffESIdTetoRegGeral = 0
            Else
                mpffESIdTetoRegGeral = mvarDset.Fields("pffESIdTetoRegGeral").Value
            End If
            If IsNull6(mvarDset.Fields("pffESIdRemCrgCedente").Value) Then
                mpffESIdRemCrgCedente = 0
            Else
                mpffESIdRemCrgCedente = mvarDset.Fields("pffESIdRemCrgCedente").Value
            End If

            'ALTERAÇÃO DO CPF 
            If IsNull6(mvarDset.Fields("pffEScpfAntMdCpf").Value) Then
                ' All four MdCpf fields are text with "" for null, the change date
                ' pffESdtAltCPFMdCpf included.
                mpffEScpfAntMdCpf = ""
            Else
                mpffEScpfAntMdCpf = mvarDset.Fields("pffEScpfAntMdCpf").Value
            End If
            If IsNull6(mvarDset.Fields("pffESmatricAntMdCpf").Value) Then
                mpffESmatricAntMdCpf = ""
            Else
                mpffESmatricAntMdCpf = mvarDset.Fields("pffESmatricAntMdCpf").Value
            End If
            If IsNull6(mvarDset.Fields("pffESdtAltCPFMdCpf").Value) Then
                mpffESdtAltCPFMdCpf = ""
            Else
                mpffESdtAltCPFMdCpf = mvarDset.Fields("pffESdtAltCPFMdCpf").Value
            End If
            If IsNull6(mvarDset.Fields("pffESobservacaoMdCpf").Value) Then
                mpffESobservacaoMdCpf = ""
            Else
                mpffESobservacaoMdCpf = mvarDset.Fields("pffESobservacaoMdCpf").Value
            End If


            ' This point is reached only when every column above was read without error. The mpff
            ' fields then all reflect the current row.
            mvarRetorno = 0
            ' Leaving here keeps a successful run from falling into SubErro, which would show an
            ' error and overwrite mvarRetorno with 2.
            Exit Sub
        End If

SubErro:
        ' The error number and description go to oErro.CR_ExibeErros with this routine's name as
        ' the source. The routine then returns 2 instead of raising, so callers learn of the
        ' failure only through mvarRetorno.
        Call oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (MoveDadosPFF)", 0)
        mvarRetorno = 2
        Exit Sub
        Resume

    End Sub

End Class
