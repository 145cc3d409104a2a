-- PostgreSQL schema of the tables that CRCadPes80 reads and writes, in its plainest working form.
-- Column types follow the fields they fill: Short smallint, Integer integer, String varchar,
-- date Object date, Double and Single numeric, the photo bytea. Load it with
--   psql -d DATABASE -f db/schema.sql

CREATE TABLE PESSOA_PESS (
    pesCodPessoa integer PRIMARY KEY,
    pesAdminDASH smallint,
    pesAdminPortalWeb smallint,
    pesAdminTrabConosco smallint,
    pesCandidato smallint,
    pesCEmergGrauParent varchar(255),
    pesCEmergNome varchar(255),
    pesCEmergTelefone varchar(255),
    pesConfidencial smallint,
    pesEmail varchar(255),
    pesEmailPessoal varchar(255),
    pesEndBairro varchar(255),
    pesEndCEP varchar(255),
    pesEndCidade varchar(255),
    pesEndComplem varchar(255),
    pesEndEstado varchar(255),
    pesEndNumero varchar(255),
    pesEndRua varchar(255),
    pesESEndCodMunicipio varchar(255),
    pesESEndTpLogradouro varchar(255),
    pesESExtBairro varchar(255),
    pesESExtCodPostal varchar(255),
    pesESExtComplemento varchar(255),
    pesESExtDescLogradouro varchar(255),
    pesESExtNomeCidade varchar(255),
    pesESExtNrLogradouro varchar(255),
    pesESExtPaisResidencia varchar(255),
    pesESExtTpLogradouro varchar(255),
    pesESResidExterior smallint,
    pesFax varchar(255),
    pesLocalizacao varchar(255),
    pesLogin varchar(255),
    pesMatrExterna integer,
    pesNomeExtenso varchar(255),
    pesNomeReduzido varchar(255),
    pesNroFilial smallint,
    pesOrdenador smallint,
    pesRamal varchar(255),
    pesReserva varchar(255),
    pesTelCelular varchar(255),
    pesTelCelularExtra varchar(255),
    pesTelComercial varchar(255),
    pesTelefone varchar(255),
    pesTipoPessoa varchar(255),
    pesUserID varchar(255),
    pesUserPwd varchar(255)
);

