Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.CRConstantes
Imports VBLibrary.VB6Methods

Imports ADODB


Partial Public Class CRCadastroDePessoal

#Region "Propriedades Extras"
    ''' <summary>
    ''' Each property in this region reads or writes one field directly, with no check of range,
    ''' length or format, so a caller's value is stored as given and the field keeps it until set
    ''' again.
    ''' </summary>
    Public Property CR_PFFESProcJudSPRPPS() As Short
        Get
            CR_PFFESProcJudSPRPPS = mpffESProcJudSPRPPS
        End Get
        Set(ByVal Value As Short)
            mpffESProcJudSPRPPS = Value
        End Set
    End Property

    Public Property CR_PFFESProcJudBNIRRF() As Short
        Get
            CR_PFFESProcJudBNIRRF = mpffESProcJudBNIRRF
        End Get
        Set(ByVal Value As Short)
            mpffESProcJudBNIRRF = Value
        End Set
    End Property

    Public Property CR_PFFESProcJudBNRPPS() As Short
        Get
            CR_PFFESProcJudBNRPPS = mpffESProcJudBNRPPS
        End Get
        Set(ByVal Value As Short)
            mpffESProcJudBNRPPS = Value
        End Set
    End Property

    Public Property CR_PFFESIdAbPerman() As Short
        Get
            CR_PFFESIdAbPerman = mpffESIdAbPerman
        End Get
        Set(ByVal Value As Short)
            mpffESIdAbPerman = Value
        End Set
    End Property

    Public Property CR_PFFESIdTetoRegGeral() As Short
        Get
            CR_PFFESIdTetoRegGeral = mpffESIdTetoRegGeral
        End Get
        Set(ByVal Value As Short)
            mpffESIdTetoRegGeral = Value
        End Set
    End Property

    Public Property CR_PFFESProcJudCSind() As Short
        Get
            CR_PFFESProcJudCSind = mpffESProcJudCSind
        End Get
        Set(ByVal Value As Short)
            mpffESProcJudCSind = Value
        End Set
    End Property

    Public Property CR_PFFESProcJudIRRFNro() As String
        Get
            CR_PFFESProcJudIRRFNro = mpffESProcJudIRRFNro
        End Get
        Set(ByVal Value As String)
            mpffESProcJudIRRFNro = Value
        End Set
    End Property

    Public Property CR_PFFESProcJudINSS() As Short
        Get
            CR_PFFESProcJudINSS = mpffESProcJudINSS
        End Get
        Set(ByVal Value As Short)
            mpffESProcJudINSS = Value
        End Set
    End Property

    Public Property CR_PFFESProcJudINSSNro() As String
        Get
            CR_PFFESProcJudINSSNro = mpffESProcJudINSSNro
        End Get
        Set(ByVal Value As String)
            mpffESProcJudINSSNro = Value
        End Set
    End Property

    Public Property CR_PFFESProcJudCSindNro() As String
        Get
            CR_PFFESProcJudCSindNro = mpffESProcJudCSindNro
        End Get
        Set(ByVal Value As String)
            mpffESProcJudCSindNro = Value
        End Set
    End Property

    Public Property CR_PFFESProcJudFGTSNro() As String
        Get
            CR_PFFESProcJudFGTSNro = mpffESProcJudFGTSNro
        End Get
        Set(ByVal Value As String)
            mpffESProcJudFGTSNro = Value
        End Set
    End Property

    Public Property CR_PFFESTpRegimeJor() As Short
        Get
            CR_PFFESTpRegimeJor = mpffESTpRegimeJor
        End Get
        Set(ByVal Value As Short)
            mpffESTpRegimeJor = Value
        End Set
    End Property

    Public Property CR_PFFEStrabAposentado() As Short
        Get
            CR_PFFEStrabAposentado = mpffEStrabAposentado
        End Get
        Set(ByVal Value As Short)
            mpffEStrabAposentado = Value
        End Set
    End Property

    Public Property CR_PFFESmotivoContratacao() As Short
        Get
            CR_PFFESmotivoContratacao = mpffESmotivoContratacao
        End Get
        Set(ByVal Value As Short)
            mpffESmotivoContratacao = Value
        End Set
    End Property

    Public Property CR_PFFEScpfSubstituido() As String
        Get
            CR_PFFEScpfSubstituido = mpffEScpfSubstituido
        End Get
        Set(ByVal Value As String)
            mpffEScpfSubstituido = Value
        End Set
    End Property

    Public Property CR_PFFESmatricTrabSubstituido() As String
        Get
            CR_PFFESmatricTrabSubstituido = mpffESmatricTrabSubstituido
        End Get
        Set(ByVal Value As String)
            mpffESmatricTrabSubstituido = Value
        End Set
    End Property

    Public Property CR_PFFESdescSalVariavel() As String
        Get
            CR_PFFESdescSalVariavel = mpffESdescSalVariavel
        End Get
        Set(ByVal Value As String)
            mpffESdescSalVariavel = Value
        End Set
    End Property

    Public Property CR_PFFESdescSalVariavel1() As String
        Get
            CR_PFFESdescSalVariavel1 = mpffESdescSalVariavel1
        End Get
        Set(ByVal Value As String)
            mpffESdescSalVariavel1 = Value
        End Set
    End Property

    Public Property CR_PFFESdescSalVariavel2() As String
        Get
            CR_PFFESdescSalVariavel2 = mpffESdescSalVariavel2
        End Get
        Set(ByVal Value As String)
            mpffESdescSalVariavel2 = Value
        End Set
    End Property

    Public Property CR_PFFESdescSalVariavel3() As String
        Get
            CR_PFFESdescSalVariavel3 = mpffESdescSalVariavel3
        End Get
        Set(ByVal Value As String)
            mpffESdescSalVariavel3 = Value
        End Set
    End Property


    Public Property CR_PFFCodMotivoSaida() As String
        Get
            CR_PFFCodMotivoSaida = mpffCodMotivoSaida
        End Get
        Set(ByVal Value As String)
            mpffCodMotivoSaida = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the value is stored here; CR_AlteraMultiContrato receives its own Boolean argument and
    ''' does not read this field.
    ''' </summary>
    Public Property CR_PFFMultiContrato() As Short
        Get
            CR_PFFMultiContrato = mpffMultiContrato
        End Get
        Set(ByVal Value As Short)
            mpffMultiContrato = Value
        End Set
    End Property

    ''' <summary>
    ''' CR_AlteraMultiContrato reads this number: -1 makes it skip both the lookup and the insert,
    ''' and any other value is looked up, and inserted if missing, for the current person.
    ''' </summary>
    Public Property CR_PFFNroMltContr() As Integer
        Get
            CR_PFFNroMltContr = mpffNroMltContr
        End Get
        Set(ByVal Value As Integer)
            mpffNroMltContr = Value
        End Set
    End Property
    ''' <summary>
    ''' Write-only and kept in a separately named field; CR_AlteraMultiContrato compares it with
    ''' CR_PFFNroMltContr. When it is 0 no old row is deleted, and when it is nonzero that row is
    ''' deleted if the numbers differ or the caller passes False.
    ''' </summary>
    Public WriteOnly Property CR_PFFNroMltContrAnterior() As Integer
        Set(ByVal Value As Integer)
            mvarPffNroMltAnt = Value
        End Set
    End Property

    Public Property CR_PFFIdDirigSindic() As Short
        Get
            CR_PFFIdDirigSindic = mpffIdDirigSindic
        End Get
        Set(ByVal Value As Short)
            mpffIdDirigSindic = Value
        End Set
    End Property

    Public Property CR_PFFTipoBeneficiario() As String
        Get
            CR_PFFTipoBeneficiario = mpffTipoBeneficiario
        End Get
        Set(ByVal Value As String)
            mpffTipoBeneficiario = Value
        End Set
    End Property

    Public Property CR_PFFRAISComissao() As Short
        Get
            CR_PFFRAISComissao = mpffRAISComissao
        End Get
        Set(ByVal Value As Short)
            mpffRAISComissao = Value
        End Set
    End Property

    Public Property CR_PFFRAISTpVinculo() As String
        Get
            CR_PFFRAISTpVinculo = mpffRAISTpVinculo
        End Get
        Set(ByVal Value As String)
            mpffRAISTpVinculo = Value
        End Set
    End Property

    Public Property CR_PFFRAISTpAdmissao() As String
        Get
            CR_PFFRAISTpAdmissao = mpffRAISTpAdmissao
        End Get
        Set(ByVal Value As String)
            mpffRAISTpAdmissao = Value
        End Set
    End Property


    Public Property CR_PFFRAISCausaResc() As String
        Get
            CR_PFFRAISCausaResc = mpffRAISCausaResc
        End Get
        Set(ByVal Value As String)
            mpffRAISCausaResc = Value
        End Set
    End Property

    Public Property CR_PFFRAISTpSalario() As String
        Get
            CR_PFFRAISTpSalario = mpffRAISTpSalario
        End Get
        Set(ByVal Value As String)
            mpffRAISTpSalario = Value
        End Set
    End Property

    Public Property CR_PFFRAISMes13Sal() As Short
        Get
            CR_PFFRAISMes13Sal = mpffRAISMes13Sal
        End Get
        Set(ByVal Value As Short)
            mpffRAISMes13Sal = Value
        End Set
    End Property

    Public Property CR_PFFRAISMesAdt13Sal() As Short
        Get
            CR_PFFRAISMesAdt13Sal = mpffRAISMesAdt13Sal
        End Get
        Set(ByVal Value As Short)
            mpffRAISMesAdt13Sal = Value
        End Set
    End Property

    Public Property CR_PFFRAISNroMeses() As Short
        Get
            CR_PFFRAISNroMeses = mpffRAISNroMeses
        End Get
        Set(ByVal Value As Short)
            mpffRAISNroMeses = Value
        End Set
    End Property

    Public Property CR_PFFRAISPartcipa() As Short
        Get
            CR_PFFRAISPartcipa = mpffRAISPartcipa
        End Get
        Set(ByVal Value As Short)
            mpffRAISPartcipa = Value
        End Set
    End Property

    Public Property CR_PFFFGTSTpAdmissao() As String
        Get
            CR_PFFFGTSTpAdmissao = mpffFGTSTpAdmissao
        End Get
        Set(ByVal Value As String)
            mpffFGTSTpAdmissao = Value
        End Set
    End Property


    Public Property CR_PFFFGTSCausaResc() As String
        Get
            CR_PFFFGTSCausaResc = mpffFGTSCausaResc
        End Get
        Set(ByVal Value As String)
            mpffFGTSCausaResc = Value
        End Set
    End Property

    Public Property CR_PFFFGTSCodBanco() As String
        Get
            CR_PFFFGTSCodBanco = mpffFGTSCodBanco
        End Get
        Set(ByVal Value As String)
            mpffFGTSCodBanco = Value
        End Set
    End Property


    Public Property CR_PFFFGTSContaVinc() As String
        Get
            CR_PFFFGTSContaVinc = mpffFGTSContaVinc
        End Get
        Set(ByVal Value As String)
            mpffFGTSContaVinc = Value
        End Set
    End Property

    Public Property CR_PFFFGTSContaDigito() As String
        Get
            CR_PFFFGTSContaDigito = mpffFGTSContaDigito
        End Get
        Set(ByVal Value As String)
            mpffFGTSContaDigito = Value
        End Set
    End Property

    ''' <summary>
    ''' Typed Object, so whatever value is assigned is stored and returned unchanged, with no
    ''' conversion to Date.
    ''' </summary>
    Public Property CR_PFFFGTSDataOpcao() As Object
        Get
            CR_PFFFGTSDataOpcao = mpffFGTSDtOpcao
        End Get
        Set(ByVal Value As Object)
            mpffFGTSDtOpcao = Value
        End Set
    End Property

    Public Property CR_PFFCAGEDTpAdmissao() As String
        Get
            CR_PFFCAGEDTpAdmissao = mpffCAGEDTpAdmissao
        End Get
        Set(ByVal Value As String)
            mpffCAGEDTpAdmissao = Value
        End Set
    End Property

    Public Property CR_PFFCAGEDCausaResc() As String
        Get
            CR_PFFCAGEDCausaResc = mpffCAGEDCausaResc
        End Get
        Set(ByVal Value As String)
            mpffCAGEDCausaResc = Value
        End Set
    End Property

    Public Property CR_PFFDiasVlTransp() As Short
        Get
            CR_PFFDiasVlTransp = mpffDiasVlTransp
        End Get
        Set(ByVal Value As Short)
            mpffDiasVlTransp = Value
        End Set
    End Property


    Public Property CR_PFFESIndProvim() As Short
        Get
            CR_PFFESIndProvim = mpffESIndProvim
        End Get
        Set(ByVal Value As Short)
            mpffESIndProvim = Value
        End Set
    End Property

    Public Property CR_PFFESTpProvim() As Short
        Get
            CR_PFFESTpProvim = mpffESTpProvim
        End Get
        Set(ByVal Value As Short)
            mpffESTpProvim = Value
        End Set
    End Property

    ''' <summary>
    ''' Like the other Object-typed dates, this stores the assigned value as given, so callers must
    ''' not assume a Date comes back.
    ''' </summary>
    Public Property CR_PFFESDtNomeacao() As Object
        Get
            CR_PFFESDtNomeacao = mpffESDtNomeacao
        End Get
        Set(ByVal Value As Object)
            mpffESDtNomeacao = Value
        End Set
    End Property

    Public Property CR_PFFESDtPosse() As Object
        Get
            CR_PFFESDtPosse = mpffESDtPosse
        End Get
        Set(ByVal Value As Object)
            mpffESDtPosse = Value
        End Set
    End Property

    Public Property CR_PFFESCECategOrigem() As String
        Get
            CR_PFFESCECategOrigem = mpffESCECategOrigem
        End Get
        Set(ByVal Value As String)
            mpffESCECategOrigem = Value
        End Set
    End Property

    Public Property CR_PFFNroPontosBeneficio() As Short
        Get
            CR_PFFNroPontosBeneficio = mpffNroPontosBeneficio
        End Get
        Set(ByVal Value As Short)
            mpffNroPontosBeneficio = Value
        End Set
    End Property

    Public Property CR_PFFRacaCor() As String
        Get
            CR_PFFRacaCor = mpffRacaCor
        End Get
        Set(ByVal Value As String)
            mpffRacaCor = Value
        End Set
    End Property

    ''' <summary>
    ''' These denomination properties have no setter, so callers can only read them; nothing in this
    ''' region assigns their fields.
    ''' </summary>
    Public ReadOnly Property CR_PFFDenomCAGEDCausaResc() As String
        Get
            CR_PFFDenomCAGEDCausaResc = mpffDenomCAGEDCausaResc
        End Get
    End Property

    Public ReadOnly Property CR_PFFDenomCausaResc() As String
        Get
            CR_PFFDenomCausaResc = mpffDenomCausaResc
        End Get
    End Property

    Public ReadOnly Property CR_PFFDenomCargoSindic() As String
        Get
            CR_PFFDenomCargoSindic = mpffDenomCargoSindic
        End Get
    End Property

    Public ReadOnly Property CR_PFFDenomFGTSCausaResc() As String
        Get
            CR_PFFDenomFGTSCausaResc = mpffDenomFGTSCausaResc
        End Get
    End Property

    Public ReadOnly Property CR_PFFDenomMotivoSaida() As String
        Get
            CR_PFFDenomMotivoSaida = mpffDenomMotivoSaida
        End Get
    End Property

    Public ReadOnly Property CR_PFFDenomRAISCausaResc() As String
        Get
            CR_PFFDenomRAISCausaResc = mpffDenomRAISCausaResc
        End Get
    End Property


    Public ReadOnly Property CR_PFFDenomCAGEDTpAdmissao() As String
        Get
            CR_PFFDenomCAGEDTpAdmissao = mpffDenomCAGEDTpAdmissao
        End Get
    End Property

    Public ReadOnly Property CR_PFFDenomRAISTpSalario() As String
        Get
            CR_PFFDenomRAISTpSalario = mpffDenomRAISTpSalario
        End Get
    End Property

    Public ReadOnly Property CR_PFFDenomRAISTpAdmissao() As String
        Get
            CR_PFFDenomRAISTpAdmissao = mpffDenomRAISTpAdmissao
        End Get
    End Property

    Public ReadOnly Property CR_PFFDenomFGTSTpAdmissao() As String
        Get
            CR_PFFDenomFGTSTpAdmissao = mpffDenomFGTSTpAdmissao
        End Get
    End Property

    Public ReadOnly Property CR_PFFDenomTipoBenefic() As String
        Get
            CR_PFFDenomTipoBenefic = mpffDenomTipoBenefic
        End Get
    End Property

    Public ReadOnly Property CR_PFFDenomVinculoRAIS() As String
        Get
            CR_PFFDenomVinculoRAIS = mpffDenomVinculoRAIS
        End Get
    End Property

    Public ReadOnly Property CR_PFFDenomRacaCor() As String
        Get
            CR_PFFDenomRacaCor = mpffDenomRacaCor
        End Get
    End Property

    Public ReadOnly Property CR_PFFDenomCargo() As String
        Get
            CR_PFFDenomCargo = mpffDenomCargo
        End Get
    End Property

    ''' <summary>
    ''' Stored as text, unlike the Short-typed indicator fields around it.
    ''' </summary>
    Public Property CR_pfiCodSindCategProf() As String
        Get
            CR_pfiCodSindCategProf = mpfiCodSindCategProf
        End Get
        Set(ByVal Value As String)
            mpfiCodSindCategProf = Value
        End Set
    End Property

    Public Property CR_pffESJustifContr() As String
        Get
            CR_pffESJustifContr = mpffESJustifContr
        End Get
        Set(ByVal Value As String)
            mpffESJustifContr = Value
            ' The text is also cut into four parts: characters 1-255, 256-510, 511-765, and 766 to
            ' the end with no limit. For example, 600 characters give parts of 255, 255 and 90
            ' characters, and the fourth part is empty.
            mpffESJustifContr1 = VB.Left(mpffESJustifContr, 255)
            mpffESJustifContr2 = Mid(mpffESJustifContr, 256, 255)
            mpffESJustifContr3 = Mid(mpffESJustifContr, 511, 255)
            mpffESJustifContr4 = Mid(mpffESJustifContr, 766)
        End Set
    End Property

    Public Property CR_pffESNrInscrEstabVinc() As String
        Get
            CR_pffESNrInscrEstabVinc = mpffESNrInscrEstabVinc
        End Get
        Set(ByVal Value As String)
            mpffESNrInscrEstabVinc = Value
        End Set
    End Property


    Public Property CR_pffESTAprdNrInscr() As String
        Get
            CR_pffESTAprdNrInscr = mpffESTAprdNrInscr
        End Get
        Set(ByVal Value As String)
            mpffESTAprdNrInscr = Value
        End Set
    End Property

    Public Property CR_pffESNrProcJudEstat() As String
        Get
            CR_pffESNrProcJudEstat = mpffESNrProcJudEstat
        End Get
        Set(ByVal Value As String)
            mpffESNrProcJudEstat = Value
        End Set
    End Property

    Public Property CR_pffESJustifProrrogContr() As String
        Get
            CR_pffESJustifProrrogContr = mpffESJustifProrrogContr
        End Get
        Set(ByVal Value As String)
            mpffESJustifProrrogContr = Value
            ' Same split as CR_pffESJustifContr. For example, 300 characters give 255 in the first
            ' part, 45 in the second, and empty third and fourth parts; a string longer than 765
            ' characters keeps its whole remainder in the fourth part.
            mpffESJustifProrrogContr1 = VB.Left(mpffESJustifProrrogContr, 255)
            mpffESJustifProrrogContr2 = Mid(mpffESJustifProrrogContr, 256, 255)
            mpffESJustifProrrogContr3 = Mid(mpffESJustifProrrogContr, 511, 255)
            mpffESJustifProrrogContr4 = Mid(mpffESJustifProrrogContr, 766)
        End Set
    End Property

    ''' <summary>
    ''' The numeric and text forms of this registration are separate fields; setting one leaves the
    ''' other as it was.
    ''' </summary>
    Public Property CR_pffESMatrESocial() As Integer
        Get
            CR_pffESMatrESocial = mpffESMatrESocial
        End Get
        Set(ByVal Value As Integer)
            mpffESMatrESocial = Value
        End Set
    End Property

    Public Property CR_pffESMatrESocialTx() As String
        Get
            CR_pffESMatrESocialTx = mpffESMatrESocialTx
        End Get
        Set(ByVal Value As String)
            mpffESMatrESocialTx = Value
        End Set
    End Property

    Public Property CR_pffESTipoInclContrato() As Short
        Get
            CR_pffESTipoInclContrato = mpffESTipoInclContrato
        End Get
        Set(ByVal Value As Short)
            mpffESTipoInclContrato = Value
        End Set
    End Property


    Public Property CR_pffESTpInscrEstabVinc() As Short
        Get
            CR_pffESTpInscrEstabVinc = mpffESTpInscrEstabVinc
        End Get
        Set(ByVal Value As Short)
            mpffESTpInscrEstabVinc = Value
        End Set
    End Property


    Public Property CR_pffESTAprdTpInscr() As Short
        Get
            CR_pffESTAprdTpInscr = mpffESTAprdTpInscr
        End Get
        Set(ByVal Value As Short)
            mpffESTAprdTpInscr = Value
        End Set
    End Property


    Public Property CR_pffESTTpPlanRP() As Short
        Get
            CR_pffESTTpPlanRP = mpffESTTpPlanRP
        End Get
        Set(ByVal Value As Short)
            mpffESTTpPlanRP = Value
        End Set
    End Property


    Public Property CR_pffESDtIngrCarreira() As Object
        Get
            CR_pffESDtIngrCarreira = mpffESDtIngrCarreira
        End Get
        Set(ByVal Value As Object)
            mpffESDtIngrCarreira = Value
        End Set
    End Property
#End Region

    '----------------------------------------------------------------------------'
    '--- Metodo para atualizacao do Multi-Contrato ---'
    Public Sub CR_AlteraMultiContrato(ByVal pTemMltCtr As Boolean)
        ' Any runtime error goes to vError, which rolls back only when lAborta shows that a
        ' transaction is open, then closes the recordset through SaidaDaFuncao.
        On Error GoTo vError

        Dim lSQL As String
        Dim lAborta As Boolean
        Dim lAchei As Boolean
        Dim lRs As ADODB.Recordset

        lSQL = ""
        lAborta = False
        ' SaidaDaFuncao tests lRs against Nothing, so it has to start as Nothing for the paths
        ' that never run the SELECT.
        lRs = Nothing

        ' Both guards run before any SQL or transaction, so on failure only mvarRetorno (2)
        ' changes.
        If Not mvarInicializado Then
            Call oErro.CR_ExibeErros(1005, "", vbCritical, "CRCadPes(Atualiza Multicontrato)", 1)
            mvarRetorno = 2
            Exit Sub
        End If

        If mvarCodEmpresa = "" Then
            Call oErro.CR_ExibeErros(557, "", vbCritical, "CRCadPes(Atualiza Multicontrato)", 1)
            mvarRetorno = 2
            Exit Sub
        End If

        ' With the number at -1 the SELECT is skipped and lAchei stays False; the insert below
        ' also tests for -1, so no row is written either way.
        If mpffNroMltContr <> -1 Then
            lSQL = "SELECT * FROM MULTI_CONTRATO "
            ' As in the other statements here, numbers are prefixed with % and text is wrapped in
            ' $[ ]. Only the text produced by oSql.CR_Traduz, read from CR_SQLGerado, is executed.
            lSQL = lSQL & " WHERE mltCodMltContrato=%" & mpffNroMltContr
            lSQL = lSQL & " AND mltCodPessoaInterno=%" & mvarCodPessoa

            With oSql
                If .CR_Traduz(lSQL, False) Then
                    lRs = mvarCn.Execute(.CR_SQLGerado, , 0)
                Else
                    ' No transaction has started yet, so this path goes straight to SaidaDaFuncao
                    ' instead of Fim, which would roll back.
                    Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes(Atualiza Multicontrato)", 1)
                    mvarRetorno = 2
                    GoTo SaidaDaFuncao
                End If
            End With

            ' lAchei is fixed here, before the delete below, so it reflects the table as it was on
            ' entry.
            If lRs.EOF Then
                lAchei = False
            Else
                lAchei = True
            End If
        End If

        mvarCn.BeginTrans()
        ' From here on, lAborta True means a transaction is open, and Fim and vError use it to
        ' decide whether to call RollbackTrans.
        lAborta = True

        If mvarPffNroMltAnt <> 0 Then
            ' For example, with old number 5, new number 7 and pTemMltCtr True, row 5 is deleted
            ' because the numbers differ. With old 5, new 5 and True, nothing is deleted. With
            ' pTemMltCtr False, row 5 is deleted whatever the new number is.
            If Not pTemMltCtr Or mvarPffNroMltAnt <> mpffNroMltContr Then
                lSQL = "DELETE FROM MULTI_CONTRATO "
                lSQL = lSQL & " WHERE mltCodMltContrato =%" & mvarPffNroMltAnt
                lSQL = lSQL & " AND mltCodPessoaInterno = %" & mvarCodPessoa

                With oSql
                    If .CR_Traduz(lSQL, False) Then
                        mvarCn.Execute(.CR_SQLGerado)
                    Else
                        Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes(Atualiza Multicontrato)", 1)
                        ' This jumps to Fim, which rolls back because lAborta is True.
                        GoTo Fim
                    End If
                End With
            End If
        End If

        ' All three conditions must hold. For example, new number 7, pTemMltCtr True and no row 7
        ' found earlier leads to an insert of 7; when row 7 already existed, it is left as it is.
        If Not lAchei And pTemMltCtr And mpffNroMltContr <> -1 Then
            lSQL = "INSERT INTO MULTI_CONTRATO "
            lSQL = lSQL & "(mltCodMltContrato,mltCodEmpresa,mltNroFilial,mltNroMatrExterno,"
            lSQL = lSQL & "mltCodPessoaInterno,mltNomeExtenso) VALUES ("
            lSQL = lSQL & "  %" & mpffNroMltContr
            lSQL = lSQL & ",$[" & mvarCodEmpresa
            lSQL = lSQL & "],%" & mvarNroFilial
            lSQL = lSQL & ",%" & mvarMatrExterna
            lSQL = lSQL & ",%" & mvarCodPessoa
            ' The person's company, branch, external registration and full name are copied into
            ' the row as they stand in the fields.
            lSQL = lSQL & ",$[" & mvarNomeExtenso & "])"

            With oSql
                If .CR_Traduz(lSQL, False) Then
                    mvarCn.Execute(.CR_SQLGerado)
                Else
                    Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes(Atualiza Multicontrato)", 1)
                    GoTo Fim
                End If
            End With
        End If

        ' lAborta is always True at this point, so the commit always runs on this path. Clearing
        ' it afterwards keeps an error in the cleanup below from calling RollbackTrans on a
        ' transaction that was already committed.
        If lAborta Then
            mvarCn.CommitTrans()
        End If
        lAborta = False

        mvarRetorno = 0
SaidaDaFuncao:
        ' lRs is set only when the SELECT ran, which is when the contract number was not -1.
        If Not lRs Is Nothing Then
            lRs.Close()
        End If
        lRs = Nothing

        Exit Sub
vError:
        ' The error is shown first; the rollback then runs only if BeginTrans was reached and the
        ' commit was not.
        Call oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes(Atualiza Multicontrato)", 0)
        If lAborta Then
            mvarCn.RollbackTrans()
        End If
        mvarRetorno = 2
        ' Resuming at SaidaDaFuncao clears the error state and still closes the recordset before
        ' the sub exits.
        Resume SaidaDaFuncao
        Resume
' Reached only from the translation failures inside the transaction; it undoes any delete already
' executed, then exits through the common cleanup.
Fim:
        If lAborta Then
            mvarCn.RollbackTrans()
        End If
        mvarRetorno = 2
        GoTo SaidaDaFuncao

    End Sub

    '----------------------------------------------------------------------------'

    '----------------------------------------------------------------------------'
    '--- Metodo para "admissao" de candidato ---'
    Public Sub CR_AdmiteCandidato()
        ' vError calls RollbackTrans with no flag, unlike CR_AlteraMultiContrato, so every error
        ' that reaches it is treated as having an open transaction.
        On Error GoTo vError

        Dim lSQL As String

        lSQL = ""

        On Error GoTo vError

        ' These guards exit before BeginTrans, leaving the database untouched and mvarRetorno at
        ' 2.
        If Not mvarInicializado Then
            Call oErro.CR_ExibeErros(1005, "", vbCritical, "CRCadPes (Admite)", 1)
            mvarRetorno = 2
            Exit Sub
        End If

        If mvarCodEmpresa = "" Then
            Call oErro.CR_ExibeErros(557, "", vbCritical, "CRCadPes (Admite)", 1)
            mvarRetorno = 2
            Exit Sub
        End If

        ' The delete, insert and update below are committed together. Each translation failure
        ' rolls back and exits, so a partial admission is never committed.
        mvarCn.BeginTrans()

        '--- Exclusao de Entidade Dependente (MATRICULA_EXTERNA) ---'
        lSQL = "DELETE FROM MATRICULA_EXTERNA "
        ' Every MATRICULA_EXTERNA row for this person is removed before one row is inserted, so
        ' after the commit the person has only the row built below.
        lSQL = lSQL & " WHERE mteCodPessoa =%" & mvarCodPessoa

        With oSql
            If .CR_Traduz(lSQL, False) Then
                mvarCn.Execute(.CR_SQLGerado)
            Else
                Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (Admite)", 1)
                mvarCn.RollbackTrans()
                mvarRetorno = 2
                Exit Sub
            End If
        End With

        ' A blank or all-space situation becomes "1". This changes the field itself, so later
        ' reads of mvarUltSituacao see "1" too.
        If Trim(mvarUltSituacao) = "" Then
            mvarUltSituacao = "1"
        End If

        '--- Insercao de Entidade Dependente (MATRICULA_EXTERNA) ---'
        lSQL = "INSERT INTO MATRICULA_EXTERNA "
        lSQL = lSQL & "(mteCodEmpresa,mteNroFilialChave,mteCodAgrupMatr,"
        lSQL = lSQL & "mteCandidato,mteNroMatrExterno,mteCodPessoa,"
        lSQL = lSQL & "mteNomeExtenso,mteNroFilial,mteUltSituacao,"
        lSQL = lSQL & "mteReserva) VALUES ("
        lSQL = lSQL & " $[" & mvarCodEmpresa
        lSQL = lSQL & "],%" & mvarNroFilialChave
        lSQL = lSQL & ",$[" & mvarCodAgrupMatr

        ' For example, mvarAprovAdmissao 1, mvarCandidato 0 and mvarCandidatoEspecif 3 write 3 to
        ' mteCandidato. Any other combination writes mvarCandidato.
        If mvarAprovAdmissao = 1 And mvarCandidato = 0 Then
            lSQL = lSQL & "],%" & mvarCandidatoEspecif
        Else
            lSQL = lSQL & "],%" & mvarCandidato
        End If

        lSQL = lSQL & ",%" & mvarMatrExterna
        lSQL = lSQL & ",%" & mvarCodPessoa
        lSQL = lSQL & ",$[" & mvarNomeExtenso
        lSQL = lSQL & "],%" & mvarNroFilial
        ' mteReserva is always written as NULL, whatever the object holds.
        lSQL = lSQL & ",$[" & mvarUltSituacao & "], NULL)"

        With oSql
            If .CR_Traduz(lSQL, False) Then
                mvarCn.Execute(.CR_SQLGerado)
            Else
                Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (Admite)", 1)
                mvarCn.RollbackTrans()
                mvarRetorno = 2
                Exit Sub
            End If
        End With

        '--- Alteracao da pessoa (PESSOA_PESS) ----'
        lSQL = "UPDATE PESSOA_PESS SET "
        lSQL = lSQL & " pesNroFilial =%" & mvarNroFilial

        ' The same test as for the insert picks mvarCandidatoEspecif here, but the other branch
        ' writes mpesCandidato, not mvarCandidato, so the two tables can receive different values.
        If mvarAprovAdmissao = 1 And mvarCandidato = 0 Then
            lSQL = lSQL & ",pesCandidato =%" & mvarCandidatoEspecif
        Else
            lSQL = lSQL & ",pesCandidato =%" & mpesCandidato
        End If

        ' The person type is written as text, while the other three columns are numeric.
        lSQL = lSQL & ",pesTipoPessoa =$[" & mpesTipoPessoa & "]"
        lSQL = lSQL & ",pesMatrExterna =%" & mvarMatrExterna

        lSQL = lSQL & " WHERE "
        lSQL = lSQL & " pesCodPessoa =%" & mvarCodPessoa

        With oSql
            If .CR_Traduz(lSQL, False) Then
                mvarCn.Execute(.CR_SQLGerado)
            Else
                Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (Admite)", 1)
                mvarCn.RollbackTrans()
                mvarRetorno = 2
                Exit Sub
            End If
        End With

        ' Only after all three statements ran is the transaction committed and mvarRetorno set to
        ' 0.
        mvarCn.CommitTrans()

        mvarRetorno = 0

SaidaDaFuncao:
        Exit Sub
vError:
        Call oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (Admite)", 0)
        ' Any runtime error after BeginTrans undoes every statement already executed in this
        ' admission.
        mvarCn.RollbackTrans()
        mvarRetorno = 2
        Resume SaidaDaFuncao

    End Sub

    '----------------------------------------------------------------------------'

    '----------------------------------------------------------------------------'
    '--- Pesquisa Cpf na tabela pessoa-fisica retornando o Cod. da Pessoa e Mat externa ---'
    Public Function CR_PesquisaCPF(ByVal pNroCPF As String) As Short
        ' The result encodes the outcome: -1 when the instance is not initialized, when
        ' translation fails or on any runtime error; 0 when no person has this CPF; otherwise the
        ' number of matches listed in mvarOcorrVerif.
        On Error GoTo vError

        Dim lSQL As String
        Dim lIndice As Short
        Dim lRs As ADODB.Recordset

        lSQL = ""
        ' -1 is set before any check, so each early Exit Function returns it without setting it
        ' again.
        CR_PesquisaCPF = -1

        If Not mvarInicializado Then
            Call oErro.CR_ExibeErros(1005, "", vbCritical, "CRCadPes (PesquisaCPF)", 1)
            Exit Function
        End If

        lSQL = "SELECT pesCodPessoa,pesMatrExterna,pesNomeExtenso"
        lSQL = lSQL & " FROM PESSOA_PESS,PESSOA_FISICA "
        lSQL = lSQL & " WHERE pesCodPessoa=pfiCodPessoa"
        ' The CPF is compared as given, so a value formatted differently from the stored
        ' pfiCPFNumeroDigito finds no match.
        lSQL = lSQL & " AND pfiCPFNumeroDigito=$[" & pNroCPF & "]"

        With oSql
            If .CR_Traduz(lSQL, False) Then
                lRs = mvarCn.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (PesquisaCPF)", 1)
                Exit Function
            End If
        End With

        ' With no match the function returns 0 and does not touch mvarOcorrVerif, which keeps
        ' whatever an earlier search left in it.
        If lRs.EOF Then
            CR_PesquisaCPF = 0
        Else
            ' lIndice is a Short, so more than 32767 matching rows raise an overflow, which is
            ' handled at vError and gives -1.
            lIndice = 0
            '--- Analiza Todas Ocorrencias ---'
            Do While Not lRs.EOF
                lIndice = lIndice + 1
                ' The array grows by one element per row and is filled from index 1, leaving index
                ' 0 unused. For example, three matches end with an upper bound of 3, entries 1 to
                ' 3 filled, and a return value of 3.
                ReDim Preserve mvarOcorrVerif(lIndice)
                ' Format6 with "000000000#" pads the code to ten digits, so code 123 with
                ' registration 45 and name Ana gives "(0000000123) 45-Ana".
                mvarOcorrVerif(lIndice) = "(" & Format6(lRs.Fields("PESCodPessoa").Value, "000000000#", 0, 0) & ") " & lRs.Fields("PESMatrExterna").Value & "-" & lRs.Fields("PESNomeExtenso").Value
                lRs.MoveNext()
                ' This yields to pending events once per row, as VB6 DoEvents does, so a long
                ' result set does not freeze the caller's interface.
                DoEvents6()
            Loop
            CR_PesquisaCPF = lIndice
        End If
        ' The recordset is closed only on the normal path; on the error path SaidaDaFuncao sets it
        ' to Nothing without calling Close.
        lRs.Close()

SaidaDaFuncao:
        lRs = Nothing
        Exit Function
vError:
        Call oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (PesquisaCPF)", 0)
        ' The value is set again because the function result may already hold a count or 0 when
        ' the error occurs.
        CR_PesquisaCPF = -1
        Resume SaidaDaFuncao
    End Function

End Class
