' Holds one person's record as private fields on a partial class: personal data, documents,
' address, access data and employment or contract data, several of them exposed through plain
' get/set properties. CR_AtualizaAcesso writes access settings for the person in mvarCodPessoa to
' PESSOA_ACESSO and approver flags to CES_QL_APROVADOR. Each write inserts a row when none exists
' and updates it otherwise, and a non-blank password is also saved to the password history. The
' class must be initialized and mvarCodPessoa must be at least 1 before that call. Failures are
' reported through CRCPesLib.oErro and signalled by setting mvarRetorno to 2.
Imports VBLibrary.VB6Methods

<System.Runtime.InteropServices.ProgId("CRCadPes77.CRCadastroDePessoal")>
<VBLibrary.VB6ObjectAttribute("CRCadPes77.CRCadastroDePessoal")>
Partial Public Class CRCadastroDePessoal


    Implements IDisposable
    ''' <summary>
    ''' Used as the prefix of the source text passed to CRCPesLib.oErro.CR_ExibeErros, followed by
    ''' the method name in parentheses.
    ''' </summary>
    Private Const ObjectID As String = "CRCadPes"

    Private mvarCodEmpLotac As String
    Private mvarCodEmpCargo As String
    ''' <summary>
    ''' Dynamic array with no bounds set here, so it stays Nothing until it is dimensioned.
    ''' </summary>
    Private mvarOcorrVerif() As String
    Private mvarConectStr As String
    Private mvarDBClasse As Short
    ''' <summary>
    ''' Status code. CR_AtualizaAcesso sets it to 2 on each failure path, including the
    ''' runtime-error handler, and leaves it unchanged when it succeeds.
    ''' </summary>
    Private mvarRetorno As Short
    Private mvarTmpPath As String
    Private mvarCadastroNormal As Boolean
    Private mvarPffNroMltAnt As Integer
    Private mvarControleMatrGlobal As Boolean
    Private mvarMatrPorAgrupamento As Boolean
    ''' <summary>
    ''' Key of the person that CR_AtualizaAcesso reads and writes in PESSOA_ACESSO and
    ''' CES_QL_APROVADOR. Values below 1, including the default 0, make that method stop with error
    ''' 1034.
    ''' </summary>
    Private mvarCodPessoa As Integer
    Private mvarNroFilial As Short
    Private mvarNomeExtenso As String
    Private mvarMatrExterna As Integer
    Private mvarNroFilialChave As Short
    Private mvarCodAgrupMatr As String
    Private mvarNovaMatricula As Integer
    Private mvarCandidato As Short
    Private mvarUltSituacao As String
    Private mvarCandidatoEspecif As Short
    Private mvarCustomID As String
    Private mvarCodEspAgrupMatr As String

    ''' <summary>
    ''' Fields for the person's name, address, phone, e-mail, user and portal flags. Flag-like
    ''' values are stored as Short rather than Boolean.
    ''' </summary>
    Private mpesNomeReduzido As String
    Private mpesEndRua As String
    Private mpesEndNumero As String
    Private mpesEndComplem As String
    Private mpesEndBairro As String
    Private mpesEndCidade As String
    Private mpesEndEstado As String
    Private mpesEndCEP As String
    Private mpesTelefone As String
    Private mpesRamal As String
    Private mpesFax As String
    Private mpesEmail As String
    Private mpesEmailPessoal As String
    Private mpesCandidato As Short
    Private mpesTipoPessoa As String
    Private mpesConfidencial As Short
    Private mpesUserID As String
    Private mpesUserPwd As String
    Private mpesAdminPortalWeb As Short
    Private mpesAdminDASH As Short
    Private mpesAdminTrabConosco As Short
    Private mpesTelComercial As String
    Private mpesTelCelular As String
    Private mpesLocalizacao As String
    Private mpesTelCelularExtra As String
    Private mpesLogin As String
    Private mpesOrdenador As Short
    ''' <summary>
    ''' Fields for personal and document data. Fields typed as Object, such as the dates below, can
    ''' hold Nothing as well as a date value.
    ''' </summary>
    Private mpfiNomeMae As String
    Private mpfiProfissaoMae As String
    Private mpfiNacionalMae As String
    Private mpfiNomePai As String
    Private mpfiProfissaoPai As String
    Private mpfiNacionalPai As String
    ''' <summary>
    ''' Declared as Object rather than Date, so an unset birth date stays Nothing instead of a
    ''' default date.
    ''' </summary>
    Private mpfiDataNascim As Object
    Private mpfiLocalNascim As String
    Private mpfiEstadoNascim As String
    Private mpfiSexo As String
    Private mpfiEstadoCivil As String
    Private mpfiNacionalidade As String
    Private mpfiDINumero As String
    Private mpfiDIDtEmissao As Object
    Private mpfiDIOrgaoEmissor As String
    Private mpfiDIEstado As String
    Private mpfiCPFNumeroDigito As String
    Private mpfiTENumero As String
    Private mpfiTEZona As String
    Private mpfiTESecao As String
    Private mpfiTEDtEmissao As Object
    Private mpfiTEEstado As String
    Private mpfiCMNumero As String
    Private mpfiCMEspecie As String
    Private mpfiCMCategoria As String
    Private mpfiCMTpDispensa As String
    Private mpfiCMDtEmissao As Object
    Private mpfiCMEstado As String
    Private mpfiProfissao As String
    Private mpfiProfisNomeConselho As String
    Private mpfiProfisRegiaoConselho As String
    Private mpfiProfisSiglaConselho As String
    Private mpfiNroRegProfis As String
    Private mpfiPISNumeroDigito As String
    Private mpfiPISDtCadastram As Object
    Private mpfiPISCodBanco As String
    Private mpfiPISDescrBanco As String
    Private mpfiCTPSNumero As String
    Private mpfiCTPSSerie As String
    Private mpfiCTPSDtEmissao As Object
    Private mpfiCTPSEstado As String
    Private mpfiGrauInstrucao As String
    Private mpfiCNHNumero As String
    Private mpfiCNHCategoria As String
    Private mpfiCNHDtVencimento As Object
    Private mpfiTpFtrSangue As String
    Private mpfiDoador As Short
    Private mpfiDataUltimaDoacao As Object
    Private mpfiEstrangCartNro As String
    Private mpfiEstrangRENro As String
    Private mpfiNaturalizado As Short
    Private mpfiDecreto As String
    Private mpfiTpVisto As Short
    Private mpfiVenctoVisto As Object
    Private mpfiVenctoCTPS As Object
    Private mpfiVenctoDI As Object
    Private mpfiCasadoBras As Short
    Private mpfiDtChegada As Object
    ''' <summary>
    ''' Height, weight and shoe size are Single, so they can hold fractional values.
    ''' </summary>
    Private mpfiFisAltura As Single
    Private mpfiFisPeso As Single
    Private mpfiFisCorCabelo As String
    Private mpfiFisCorOlhos As String
    Private mpfiManequim As Short
    Private mpfiNumeroCalcado As Single
    Private mpfiDeficFisico As Short
    Private mpfiDenomNacion As String
    Private mpfiDenomNacMae As String
    Private mpfiDenomNacPai As String
    Private mpfiDenomGInstr As String
    Private mpfiDenomEstCiv As String
    Private mpfiDenomTipoDefic As String
    Private mPFINroCamisa As Short
    Private mpfiFumante As Short
    Private mpfiTipoDeficiencia As String
    Private mpfiNroCartNacSaude As String
    Private mpfiNroDeclNascVivo As String
    Private mpfiNroRegIdentCivil As String
    Private mpfiNomeSocial As String
    Private mpfiCodSindCategProf As String

    ''' <summary>
    ''' Fields with the mpju prefix hold legal-entity identifiers and contact data. The mpff fields
    ''' that follow hold employment data such as salary, contract and termination codes.
    ''' </summary>
    Private mpjuTipoPJuridica As Short
    Private mpjuCGCCompleto As String
    Private mpjuCEINumero As String
    Private mpjuCPFNumeroDigito As String
    Private mpjuInscrEstadual As String
    Private mpjuInscrMunicipal As String
    Private mpjuEspecialidade As String
    Private mpjuNomeContato As String
    Private mpfiDenomEspecialidade As String
    Private mpfuTipoCCorrente As Short
    Private mpffCodSindicato As String
    Private mpffCodCargo As String
    Private mpffNivelSalarial As Short
    Private mpffCodClasse As String
    ''' <summary>
    ''' Salary values are Double. Formatting or rounding is not done here.
    ''' </summary>
    Private mpffValorSalario As Double
    Private mpffVlrSalDissidio As Double
    Private mpffCodHorario As String
    Private mpffNroRegistro As Integer
    Private mpffNroChapeira As String
    Private mpffPerAquisitivo As Object
    Private mpffDataInicioATS As Object
    Private mpffDtRescisao As Object
    Private mpffAvisoIndenizado As Short
    Private mpffDtAvisoPrevio As Object
    Private mpffCausaResc As String
    Private mpffCodMotivoSaida As String
    Private mpffMultiContrato As Short
    Private mpffNroMltContr As Integer
    Private mpffIdDirigSindic As Short
    Private mpffCodCargoSindic As String
    Private mpffIdIntegrCipa As Short
    Private mpffTipoBeneficiario As String
    Private mpffRAISComissao As Short
    Private mpffRAISTpVinculo As String
    Private mpffRAISTpAdmissao As String
    Private mpffRAISCausaResc As String
    Private mpffRAISTpSalario As String
    Private mpffRAISMes13Sal As Short
    Private mpffRAISMesAdt13Sal As Short
    Private mpffRAISNroMeses As Short
    Private mpffRAISPartcipa As Short
    Private mpffFGTSTpAdmissao As String
    Private mpffFGTSCausaResc As String
    Private mpffFGTSCodBanco As String
    Private mpffFGTSContaVinc As String
    Private mpffFGTSContaDigito As String
    Private mpffFGTSDtOpcao As Object
    Private mpffCAGEDTpAdmissao As String
    Private mpffCAGEDCausaResc As String
    Private mpffDiasVlTransp As Short
    Private mpffNroPontosBeneficio As Short
    Private mpffRacaCor As String
    ''' <summary>
    ''' The Denom fields sit beside the code fields of the same name and hold a description for each
    ''' code.
    ''' </summary>
    Private mpffDenomCAGEDCausaResc As String
    Private mpffDenomCausaResc As String
    Private mpffDenomCargoSindic As String
    Private mpffDenomFGTSCausaResc As String
    Private mpffDenomMotivoSaida As String
    Private mpffDenomRAISCausaResc As String
    Private mpffDenomCAGEDTpAdmissao As String
    Private mpffDenomRAISTpSalario As String
    Private mpffDenomRAISTpAdmissao As String
    Private mpffDenomFGTSTpAdmissao As String
    Private mpffDenomTipoBenefic As String
    Private mpffDenomVinculoRAIS As String
    Private mpffDenomRacaCor As String
    Private mpffDenomCargo As String
    Private mpffCodTabSalarial As String
    Private mpffESJustifContr As String
    Private mpffESJustifContr1 As String
    Private mpffESJustifContr2 As String
    Private mpffESJustifContr3 As String
    Private mpffESJustifContr4 As String
    Private mpffESNrInscrEstabVinc As String
    Private mpffESTAprdNrInscr As String
    Private mpffESNrProcJudEstat As String
    Private mpffESJustifProrrogContr As String
    Private mpffESJustifProrrogContr1 As String
    Private mpffESJustifProrrogContr2 As String
    Private mpffESJustifProrrogContr3 As String
    Private mpffESJustifProrrogContr4 As String
    Private mpffESTipoInclContrato As Short
    Private mpffESTpInscrEstabVinc As Short
    Private mpffESTAprdTpInscr As Short
    Private mpffESTTpPlanRP As Short
    Private mpffESDtIngrCarreira As Object
    ''' <summary>
    ''' Kept both as an Integer and as a String text form, in separate fields. Neither field is
    ''' updated from the other here.
    ''' </summary>
    Private mpffESMatrESocial As Integer
    Private mpffESMatrESocialTx As String
    Private mvarAprovAdmissao As Short
    Private mHistSenha As Short
    Private mTipoRateioProjeto As Short
    Private mpffESTpAdmissao As Short
    Private mpffESIndAdmissao As Short
    Private mpffESIndPrimeiroEmprego As Short
    Private mpffESTpRegimeTrab As Short
    Private mpffESTpRegimePrev As Short
    Private mpffESNatAtividade As Short
    Private mpffESVlrSalVariavel As Double
    Private mpffESUnidSalVariavel As String
    Private mpffESProcJud As String
    Private mpffESOptanteFGTS As Short
    Private mpffESCNPJEmpregadorAnterior As String
    Private mpffESMatriculaAnterior As String
    Private mpffESInicioVinculo As Object
    Private mpffESObsVincAnterior As String
    Private mpffESCNPJCedente As String
    Private mpffESMatriculaCedente As String
    Private mpffESAdmissaoCedente As Object
    Private mpffESInfoOnusCedente As Short
    Private mpffESMSCategOrigem As String
    Private mpffESMSCNPJOrigem As String
    Private mpffESMSDtAdmissaoOrigem As Object
    Private mpffESMSMatricOrigem As String
    Private mpffESESNatEstagio As Short
    Private mpffESESNivEstagio As Short
    Private mpffESESAreaAtuacao As String
    Private mpffESESNrApolice As String
    Private mpffESESVlrBolsa As Double
    Private mpffESESDtPrevistaTermino As Object
    Private mpffESESCodInstEnsino As String
    Private mpffESESCodAgenteIntegracao As String
    Private mpffESESCoordEstagioCPF As String
    Private mpffESESCoordEstagioNome As String
    Private mpffESESCoordEstagioCodPessoa As Integer
    Private mpffESDtinicio As Object
    Private mpffESReintTipo As Short
    Private mpffESReintNrProcesso As String
    Private mpffESReintNrLeiAnistia As String
    Private mpffESReintDtEfeito As Object
    Private mpffESReintDtEfeitoRetorno As Object
    Private mpffESProcJudIRRF As Short
    Private mpffESProcJudIRRFNro As String
    Private mpffESProcJudINSS As Short
    Private mpffESProcJudINSSNro As String
    Private mpffESTpRegimeJor As Short
    Private mpffESmotivoContratacao As Short
    Private mpffEScpfSubstituido As String
    Private mpffESmatricTrabSubstituido As String
    Private mpffESdescSalVariavel As String
    Private mpffESdescSalVariavel1 As String
    Private mpffESdescSalVariavel2 As String
    Private mpffESdescSalVariavel3 As String
    Private mpffEStrabAposentado As Short
    Private mpfiESNascCodMunicipio As String
    Private mpfiESNascCodPaisNascto As String
    Private mpfiESRICOrgaoEmissor As String
    Private mpfiESRICDtExpedicao As Object
    Private mpfiESRNEOrgaoEmissor As String
    Private mpfiESRNEDtExpedicao As Object
    Private mpfiESOCDtExpedicao As Object
    Private mpfiESOCDtValidade As Object
    Private mpfiESCNHOrgaoEmissor As String
    Private mpfiESCNHDtExpedicao As Object
    Private mpfiESResidenciaPropria As Short
    Private mpfiESRecursoFGTS As Short
    Private mpfiESEstrDtNaturalizacao As Object
    Private mpfiESEstrFilhosBr As Short
    Private mpfiESDeficDeMotora As Short
    Private mpfiESDeficDeVisual As Short
    Private mpfiESDeficDeAuditiva As Short
    Private mpfiESDeficReabilitado As Short
    Private mpfiESDeficObservacao As String
    Private mpfiESDeficDeMental As Short
    Private mpfiESDeficDeIntelectual As Short
    Private mpfiESEstrTmpResid As Short
    Private mpfiESIncFisMen As Short
    Private mpfiESDtIncFisMen As Object
    ''' <summary>
    ''' Address fields for a residence abroad, kept apart from the domestic address fields above.
    ''' </summary>
    Private mpesESEndTpLogradouro As String
    Private mpesESEndCodMunicipio As String
    Private mpesESExtPaisResidencia As String
    Private mpesESExtTpLogradouro As String
    Private mpesESExtDescLogradouro As String
    Private mpesESExtNrLogradouro As String
    Private mpesESExtComplemento As String
    Private mpesESExtBairro As String
    Private mpesESExtNomeCidade As String
    Private mpesESExtCodPostal As String
    Private mpffEStrabNaoResidente As Short
    Private mpffESindNIF As Short
    Private mpffESnifBeneficiario As String
    Private mpffESrelFontePagadora As Integer
    Private mpffESdtLaudoMolestia As Object
    Private mpffESindSuspExigibilidade As Short
    Private mpesESResidExterior As Short
    Private mpesCEmergNome As String
    Private mpesCEmergGrauParent As String
    Private mpesCEmergTelefone As String
    Private mpfiESCNHDtPrimHabilitacao As Object
    Private mpfiESCNHEstadoEmissor As String
    Private mpfiESEstrClassifCond As Short
    Private mpffESCodSindReprCateg As String
    Private mpffESReintPagtoJuizo As Short
    Private mpffESIndProvim As Short
    Private mpffESTpProvim As Short
    Private mpffESDtNomeacao As Object
    Private mpffESDtPosse As Object
    Private mpffESDtExercicio As Object
    Private mpffESCECategOrigem As String
    Private mpffESProcJudFGTS As Short
    Private mpffESProcJudFGTSNro As String
    Private mpffESProcJudCSind As Short
    Private mpffESProcJudCSindNro As String
    Private mpffESProcJudSPIRRF As Short
    Private mpffESProcJudSPIRRFNro As String
    Private mpffESProcJudSPRPPS As Short
    Private mpffESProcJudSPRPPSNro As String
    Private mpffESProcJudBNIRRF As Short
    Private mpffESProcJudBNIRRFNro As String
    Private mpffESProcJudBNRPPS As Short
    Private mpffESProcJudBNRPPSNro As String
    Private mpffESIdAbPerman As Short
    Private mpffESDtAbPerman As Object
    Private mpffESIdCtrParcRem As Short
    Private mpffESDtCtrParcRem As Object
    Private mpffESIdTetoRegGeral As Short
    Private mpffESIdRemCrgCedente As Short
    Private mpffEScpfAntMdCpf As String
    Private mpffESmatricAntMdCpf As String
    Private mpffESdtAltCPFMdCpf As Object
    Private mpffESobservacaoMdCpf As String
	
	
	
    ''' <summary>
    ''' Plain accessor with no validation. Because it is an Object, a caller may store Nothing, a
    ''' date or any other value, and it is returned as stored.
    ''' </summary>
    Public Property CR_PFFESDtAbPerman() As Object
        Get
            CR_PFFESDtAbPerman = mpffESDtAbPerman
        End Get
        Set(ByVal Value As Object)
            mpffESDtAbPerman = Value
        End Set
    End Property
	
    ''' <summary>
    ''' Stores and returns the string as given, with no trimming or format check. The other string
    ''' properties below behave the same way.
    ''' </summary>
    Public Property CR_PFFEScpfAntMdCpf() As String
        Get
            CR_PFFEScpfAntMdCpf = mpffEScpfAntMdCpf
        End Get
        Set(ByVal Value As String)
            mpffEScpfAntMdCpf = Value
        End Set
    End Property
	
    Public Property CR_PFFESmatricAntMdCpf() As String
        Get
            CR_PFFESmatricAntMdCpf = mpffESmatricAntMdCpf
        End Get
        Set(ByVal Value As String)
            mpffESmatricAntMdCpf = Value
        End Set
    End Property
	
    Public Property CR_PFFESobservacaoMdCpf() As String
        Get
            CR_PFFESobservacaoMdCpf = mpffESobservacaoMdCpf
        End Get
        Set(ByVal Value As String)
            mpffESobservacaoMdCpf = Value
        End Set
    End Property
	
    Public Property CR_PFFESdtAltCPFMdCpf() As Object
        Get
            CR_PFFESdtAltCPFMdCpf = mpffESdtAltCPFMdCpf
        End Get
        Set(ByVal Value As Object)
            mpffESdtAltCPFMdCpf = Value
        End Set
    End Property
	
    Public Property CR_PFFESProcJudSPIRRFNro() As String
        Get
            CR_PFFESProcJudSPIRRFNro = mpffESProcJudSPIRRFNro
        End Get
        Set(ByVal Value As String)
            mpffESProcJudSPIRRFNro = Value
        End Set
    End Property
	
    Public Property CR_PFFESProcJudSPRPPSNro() As String
        Get
            CR_PFFESProcJudSPRPPSNro = mpffESProcJudSPRPPSNro
        End Get
        Set(ByVal Value As String)
            mpffESProcJudSPRPPSNro = Value
        End Set
    End Property
	
    Public Property CR_PFFESProcJudBNIRRFNro() As String
        Get
            CR_PFFESProcJudBNIRRFNro = mpffESProcJudBNIRRFNro
        End Get
        Set(ByVal Value As String)
            mpffESProcJudBNIRRFNro = Value
        End Set
    End Property
	
    Public Property CR_PFFESProcJudBNRPPSNro() As String
        Get
            CR_PFFESProcJudBNRPPSNro = mpffESProcJudBNRPPSNro
        End Get
        Set(ByVal Value As String)
            mpffESProcJudBNRPPSNro = Value
        End Set
    End Property
	
    ''' <summary>
    ''' Short flag stored as passed. Any Short value is accepted, not only 0 and 1.
    ''' </summary>
    Public Property CR_PFFEStrabNaoResidente() As Short
        Get
            CR_PFFEStrabNaoResidente = mpffEStrabNaoResidente
        End Get
        Set(ByVal Value As Short)
            mpffEStrabNaoResidente = Value
        End Set
    End Property
	
    Public Property CR_PFFESindNIF() As Short
        Get
            CR_PFFESindNIF = mpffESindNIF
        End Get
        Set(ByVal Value As Short)
            mpffESindNIF = Value
        End Set
    End Property
	
    Public Property CR_PFFESnifBeneficiario() As String
        Get
            CR_PFFESnifBeneficiario = mpffESnifBeneficiario
        End Get
        Set(ByVal Value As String)
            mpffESnifBeneficiario = Value
        End Set
    End Property
	
    ''' <summary>
    ''' Integer value stored as given, with no range check.
    ''' </summary>
    Public Property CR_PFFESrelFontePagadora() As Integer
        Get
            CR_PFFESrelFontePagadora = mpffESrelFontePagadora
        End Get
        Set(ByVal Value As Integer)
            mpffESrelFontePagadora = Value
        End Set
    End Property
	
    ''' <summary>
    ''' Object-typed date holder, so the setter accepts any value without conversion to Date.
    ''' </summary>
    Public Property CR_PFFESdtLaudoMolestia() As Object
        Get
            CR_PFFESdtLaudoMolestia = mpffESdtLaudoMolestia
        End Get
        Set(ByVal Value As Object)
            mpffESdtLaudoMolestia = Value
        End Set
    End Property
	
    Public Property CR_PFFESindSuspExigibilidade() As Short
        Get
            CR_PFFESindSuspExigibilidade = mpffESindSuspExigibilidade
        End Get
        Set(ByVal Value As Short)
            mpffESindSuspExigibilidade = Value
        End Set
    End Property

    ''' <summary>
    ''' Takes the access settings from pAcesso and writes them for the current person in two steps.
    ''' Validity type, period and the change-password flag go to PESSOA_ACESSO, then the approval
    ''' flags go to CES_QL_APROVADOR. pAcesso is passed ByRef but only read here.
    ''' </summary>
    Public Sub CR_AtualizaAcesso(ByRef pAcesso As CRPessoaAcesso)

        ' Any runtime error jumps to CR_ERRO. The error is reported there, mvarRetorno is set to
        ' 2, and execution resumes at CR_FINAL.
        On Error GoTo CR_ERRO

        Dim vSQL As String = ""
        Dim rsAcesso As ADODB.Recordset

        ' Stops before any database access when the class has not been initialized. mvarCn would
        ' not be usable then.
        If Not mvarInicializado Then
            CRCPesLib.oErro.CR_ExibeErros(1005, "", vbCritical, ObjectID & " (AtualizaAcesso)", 1)
            mvarRetorno = 2 : Exit Sub
        End If
		
        ' Without a valid person key the statements below would target no row, or the wrong row.
        If mvarCodPessoa < 1 Then
            CRCPesLib.oErro.CR_ExibeErros(1034, "", vbCritical, ObjectID & " (AtualizaAcesso)", 1)
            mvarRetorno = 2 : Exit Sub
        End If

        ' The % before numeric values and the @ before dates are written for CR_Traduz. The
        ' statement actually run is the translated text in CR_SQLGerado.
        vSQL = "SELECT * FROM PESSOA_ACESSO"
        vSQL = vSQL & " WHERE CodPessoa = %" & mvarCodPessoa

        With CRCPesLib.oSql
            ' When translation fails, error 1019 is reported with the translator's message and the
            ' generated text, and the method leaves through CR_FINAL without writing anything.
            If .CR_Traduz(vSQL, False) Then
                rsAcesso = mvarCn.Execute(.CR_SQLGerado, , 0)
            Else
                CRCPesLib.oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, ObjectID & " (AtualizaAcesso)", 1)
                mvarRetorno = 2 : GoTo CR_FINAL
            End If
        End With

        ' No existing row means insert, otherwise update. For example, for person 42 with no row,
        ' the statement built is INSERT INTO PESSOA_ACESSO VALUES (%42,...).
        If rsAcesso.EOF Then
            ' The INSERT has no column list, so it depends on the table's column order: person,
            ' validity type, validity period, change date, then the change-password flag.
            vSQL = "INSERT INTO PESSOA_ACESSO VALUES ("
            vSQL = vSQL & "%" & mvarCodPessoa
            vSQL = vSQL & ",%" & pAcesso.TipoValidade
            vSQL = vSQL & ",%" & pAcesso.PrazoValidade
            ' The stored change date is always the day of the call, formatted dd/mm/yyyy before
            ' translation. The UPDATE branch uses the same format.
            vSQL = vSQL & ",@" & Format6(Today, "dd/mm/yyyy", 0, 0)
            vSQL = vSQL & ",%" & pAcesso.TrocaSenhaProximoAcesso & ")"
        Else
            vSQL = "UPDATE PESSOA_ACESSO"
            vSQL = vSQL & " SET TipoValidade = % " & pAcesso.TipoValidade
            vSQL = vSQL & ",PrazoValidade = %" & pAcesso.PrazoValidade
            vSQL = vSQL & ",DataAlteracao = @" & Format6(Today, "dd/mm/yyyy", 0, 0)
            vSQL = vSQL & ",TrocaSenhaProximoAcesso = %" & pAcesso.TrocaSenhaProximoAcesso
            vSQL = vSQL & " WHERE CodPessoa = %" & mvarCodPessoa
        End If
        ' The recordset is closed before the write and then reused for the approver lookup below.
        rsAcesso.Close()

        ' The INSERT or UPDATE chosen above goes through the same translation step as the SELECT
        ' before it is executed.
        With CRCPesLib.oSql
            If .CR_Traduz(vSQL, False) Then
                mvarCn.Execute(.CR_SQLGerado)
            Else
                CRCPesLib.oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, ObjectID & " (AtualizaAcesso)", 1)
                mvarRetorno = 2 : GoTo CR_FINAL
            End If
        End With
		
        ' Password history is saved only when the password is not blank after trimming, so an
        ' empty or all-space password leaves the history untouched. This runs after the access row
        ' has been written.
        If Trim(pAcesso.UserPWD) <> "" Then
            sSalvaHistSenha(mvarCodPessoa, pAcesso.UserPWD)
        End If

        ' Same insert-or-update pattern for the approver flags. The steps run as separate
        ' statements, so if this part fails, the PESSOA_ACESSO change above stays in place.
        vSQL = "SELECT A.*"
        vSQL = vSQL & " FROM CES_QL_APROVADOR A"
        vSQL = vSQL & " WHERE A.CodPessoa = %" & mvarCodPessoa

        With CRCPesLib.oSql
            If .CR_Traduz(vSQL, False) Then
                rsAcesso = mvarCn.Execute(.CR_SQLGerado, , 0)
            Else
                CRCPesLib.oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, ObjectID & " (AtualizaAcesso)", 1)
                mvarRetorno = 2 : GoTo CR_FINAL
            End If
        End With

        If rsAcesso.EOF Then
            ' The INSERT again relies on column order: person, then the vacancy approval flag,
            ' then the headcount-increase approval flag.
            vSQL = "INSERT INTO CES_QL_APROVADOR VALUES("
            vSQL = vSQL & "%" & mvarCodPessoa
            vSQL = vSQL & ",%" & pAcesso.AprovaVaga
            vSQL = vSQL & ",%" & pAcesso.AprovaAumentoQuadro & ")"
        Else
            vSQL = "UPDATE CES_QL_APROVADOR"
            vSQL = vSQL & " SET AprovaVaga = %" & pAcesso.AprovaVaga
            vSQL = vSQL & ", AprovaAumentoQuadro = %" & pAcesso.AprovaAumentoQuadro
            vSQL = vSQL & " WHERE CodPessoa = %" & mvarCodPessoa
        End If
        ' Closed here so CR_FINAL only has to drop the reference.
        rsAcesso.Close()

        ' A translation failure here reports error 1019 and sets mvarRetorno to 2. The
        ' access-table write above has already happened.
        With CRCPesLib.oSql
            If .CR_Traduz(vSQL, False) Then
                mvarCn.Execute(.CR_SQLGerado)
            Else
                CRCPesLib.oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, ObjectID & " (AtualizaAcesso)", 1)
                mvarRetorno = 2 : GoTo CR_FINAL
            End If
        End With

' Common exit for success, translation failures and runtime errors. It only releases the recordset
' reference.
CR_FINAL:
        rsAcesso = Nothing
        Exit Sub

CR_ERRO:
        ' The reported source has the form "CRCadPes (AtualizaAcesso)".
        CRCPesLib.oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, ObjectID & " (AtualizaAcesso)", 0)
        ' Marks the failure for the caller in the same way as the explicit checks above.
        mvarRetorno = 2
        ' Resume clears the error state and continues at CR_FINAL, so the method returns normally
        ' instead of raising the error to its caller.
        Resume CR_FINAL
    End Sub
End Class