CREATE TABLE PESSOA_FISICA (
    pfiCodPessoa integer PRIMARY KEY,
    pfiCasadoBras smallint,
    pfiCMCategoria varchar(255),
    pfiCMDtEmissao date,
    pfiCMEspecie varchar(255),
    pfiCMEstado varchar(255),
    pfiCMNumero varchar(255),
    pfiCMTpDispensa varchar(255),
    pfiCNHCategoria varchar(255),
    pfiCNHDtVencimento date,
    pfiCNHNumero varchar(255),
    pfiCodSindCategProf varchar(255),
    pfiCPFNumeroDigito varchar(255),
    pfiCTPSDtEmissao date,
    pfiCTPSEstado varchar(255),
    pfiCTPSNumero varchar(255),
    pfiCTPSSerie varchar(255),
    pfiDataNascim date,
    pfiDataUltimaDoacao date,
    pfiDecreto varchar(255),
    pfiDeficFisico smallint,
    pfiDIDtEmissao date,
    pfiDIEstado varchar(255),
    pfiDINumero varchar(255),
    pfiDIOrgaoEmissor varchar(255),
    pfiDoador smallint,
    pfiDtChegada date,
    pfiESCNHDtExpedicao date,
    pfiESCNHDtPrimHabilitacao date,
    pfiESCNHEstadoEmissor varchar(255),
    pfiESCNHOrgaoEmissor varchar(255),
    pfiESDeficDeAuditiva smallint,
    pfiESDeficDeIntelectual smallint,
    pfiESDeficDeMental smallint,
    pfiESDeficDeMotora smallint,
    pfiESDeficDeVisual smallint,
    pfiESDeficObservacao varchar(255),
    pfiESDeficReabilitado smallint,
    pfiESDtIncFisMen date,
    pfiESEstrClassifCond smallint,
    pfiESEstrDtNaturalizacao date,
    pfiESEstrFilhosBr smallint,
    pfiESEstrTmpResid smallint,
    pfiESIncFisMen smallint,
    pfiESNascCodMunicipio varchar(255),
    pfiESNascCodPaisNascto varchar(255),
    pfiESOCDtExpedicao date,
    pfiESOCDtValidade date,
    pfiESRecursoFGTS smallint,
    pfiESResidenciaPropria smallint,
    pfiESRICDtExpedicao date,
    pfiESRICOrgaoEmissor varchar(255),
    pfiESRNEDtExpedicao date,
    pfiESRNEOrgaoEmissor varchar(255),
    pfiEstadoCivil varchar(255),
    pfiEstadoNascim varchar(255),
    pfiEstrangCartNro varchar(255),
    pfiEstrangRENro varchar(255),
    pfiFisAltura numeric,
    pfiFisCorCabelo varchar(255),
    pfiFisCorOlhos varchar(255),
    pfiFisPeso numeric,
    pfiFumante smallint,
    pfiGrauInstrucao varchar(255),
    pfiLocalNascim varchar(255),
    pfiManequim smallint,
    pfiNacionalidade varchar(255),
    pfiNacionalMae varchar(255),
    pfiNacionalPai varchar(255),
    pfiNaturalizado smallint,
    pfiNomeMae varchar(255),
    pfiNomePai varchar(255),
    pfiNomeSocial varchar(255),
    pfiNroCamisa smallint,
    pfiNroCartNacSaude varchar(255),
    pfiNroDeclNascVivo varchar(255),
    pfiNroRegIdentCivil varchar(255),
    pfiNroRegProfis varchar(255),
    pfiNumeroCalcado numeric,
    pfiPISCodBanco varchar(255),
    pfiPISDescrBanco varchar(255),
    pfiPISDtCadastram date,
    pfiPISNumeroDigito varchar(255),
    pfiProfisNomeConselho varchar(255),
    pfiProfisRegiaoConselho varchar(255),
    pfiProfissao varchar(255),
    pfiProfissaoMae varchar(255),
    pfiProfissaoPai varchar(255),
    pfiProfisSiglaConselho varchar(255),
    pfiReserva varchar(255),
    pfiSexo varchar(255),
    pfiTEDtEmissao date,
    pfiTEEstado varchar(255),
    pfiTENumero varchar(255),
    pfiTESecao varchar(255),
    pfiTEZona varchar(255),
    pfiTipoDeficiencia varchar(255),
    pfiTpFtrSangue varchar(255),
    pfiTpVisto smallint,
    pfiVenctoCTPS date,
    pfiVenctoDI date,
    pfiVenctoVisto date
);

CREATE TABLE PESSOA_JURIDICA (
    pjuCodPessoa integer PRIMARY KEY,
    pjuCEINumero varchar(255),
    pjuCGCCompleto varchar(255),
    pjuCPFNumeroDigito varchar(255),
    pjuEspecialidade varchar(255),
    pjuInscrEstadual varchar(255),
    pjuInscrMunicipal varchar(255),
    pjuNomeContato varchar(255),
    pjuTipoPJuridica smallint
);

CREATE TABLE PESSOA_FUNC (
    pfuCodPessoa integer PRIMARY KEY,
    pfuAlojar smallint,
    pfuCategTrab varchar(255),
    pfuClasseContrib varchar(255),
    pfuCodAlojamento varchar(255),
    pfuCodBancoPgto varchar(255),
    pfuCodCentroCusto varchar(255),
    pfuCodGRPS smallint,
    pfuCodLotacao varchar(255),
    pfuCodMaoObra varchar(255),
    pfuCodPessoaSuperv integer,
    pfuCodRecebimento varchar(255),
    pfuCodSubContratado varchar(255),
    pfuCodTime varchar(255),
    pfuDireitoBaixada smallint,
    pfuDtInicioContrato date,
    pfuDtTerminoContrato date,
    pfuDtTermProrrogContr date,
    pfuESCodCateg varchar(255),
    pfuESCodMotCtrPrazo varchar(255),
    pfuESDesMotCtrPrazo varchar(255),
    pfuESGrauExp smallint,
    pfuESIndMV smallint,
    pfuESIndSimples smallint,
    pfuESTpContaBancaria smallint,
    pfuIDFuncionario varchar(255),
    pfuIDFuncionarioData date,
    pfuIdRecMesAnt smallint,
    pfuIdRecMesAtu smallint,
    pfuIdRefDissidio smallint,
    pfuMotivoContrato varchar(255),
    pfuNroDigCCorrente varchar(255),
    pfuObservacao varchar(255),
    pfuObservacao1 varchar(255),
    pfuObservacao2 varchar(255),
    pfuObservacao3 text,
    pfuOcorrencia varchar(255),
    pfuRequisVaga smallint,
    pfuReserva varchar(255),
    pfuTipoAlojamento varchar(255),
    pfuTipoCCorrente smallint,
    pfuTipoContrato varchar(255),
    pfuTipoSalario varchar(255)
);

CREATE TABLE PESSOA_FIS_FUNC (
    pffCodPessoa integer PRIMARY KEY,
    pffAvisoIndenizado smallint,
    pffCAGEDCausaResc varchar(255),
    pffCAGEDTpAdmissao varchar(255),
    pffCausaResc varchar(255),
    pffCodCargo varchar(255),
    pffCodCargoSindic varchar(255),
    pffCodClasse varchar(255),
    pffCodHorario varchar(255),
    pffCodMotivoSaida varchar(255),
    pffCodSindicato varchar(255),
    pffCodTabSalarial varchar(255),
    pffDataInicioATS date,
    pffDiasVlTransp smallint,
    pffDtAvisoPrevio date,
    pffDtRescisao date,
    pffDtVigTabSal date,
    pffESAdmissaoCedente date,
    pffESCECategOrigem varchar(255),
    pffESCNPJCedente varchar(255),
    pffESCNPJEmpregadorAnterior varchar(255),
    pffESCodSindReprCateg varchar(255),
    pffEScpfAntMdCpf varchar(255),
    pffEScpfSubstituido varchar(255),
    pffESdescSalVariavel varchar(255),
    pffESdescSalVariavel1 varchar(255),
    pffESdescSalVariavel2 varchar(255),
    pffESdescSalVariavel3 varchar(255),
    pffESDtAbPerman date,
    pffESdtAltCPFMdCpf date,
    pffESDtCtrParcRem date,
    pffESDtExercicio date,
    pffESDtIngrCarreira date,
    pffESDtinicio date,
    pffESDtNomeacao date,
    pffESDtPosse date,
    pffESESAreaAtuacao varchar(255),
    pffESESCodAgenteIntegracao varchar(255),
    pffESESCodInstEnsino varchar(255),
    pffESESCoordEstagioCodPessoa integer,
    pffESESCoordEstagioCPF varchar(255),
    pffESESCoordEstagioNome varchar(255),
    pffESESDtPrevistaTermino date,
    pffESESNatEstagio smallint,
    pffESESNivEstagio smallint,
    pffESESNrApolice varchar(255),
    pffESESVlrBolsa numeric,
    pffESIdAbPerman smallint,
    pffESIdCtrParcRem smallint,
    pffESIdRemCrgCedente smallint,
    pffESIdTetoRegGeral smallint,
    pffESIndAdmissao smallint,
    pffESIndPrimeiroEmprego smallint,
    pffESIndProvim smallint,
    pffESInfoOnusCedente smallint,
    pffESInicioVinculo date,
    pffESJustifContr1 varchar(255),
    pffESJustifContr2 varchar(255),
    pffESJustifContr3 varchar(255),
    pffESJustifContr4 varchar(255),
    pffESJustifProrrogContr1 varchar(255),
    pffESJustifProrrogContr2 varchar(255),
    pffESJustifProrrogContr3 varchar(255),
    pffESJustifProrrogContr4 varchar(255),
    pffESMatrESocial integer,
    pffESMatrESocialTx varchar(255),
    pffESmatricAntMdCpf varchar(255),
    pffESmatricTrabSubstituido varchar(255),
    pffESMatriculaAnterior varchar(255),
    pffESMatriculaCedente varchar(255),
    pffESmotivoContratacao smallint,
    pffESMSCategOrigem varchar(255),
    pffESMSCNPJOrigem varchar(255),
    pffESMSDtAdmissaoOrigem date,
    pffESMSMatricOrigem varchar(255),
    pffESNatAtividade smallint,
    pffESNrInscrEstabVinc varchar(255),
    pffESNrProcJudEstat varchar(255),
    pffESobservacaoMdCpf varchar(255),
    pffESObsVincAnterior varchar(255),
    pffESOptanteFGTS smallint,
    pffESProcJud varchar(255),
    pffESProcJudBNIRRF smallint,
    pffESProcJudBNIRRFNro varchar(255),
    pffESProcJudBNRPPS smallint,
    pffESProcJudBNRPPSNro varchar(255),
    pffESProcJudCSind smallint,
    pffESProcJudCSindNro varchar(255),
    pffESProcJudFGTS smallint,
    pffESProcJudFGTSNro varchar(255),
    pffESProcJudINSS smallint,
    pffESProcJudINSSNro varchar(255),
    pffESProcJudIRRF smallint,
    pffESProcJudIRRFNro varchar(255),
    pffESProcJudSPIRRF smallint,
    pffESProcJudSPIRRFNro varchar(255),
    pffESProcJudSPRPPS smallint,
    pffESProcJudSPRPPSNro varchar(255),
    pffESReintDtEfeito date,
    pffESReintDtEfeitoRetorno date,
    pffESReintNrLeiAnistia varchar(255),
    pffESReintNrProcesso varchar(255),
    pffESReintPagtoJuizo smallint,
    pffESReintTipo smallint,
    pffESTAprdNrInscr varchar(255),
    pffESTAprdTpInscr smallint,
    pffESTipoInclContrato smallint,
    pffESTpAdmissao smallint,
    pffESTpInscrEstabVinc smallint,
    pffESTpProvim smallint,
    pffESTpRegimeJor smallint,
    pffESTpRegimePrev smallint,
    pffESTpRegimeTrab smallint,
    pffEStrabAposentado smallint,
    pffESTTpPlanRP smallint,
    pffESUnidSalVariavel varchar(255),
    pffESVlrSalVariavel numeric,
    pffFGTSCausaResc varchar(255),
    pffFGTSCodBanco varchar(255),
    pffFGTSContaDigito varchar(255),
    pffFGTSContaVinc varchar(255),
    pffFGTSDtOpcao date,
    pffFGTSTpAdmissao varchar(255),
    pffIdDirigSindic smallint,
    pffIdIntegrCipa smallint,
    pffMultiContrato smallint,
    pffNivelSalarial smallint,
    pffNroChapeira varchar(255),
    pffNroMltContr integer,
    pffNroPontosBeneficio smallint,
    pffNroRegistro integer,
    pffPerAquisitivo date,
    pffRacaCor varchar(255),
    pffRAISCausaResc varchar(255),
    pffRAISComissao smallint,
    pffRAISMes13Sal smallint,
    pffRAISMesAdt13Sal smallint,
    pffRAISNroMeses smallint,
    pffRAISPartcipa smallint,
    pffRAISTpAdmissao varchar(255),
    pffRAISTpSalario varchar(255),
    pffRAISTpVinculo varchar(255),
    pffReserva varchar(255),
    pffTipoBeneficiario varchar(255),
    pffValorSalario numeric,
    pffVlrSalDissidio numeric
);

CREATE TABLE MATRICULA_EXTERNA (
    mteCodEmpresa varchar(255) NOT NULL,
    mteNroFilialChave smallint NOT NULL,
    mteCodAgrupMatr varchar(255),
    mteCandidato smallint,
    mteNroMatrExterno integer NOT NULL,
    mteCodPessoa integer NOT NULL,
    mteNomeExtenso varchar(255),
    mteNroFilial smallint,
    mteUltSituacao varchar(255),
    mteReserva varchar(255)
);

CREATE TABLE TIPO_PESSOA (
    tppCodTipoPessoa varchar(255) PRIMARY KEY,
    tppCodEspAgrupMatr varchar(255)
);

-- The last person code issued; fGeraUID reads its one row.
CREATE TABLE CONTROLE_GLOBAL (
    ctlUltColab integer NOT NULL
);
INSERT INTO CONTROLE_GLOBAL (ctlUltColab) VALUES (0);

CREATE TABLE EMPRESA_DESCRITOR (
    dcrCodEmpresa varchar(255) PRIMARY KEY,
    dcrCodEmpLotac varchar(255),
    dcrCodEmpCargo varchar(255)
);

CREATE TABLE LOTACAO (
    lotCodEmpresa varchar(255) NOT NULL,
    lotCodLotacao varchar(255) NOT NULL,
    lotDenominacao varchar(255),
    PRIMARY KEY (lotCodEmpresa, lotCodLotacao)
);

CREATE TABLE BANCO_AGENCIA (
    bcoCodBancoAgencia varchar(255) PRIMARY KEY,
    bcoNomeBanco varchar(255),
    bcoTipoBancoAgencia varchar(255)
);

CREATE TABLE CES_CARGO (
    CodEmpresa varchar(255) NOT NULL,
    CodCargo varchar(255) NOT NULL,
    Denominacao varchar(255),
    PRIMARY KEY (CodEmpresa, CodCargo)
);

CREATE TABLE MULTI_CONTRATO (
    mltCodMltContrato integer NOT NULL,
    mltCodEmpresa varchar(255),
    mltNroFilial smallint,
    mltNroMatrExterno integer,
    mltCodPessoaInterno integer NOT NULL,
    mltNomeExtenso varchar(255),
    PRIMARY KEY (mltCodMltContrato, mltCodPessoaInterno)
);

CREATE TABLE SITUACAO_PESSOA (
    sitCodPessoa integer NOT NULL,
    sitDataInicio date NOT NULL,
    sitCodSituacao varchar(255),
    PRIMARY KEY (sitCodPessoa, sitDataInicio)
);

CREATE TABLE PESSOA_FOTO1 (
    pesCodPessoa integer PRIMARY KEY,
    pesFoto bytea
);

CREATE TABLE PESSOA_DEFICIENTE (
    pdfCodPessoa integer NOT NULL
);

-- PESSOA_ACESSO, CES_QL_APROVADOR and PESSOA_HIST_SENHA take INSERTs with no column list: their
-- columns stand in the order that those INSERTs give.
CREATE TABLE PESSOA_ACESSO (
    CodPessoa integer PRIMARY KEY,
    TipoValidade smallint,
    PrazoValidade smallint,
    DataAlteracao date,
    TrocaSenhaProximoAcesso smallint
);

CREATE TABLE CES_QL_APROVADOR (
    CodPessoa integer PRIMARY KEY,
    AprovaVaga integer,
    AprovaAumentoQuadro integer
);

CREATE TABLE PESSOA_HIST_SENHA (
    CodPessoa integer NOT NULL,
    DataAlteracao date NOT NULL,
    SenhaAnterior varchar(255),
    PRIMARY KEY (CodPessoa, DataAlteracao)
);

-- Options of the system's modules, read by the CRLibFAD80 stand-in (CR_fGetOpcaoModulo). Option
-- (9, 2) is how many days of passwords PESSOA_HIST_SENHA keeps: 0 or no row none, 99 all.
CREATE TABLE MODULO_OPCAO (
    mopCodModulo smallint NOT NULL,
    mopCodOpcao smallint NOT NULL,
    mopValor varchar(255),
    PRIMARY KEY (mopCodModulo, mopCodOpcao)
);

-- Lookup tables: each code (cadCodDetAssunto) with its denomination.
CREATE TABLE ESTCIVIL (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
CREATE TABLE NACIONAL (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
CREATE TABLE GRAUINST (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
CREATE TABLE TPDEFIC (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
CREATE TABLE ESPECIAL (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
CREATE TABLE TIPOSAL (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
CREATE TABLE MAOOBRA (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
CREATE TABLE CODRECEB (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
CREATE TABLE MOTCONTR (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
CREATE TABLE TIPCONTR (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
CREATE TABLE CAGEDRES (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
CREATE TABLE CAUSARES (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
CREATE TABLE FGCAURES (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
CREATE TABLE MOTVOSAI (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
CREATE TABLE RACAURES (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
CREATE TABLE TPADCAGE (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
CREATE TABLE TPSLRAIS (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
CREATE TABLE TPADRAIS (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
CREATE TABLE TPADFGTS (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
CREATE TABLE TIPBENEF (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
CREATE TABLE VINCRAIS (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
CREATE TABLE RACACOR (cadCodDetAssunto varchar(255) PRIMARY KEY, cadDenominacao varchar(255));
