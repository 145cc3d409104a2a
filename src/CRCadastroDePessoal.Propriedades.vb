Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Public Class CRCadastroDePessoal
	Implements IDisposable

	''' <summary>
	''' Every property reads or writes one backing field. Apart from the setters commented below,
	''' none checks, trims or converts the value beyond the implicit conversion to its declared
	''' type.
	''' </summary>
	Public Property CR_PFITpFtrSangue() As String
		Get	
				CR_PFITpFtrSangue = mpfiTpFtrSangue
		
		End Get
		Set
				' Under Option Strict Off a number assigned here is converted to its text, so 5 is
				' stored as "5". Nothing here limits the length.
				mpfiTpFtrSangue = Value
		
		End Set
	End Property
	
	''' <summary>
	''' With Option Strict Off, a value assigned to a Short property is converted implicitly. "1" is
	''' accepted, but anything outside -32768 to 32767 raises an overflow error.
	''' </summary>
	Public Property CR_PFIDoador() As Short
		Get	
				CR_PFIDoador = mpfiDoador
		
		End Get
		Set
				mpfiDoador = Value
		
		End Set
	End Property
	
	Public Property CR_PFIESNascCodMunicipio() As String
		Get	
				CR_PFIESNascCodMunicipio = mpfiESNascCodMunicipio
		
		End Get
		Set
				' Kept as text, so a code with leading zeros such as "0012" keeps them. A Short
				' property would store 12.
				mpfiESNascCodMunicipio = Value
		
		End Set
	End Property
	
	Public Property CR_PFIESNascCodPaisNascto() As String
		Get	
				CR_PFIESNascCodPaisNascto = mpfiESNascCodPaisNascto
		
		End Get
		Set
				' Stored exactly as given, with no trimming, so " 10" and "10" are different
				' values for any later comparison.
				mpfiESNascCodPaisNascto = Value
		
		End Set
	End Property
	
	Public Property CR_PFIESRICOrgaoEmissor() As String
		Get	
				CR_PFIESRICOrgaoEmissor = mpfiESRICOrgaoEmissor
		
		End Get
		Set
				mpfiESRICOrgaoEmissor = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Date-like properties are typed Object, so they accept any value, including Nothing, a Date
	''' or plain text. Nothing here checks that it holds a date.
	''' </summary>
	Public Property CR_PFIESRICDtExpedicao() As Object
		Get	
				' Returns the stored object unchanged. A caller that needs a date should test it
				' first, for instance with IsDate, which returns False both for Nothing and for
				' text such as "abc".
				CR_PFIESRICDtExpedicao = mpfiESRICDtExpedicao
		
		End Get
		Set
				mpfiESRICDtExpedicao = Value
		
		End Set
	
	End Property
	Public Property CR_PFIESRNEOrgaoEmissor() As String
		Get	
				CR_PFIESRNEOrgaoEmissor = mpfiESRNEOrgaoEmissor
		
		End Get
		Set
				mpfiESRNEOrgaoEmissor = Value
		
		End Set
	End Property
	
	Public Property CR_PFIESRNEDtExpedicao() As Object
		Get	
				CR_PFIESRNEDtExpedicao = mpfiESRNEDtExpedicao
		
		End Get
		Set
				mpfiESRNEDtExpedicao = Value
		
		End Set
	
	End Property
	Public Property CR_PFIESOCDtExpedicao() As Object
		Get	
				CR_PFIESOCDtExpedicao = mpfiESOCDtExpedicao
		
		End Get
		Set
				mpfiESOCDtExpedicao = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Expedition and validity dates are separate fields. Nothing here checks that the validity
	''' date comes after the expedition date.
	''' </summary>
	Public Property CR_PFIESOCDtValidade() As Object
		Get	
				CR_PFIESOCDtValidade = mpfiESOCDtValidade
		
		End Get
		Set
				mpfiESOCDtValidade = Value
		
		End Set
	
	End Property
	Public Property CR_PFIESCNHOrgaoEmissor() As String
		Get	
				CR_PFIESCNHOrgaoEmissor = mpfiESCNHOrgaoEmissor
		
		End Get
		Set
				mpfiESCNHOrgaoEmissor = Value
		
		End Set
	End Property
	
	Public Property CR_PFIESCNHDtExpedicao() As Object
		Get	
				CR_PFIESCNHDtExpedicao = mpfiESCNHDtExpedicao
		
		End Get
		Set
				mpfiESCNHDtExpedicao = Value
		
		End Set
	
	End Property
	''' <summary>
	''' Under Option Strict Off a Boolean assigned here is converted to -1 for True and 0 for False,
	''' so True arrives as -1, not 1.
	''' </summary>
	Public Property CR_PFIESResidenciaPropria() As Short
		Get	
				CR_PFIESResidenciaPropria = mpfiESResidenciaPropria
		
		End Get
		Set
				mpfiESResidenciaPropria = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Text that reads as a number, such as "1", converts at the assignment. Text such as "yes"
	''' raises an invalid-cast error there instead.
	''' </summary>
	Public Property CR_PFIESRecursoFGTS() As Short
		Get	
				CR_PFIESRecursoFGTS = mpfiESRecursoFGTS
		
		End Get
		Set
				mpfiESRecursoFGTS = Value
		
		End Set
	End Property
	
	Public Property CR_PFIESEstrDtNaturalizacao() As Object
		Get	
				CR_PFIESEstrDtNaturalizacao = mpfiESEstrDtNaturalizacao
		
		End Get
		Set
				mpfiESEstrDtNaturalizacao = Value
		
		End Set
	
	End Property
	Public Property CR_PFIESDtIncFisMen() As Object
		Get	
				CR_PFIESDtIncFisMen = mpfiESDtIncFisMen
		
		End Get
		Set
				mpfiESDtIncFisMen = Value
		
		End Set
	
	End Property
	Public Property CR_PFIESCNHDtPrimHabilitacao() As Object
		Get	
				CR_PFIESCNHDtPrimHabilitacao = mpfiESCNHDtPrimHabilitacao
		
		End Get
		Set
				mpfiESCNHDtPrimHabilitacao = Value
		
		End Set
	
	End Property
	Public Property CR_PFIESCNHEstadoEmissor() As String
		Get	
				CR_PFIESCNHEstadoEmissor = mpfiESCNHEstadoEmissor
		
		End Get
		Set
				mpfiESCNHEstadoEmissor = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Fractional values are rounded to the nearest even number when converted to Short: 2.5 stores
	''' 2 and 3.5 stores 4.
	''' </summary>
	Public Property CR_PFIESEstrClassifCond() As Short
		Get	
				CR_PFIESEstrClassifCond = mpfiESEstrClassifCond
		
		End Get
		Set
				mpfiESEstrClassifCond = Value
		
		End Set
	End Property
	
	Public Property CR_PFIESEstrFilhosBr() As Short
		Get	
				CR_PFIESEstrFilhosBr = mpfiESEstrFilhosBr
		
		End Get
		Set
				mpfiESEstrFilhosBr = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Each deficiency property here has its own field; setting one never changes another.
	''' </summary>
	Public Property CR_PFIESDeficDeMotora() As Short
		Get	
				CR_PFIESDeficDeMotora = mpfiESDeficDeMotora
		
		End Get
		Set
				mpfiESDeficDeMotora = Value
		
		End Set
	End Property
	
	Public Property CR_PFIESDeficDeVisual() As Short
		Get	
				CR_PFIESDeficDeVisual = mpfiESDeficDeVisual
		
		End Get
		Set
				mpfiESDeficDeVisual = Value
		
		End Set
	End Property
	
	Public Property CR_PFIESDeficDeAuditiva() As Short
		Get	
				CR_PFIESDeficDeAuditiva = mpfiESDeficDeAuditiva
		
		End Get
		Set
				mpfiESDeficDeAuditiva = Value
		
		End Set
	End Property
	
	Public Property CR_PFIESDeficDeMental() As Short
		Get	
				CR_PFIESDeficDeMental = mpfiESDeficDeMental
		
		End Get
		Set
				mpfiESDeficDeMental = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Kept apart from CR_PFIESDtIncFisMen, so a value here neither fills nor clears that date.
	''' </summary>
	Public Property CR_PFIESIncFisMen() As Short
		Get	
				CR_PFIESIncFisMen = mpfiESIncFisMen
		
		End Get
		Set
				mpfiESIncFisMen = Value
		
		End Set
	End Property
	
	Public Property CR_PFIESDeficDeIntelectual() As Short
		Get	
				CR_PFIESDeficDeIntelectual = mpfiESDeficDeIntelectual
		
		End Get
		Set
				mpfiESDeficDeIntelectual = Value
		
		End Set
	End Property
	
	Public Property CR_PFIESEstrTmpResid() As Short
		Get	
				CR_PFIESEstrTmpResid = mpfiESEstrTmpResid
		
		End Get
		Set
				mpfiESEstrTmpResid = Value
		
		End Set
	End Property
	
	Public Property CR_PFIESDeficReabilitado() As Short
		Get	
				CR_PFIESDeficReabilitado = mpfiESDeficReabilitado
		
		End Get
		Set
				mpfiESDeficReabilitado = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Independent of CR_PFIDoador: a date can be stored here whatever that flag holds.
	''' </summary>
	Public Property CR_PFIDataUltimaDoacao() As Object
		Get	
				CR_PFIDataUltimaDoacao = mpfiDataUltimaDoacao
		
		End Get
		Set
				mpfiDataUltimaDoacao = Value
		
		End Set
	
	End Property
	Public Property CR_PFIEstrangCartNro() As String
		Get	
				CR_PFIEstrangCartNro = mpfiEstrangCartNro
		
		End Get
		Set
				mpfiEstrangCartNro = Value
		
		End Set
	End Property
	
	Public Property CR_PFIEstrangRENro() As String
		Get	
				CR_PFIEstrangRENro = mpfiEstrangRENro
		
		End Get
		Set
				mpfiEstrangRENro = Value
		
		End Set
	End Property
	
	Public Property CR_PFINaturalizado() As Short
		Get	
				CR_PFINaturalizado = mpfiNaturalizado
		
		End Get
		Set
				mpfiNaturalizado = Value
		
		End Set
	End Property
	
	Public Property CR_PFIDecreto() As String
		Get	
				CR_PFIDecreto = mpfiDecreto
		
		End Get
		Set
				mpfiDecreto = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Write-only: there is no getter, so the value set here can be read only from inside the
	''' class.
	''' </summary>
	Public WriteOnly Property CR_TipoRateioProjeto() As Short
		Set(Value As Short)
				mTipoRateioProjeto = Value
		
		End Set
	End Property
	
	''' <summary>
	''' The backing field is mpfiTpVisto, not a name matching the property, so searching for
	''' "TipoVisto" will not find where the value is kept.
	''' </summary>
	Public Property CR_PFITipoVisto() As Short
		Get	
				CR_PFITipoVisto = mpfiTpVisto
		
		End Get
		Set
				mpfiTpVisto = Value
		
		End Set
	
	End Property
	
	''' <summary>
	''' Independent of CR_PFITipoVisto; nothing here ties a due date to a visa type being set.
	''' </summary>
	Public Property CR_PFIVenctoVisto() As Object
		Get	
				CR_PFIVenctoVisto = mpfiVenctoVisto
		
		End Get
		Set
				mpfiVenctoVisto = Value
		
		End Set
	End Property
	
	Public Property CR_PFIVenctoCTPS() As Object
		Get	
				CR_PFIVenctoCTPS = mpfiVenctoCTPS
		
		End Get
		Set
				mpfiVenctoCTPS = Value
		
		End Set
	
	End Property
	
	Public Property CR_PFIVenctoDI() As Object
		Get	
				CR_PFIVenctoDI = mpfiVenctoDI
		
		End Get
		Set
				mpfiVenctoDI = Value
		
		End Set
	
	End Property
	
	''' <summary>
	''' Backed by mpfiCasadoBras, a shortened form of the property name.
	''' </summary>
	Public Property CR_PFICasadoBrasil() As Short
		Get	
				CR_PFICasadoBrasil = mpfiCasadoBras
		
		End Get
		Set
				mpfiCasadoBras = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Backed by mpfiDtChegada, whose name uses Dt where the property uses Data.
	''' </summary>
	Public Property CR_PFIDataChegada() As Object
		Get	
				CR_PFIDataChegada = mpfiDtChegada
		
		End Get
		Set
				mpfiDtChegada = Value
		
		End Set
	
	End Property
	
	''' <summary>
	''' Single keeps about seven significant digits, so a value like 1.75 is held as the nearest
	''' binary fraction and may print with trailing digits after arithmetic.
	''' </summary>
	Public Property CR_PFIFisAltura() As Single
		Get	
				CR_PFIFisAltura = mpfiFisAltura
		
		End Get
		Set
				mpfiFisAltura = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Same single precision as height. A value such as 72.5 is exact in binary and reads back
	''' unchanged, while 72.3 is held as the nearest binary fraction.
	''' </summary>
	Public Property CR_PFIFisPeso() As Single
		Get	
				CR_PFIFisPeso = mpfiFisPeso
		
		End Get
		Set
				mpfiFisPeso = Value
		
		End Set
	End Property
	
	Public Property CR_PFIFisCorCabelo() As String
		Get	
				CR_PFIFisCorCabelo = mpfiFisCorCabelo
		
		End Get
		Set
				mpfiFisCorCabelo = Value
		
		End Set
	End Property
	
	Public Property CR_PFIFisCorOlhos() As String
		Get	
				CR_PFIFisCorOlhos = mpfiFisCorOlhos
		
		End Get
		Set
				mpfiFisCorOlhos = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Rounding to Short goes to the nearest even number, so 40.5 stores 40 and 41.5 stores 42. Use
	''' CR_PFINumeroCalcado-style Single if halves must be kept.
	''' </summary>
	Public Property CR_PFIManequim() As Short
		Get	
				CR_PFIManequim = mpfiManequim
		
		End Get
		Set
				mpfiManequim = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Single rather than Short, so half sizes such as 38.5 are kept.
	''' </summary>
	Public Property CR_PFINumeroCalcado() As Single
		Get	
				CR_PFINumeroCalcado = mpfiNumeroCalcado
		
		End Get
		Set
				mpfiNumeroCalcado = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Separate from the CR_PFIESDefic properties; setting this flag does not change any of them.
	''' </summary>
	Public Property CR_PFIDeficFisico() As Short
		Get	
				CR_PFIDeficFisico = mpfiDeficFisico
		
		End Get
		Set
				mpfiDeficFisico = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Read-only: there is no setter, so this description can only be filled from inside the class.
	''' </summary>
	Public ReadOnly Property CR_PFIDenomNacion() As String
		Get	
				CR_PFIDenomNacion = mpfiDenomNacion
		
		End Get
		
	End Property
	
	Public ReadOnly Property CR_PFIDenomNacMae() As String
		Get	
				CR_PFIDenomNacMae = mpfiDenomNacMae
		
		End Get
		
	End Property
	
	''' <summary>
	''' Free text with no length limit here. The observation is not split into pieces the way
	''' CR_PFUObservacao is.
	''' </summary>
	Public Property CR_PFIESDeficObservacao() As String
		Get	
				CR_PFIESDeficObservacao = mpfiESDeficObservacao
		
		End Get
		Set
				mpfiESDeficObservacao = Value
		
		End Set
	End Property
	
	Public ReadOnly Property CR_PFIDenomNacPai() As String
		Get	
				CR_PFIDenomNacPai = mpfiDenomNacPai
		
		End Get
		
	End Property
	
	Public ReadOnly Property CR_PFIDenomGInstr() As String
		Get	
				CR_PFIDenomGInstr = mpfiDenomGInstr
		
		End Get
		
	End Property
	
	Public ReadOnly Property CR_PFIDenomEstCiv() As String
		Get	
				CR_PFIDenomEstCiv = mpfiDenomEstCiv
		
		End Get
		
	End Property
	
	''' <summary>
	''' Whatever Short value is assigned is kept. No list of allowed types is checked here.
	''' </summary>
	Public Property CR_PJUTipoPJuridica() As Short
		Get	
				CR_PJUTipoPJuridica = mpjuTipoPJuridica
		
		End Get
		Set
				mpjuTipoPJuridica = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Stored as given, with or without punctuation. Any comparison against this text must use the
	''' same form the caller used when setting it.
	''' </summary>
	Public Property CR_PJUCGCCompleto() As String
		Get	
				CR_PJUCGCCompleto = mpjuCGCCompleto
		
		End Get
		Set
				mpjuCGCCompleto = Value
		
		End Set
	End Property
	
	Public Property CR_PJUCEINumero() As String
		Get	
				CR_PJUCEINumero = mpjuCEINumero
		
		End Get
		Set
				mpjuCEINumero = Value
		
		End Set
	End Property
	
	Public Property CR_PJUCPFNumeroDigito() As String
		Get	
				CR_PJUCPFNumeroDigito = mpjuCPFNumeroDigito
		
		End Get
		Set
				mpjuCPFNumeroDigito = Value
		
		End Set
	End Property
	
	Public Property CR_PJUInscrEstadual() As String
		Get	
				CR_PJUInscrEstadual = mpjuInscrEstadual
		
		End Get
		Set
				mpjuInscrEstadual = Value
		
		End Set
	End Property
	
	Public Property CR_PJUInscrMunicipal() As String
		Get	
				CR_PJUInscrMunicipal = mpjuInscrMunicipal
		
		End Get
		Set
				mpjuInscrMunicipal = Value
		
		End Set
	End Property
	
	Public Property CR_PJUEspecialidade() As String
		Get	
				CR_PJUEspecialidade = mpjuEspecialidade
		
		End Get
		Set
				mpjuEspecialidade = Value
		
		End Set
	End Property
	
	Public Property CR_PJUNomeContato() As String
		Get	
				CR_PJUNomeContato = mpjuNomeContato
		
		End Get
		Set
				mpjuNomeContato = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Reads a field with the mpfi prefix, not mpju, so a search among the mpju fields will not
	''' find where this text is kept.
	''' </summary>
	Public ReadOnly Property CR_PJUDenomEspecialidade() As String
		Get	
				CR_PJUDenomEspecialidade = mpfiDenomEspecialidade
		
		End Get
		
	End Property
	
	
	''' <summary>
	''' Kept as text, so leading zeros in a bank code such as "001" survive, which a numeric type
	''' would drop.
	''' </summary>
	Public Property CR_PFUCodBancoPgto() As String
		Get	
				CR_PFUCodBancoPgto = mpfuCodBancoPgto
		
		End Get
		Set
				mpfuCodBancoPgto = Value
		
		End Set
	End Property
	
	Public Property CR_PFUNroDigCCorrente() As String
		Get	
				CR_PFUNroDigCCorrente = mpfuNroDigCCorrente
		
		End Get
		Set
				mpfuNroDigCCorrente = Value
		
		End Set
	End Property
	
	Public Property CR_PFUTipoSalario() As String
		Get	
				CR_PFUTipoSalario = mpfuTipoSalario
		
		End Get
		Set
				mpfuTipoSalario = Value
		
		End Set
	End Property
	
	Public Property CR_PFUCodRecebimento() As String
		Get	
				CR_PFUCodRecebimento = mpfuCodRecebimento
		
		End Get
		Set
				mpfuCodRecebimento = Value
		
		End Set
	End Property
	
	Public Property CR_PFUCodLotacao() As String
		Get	
				CR_PFUCodLotacao = mpfuCodLotacao
		
		End Get
		Set
				mpfuCodLotacao = Value
		
		End Set
	End Property
	
	Public Property CR_PFUCodMaoObra() As String
		Get	
				CR_PFUCodMaoObra = mpfuCodMaoObra
		
		End Get
		Set
				mpfuCodMaoObra = Value
		
		End Set
	End Property
	
	Public Property CR_PFUCodTime() As String
		Get	
				CR_PFUCodTime = mpfuCodTime
		
		End Get
		Set
				mpfuCodTime = Value
		
		End Set
	End Property
	
	Public Property CR_PFURequisVaga() As Short
		Get	
				CR_PFURequisVaga = mpfuRequisVaga
		
		End Get
		Set
				mpfuRequisVaga = Value
		
		End Set
	End Property
	
	Public Property CR_PFUDireitoBaixada() As Short
		Get	
				CR_PFUDireitoBaixada = mpfuDireitoBaixada
		
		End Get
		Set
				mpfuDireitoBaixada = Value
		
		End Set
	End Property
	
	Public Property CR_PFUAlojar() As Short
		Get	
				CR_PFUAlojar = mpfuAlojar
		
		End Get
		Set
				mpfuAlojar = Value
		
		End Set
	End Property
	
	Public Property CR_PFUTipoAlojamento() As String
		Get	
				CR_PFUTipoAlojamento = mpfuTipoAlojamento
		
		End Get
		Set
				mpfuTipoAlojamento = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Independent of CR_PFUAlojar and CR_PFUTipoAlojamento: a lodging code can be kept even while
	''' that flag is 0.
	''' </summary>
	Public Property CR_PFUCodAlojamento() As String
		Get	
				CR_PFUCodAlojamento = mpfuCodAlojamento
		
		End Get
		Set
				mpfuCodAlojamento = Value
		
		End Set
	End Property
	
	''' <summary>
	''' The field is written mpfuCodSubContratado, differing only in letter case. Visual Basic
	''' identifiers ignore case, so it is the same field.
	''' </summary>
	Public Property CR_PFUCodSubcontratado() As String
		Get	
				CR_PFUCodSubcontratado = mpfuCodSubContratado
		
		End Get
		Set
				mpfuCodSubContratado = Value
		
		End Set
	End Property
	
	Public Property CR_PFUCodCentroCusto() As String
		Get	
				CR_PFUCodCentroCusto = mpfuCodCentroCusto
		
		End Get
		Set
				mpfuCodCentroCusto = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Nothing stays Nothing here; it is not turned into an empty string or a minimum date.
	''' </summary>
	Public Property CR_PFUDtInicioContrato() As Object
		Get	
				CR_PFUDtInicioContrato = mpfuDtInicioContrato
		
		End Get
		Set
				mpfuDtInicioContrato = Value
		
		End Set
	
	End Property
	Public Property CR_PFUTipoContrato() As String
		Get	
				CR_PFUTipoContrato = mpfuTipoContrato
		
		End Get
		Set
				mpfuTipoContrato = Value
		
		End Set
	End Property
	
	Public Property CR_PFUMotivoContrato() As String
		Get	
				CR_PFUMotivoContrato = mpfuMotivoContrato
		
		End Get
		Set
				mpfuMotivoContrato = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Start and end of contract are separate Object fields. Nothing here checks that the end is
	''' not before the start.
	''' </summary>
	Public Property CR_PFUDtTerminoContrato() As Object
		Get	
				CR_PFUDtTerminoContrato = mpfuDtTerminoContrato
		
		End Get
		Set
				mpfuDtTerminoContrato = Value
		
		End Set
	
	End Property
	''' <summary>
	''' Unlike the String code properties, text such as "0123" assigned here is converted to 123,
	''' losing the leading zero.
	''' </summary>
	Public Property CR_PFUCodGRPS() As Short
		Get	
				CR_PFUCodGRPS = mpfuCodGRPS
		
		End Get
		Set
				mpfuCodGRPS = Value
		
		End Set
	End Property
	
	Public Property CR_PFUESIndMV() As Short
		Get	
				CR_PFUESIndMV = mpfuESIndMV
		
		End Get
		Set
				mpfuESIndMV = Value
		
		End Set
	End Property
	
	Public Property CR_PFUESIndSimples() As Short
		Get	
				CR_PFUESIndSimples = mpfuESIndSimples
		
		End Get
		Set
				mpfuESIndSimples = Value
		
		End Set
	End Property
	
	Public Property CR_PFUESCodCateg() As String
		Get	
				CR_PFUESCodCateg = mpfuESCodCateg
		
		End Get
		Set
				mpfuESCodCateg = Value
		
		End Set
	End Property
	
	Public Property CR_PFUESCodMotCtrPrazo() As String
		Get	
				CR_PFUESCodMotCtrPrazo = mpfuESCodMotCtrPrazo
		
		End Get
		Set
				mpfuESCodMotCtrPrazo = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Code and description are separate fields. Setting CR_PFUESCodMotCtrPrazo does not fill this
	''' description, and the reverse also holds.
	''' </summary>
	Public Property CR_PFUESDesMotCtrPrazo() As String
		Get	
				CR_PFUESDesMotCtrPrazo = mpfuESDesMotCtrPrazo
		
		End Get
		Set
				mpfuESDesMotCtrPrazo = Value
		
		End Set
	End Property
	
	Public Property CR_PFUESGrauExp() As Short
		Get	
				CR_PFUESGrauExp = mpfuESGrauExp
		
		End Get
		Set
				mpfuESGrauExp = Value
		
		End Set
	End Property
	
	Public Property CR_PFUESTpContaBancaria() As Short
		Get	
				CR_PFUESTpContaBancaria = mpfuESTpContaBancaria
		
		End Get
		Set
				mpfuESTpContaBancaria = Value
		
		End Set
	End Property
	
	Public Property CR_PFUCategTrab() As String
		Get	
				CR_PFUCategTrab = mpfuCategTrab
		
		End Get
		Set
				mpfuCategTrab = Value
		
		End Set
	End Property
	
	Public Property CR_PFUClasseContrib() As String
		Get	
				CR_PFUClasseContrib = mpfuClasseContrib
		
		End Get
		Set
				mpfuClasseContrib = Value
		
		End Set
	End Property
	
	Public Property CR_PFUOcorrencia() As String
		Get	
				CR_PFUOcorrencia = mpfuOcorrencia
		
		End Get
		Set
				mpfuOcorrencia = Value
		
		End Set
	End Property
	
	Public Property CR_PFUObservacao() As String
		Get	
				CR_PFUObservacao = mpfuObservacao
		
		End Get
		Set
				' The full text is stored first because the four pieces below are cut from this
				' field, not from Value. The getter returns this full text, never the pieces
				' joined back together.
				mpfuObservacao = Value
				' Each piece is up to 255 characters: 1–255, 256–510, 511–765, then 766 to the
				' end. An 800-character note splits into 255, 255, 255 and 35 characters.
				mpfuObservacao1 = VB.Left(mpfuObservacao, 255)
				' Mid yields an empty string when the start position is past the end of the text,
				' so a 100-character note leaves pieces two to four empty.
				mpfuObservacao2 = VB.Mid(mpfuObservacao, 256, 255)
				' Third piece: characters 511 to 765. A 600-character note puts 90 characters here
				' and leaves the fourth piece empty.
				mpfuObservacao3 = VB.Mid(mpfuObservacao, 511, 255)
				' No length is passed here, so the fourth piece is not capped at 255 and takes
				' everything from character 766 on. A 2000-character note puts 1235 characters
				' here.
				mpfuObservacao4 = VB.Mid(mpfuObservacao, 766)
		
		End Set
	End Property
	
	
	''' <summary>
	''' Previous and current month indicators are separate Short fields; setting one does not shift
	''' the other.
	''' </summary>
	Public Property CR_PFUIdRecMesAnt() As Short
		Get	
				CR_PFUIdRecMesAnt = mpfuIdRecMesAnt
		
		End Get
		Set
				mpfuIdRecMesAnt = Value
		
		End Set
	End Property
	
	Public Property CR_PFUIdRecMesAtu() As Short
		Get	
				CR_PFUIdRecMesAtu = mpfuIdRecMesAtu
		
		End Get
		Set
				mpfuIdRecMesAtu = Value
		
		End Set
	End Property
	
	Public Property CR_PFUIdRefDissidio() As Short
		Get	
				CR_PFUIdRefDissidio = mpfuIdRefDissidio
		
		End Get
		Set
				mpfuIdRefDissidio = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Integer rather than Short, so person codes above 32767 fit here.
	''' </summary>
	Public Property CR_PFUCodPessoaSuperv() As Integer
		Get	
				CR_PFUCodPessoaSuperv = mpfuCodPessoaSuperv
		
		End Get
		Set
				mpfuCodPessoaSuperv = Value
		
		End Set
	End Property
	
	''' <summary>
	''' The description is separate from CR_PFUTipoSalario. Changing the code through that property
	''' leaves this text as it was.
	''' </summary>
	Public ReadOnly Property CR_PFUDenomTipoSalario() As String
		Get	
				CR_PFUDenomTipoSalario = mpfuDenomTipoSalario
		
		End Get
		
	End Property
	
	Public ReadOnly Property CR_PFUDenomMaoObra() As String
		Get	
				CR_PFUDenomMaoObra = mpfuDenomMaoObra
		
		End Get
		
	End Property
	
	Public ReadOnly Property CR_PFUDenomTipoContr() As String
		Get	
				CR_PFUDenomTipoContr = mpfuDenomTipoContr
		
		End Get
		
	End Property
	
	Public ReadOnly Property CR_PFUDenomMotivoContr() As String
		Get	
				CR_PFUDenomMotivoContr = mpfuDenomMotivoContr
		
		End Get
		
	End Property
	
	Public ReadOnly Property CR_PFUDenomCodRecebimento() As String
		Get	
				CR_PFUDenomCodRecebimento = mpfuDenomCodRecebimento
		
		End Get
		
	End Property
	
	''' <summary>
	''' Setting CR_PFUCodBancoPgto does not change this name; the code and the name are separate
	''' fields.
	''' </summary>
	Public ReadOnly Property CR_PFUNomeBanco() As String
		Get	
				CR_PFUNomeBanco = mpfuNomeBanco
		
		End Get
		
	End Property
	
	Public ReadOnly Property CR_PFUTipoBanco() As String
		Get	
				CR_PFUTipoBanco = mpfuTipoBanco
		
		End Get
		
	End Property
	
	''' <summary>
	''' Reassigning CR_PFUCodLotacao leaves this description unchanged until the class fills it
	''' again.
	''' </summary>
	Public ReadOnly Property CR_PFUDenomLotacao() As String
		Get	
				CR_PFUDenomLotacao = mpfuDenomLotacao
		
		End Get
		
	End Property
	
	Public Property CR_PFUIDFuncionario() As String
		Get	
				CR_PFUIDFuncionario = mpfuIDFuncionario
		
		End Get
		Set
				mpfuIDFuncionario = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Untyped like the other date properties. The ID text and this value are stored apart, and
	''' nothing checks that one is set when the other is.
	''' </summary>
	Public Property CR_PFUIDFuncionarioData() As Object
		Get	
				CR_PFUIDFuncionarioData = mpfuIDFuncionarioData
		
		End Get
		Set
				mpfuIDFuncionarioData = Value
		
		End Set
	
	End Property
	Public Property CR_PFFCodSindicato() As String
		Get	
				CR_PFFCodSindicato = mpffCodSindicato
		
		End Get
		Set
				mpffCodSindicato = Value
		
		End Set
	End Property
	
	Public Property CR_PFFCodTabSalarial() As String
		Get	
				CR_PFFCodTabSalarial = mpffCodTabSalarial
		
		End Get
		Set
				mpffCodTabSalarial = Value
		
		End Set
	End Property
	
	Public Property CR_PESESEndTpLogradouro() As String
		Get	
				CR_PESESEndTpLogradouro = mpesESEndTpLogradouro
		
		End Get
		Set
				mpesESEndTpLogradouro = Value
		
		End Set
	End Property
	
	Public Property CR_PESESEndCodMunicipio() As String
		Get	
				CR_PESESEndCodMunicipio = mpesESEndCodMunicipio
		
		End Get
		Set
				mpesESEndCodMunicipio = Value
		
		End Set
	End Property
	
	Public Property CR_PESESExtPaisResidencia() As String
		Get	
				CR_PESESExtPaisResidencia = mpesESExtPaisResidencia
		
		End Get
		Set
				mpesESExtPaisResidencia = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Unlike the foreign-address properties around it, this one has no setter, so callers cannot
	''' supply the street type.
	''' </summary>
	Public ReadOnly Property CR_PESESExtTpLogradouro() As String
		Get	
				CR_PESESExtTpLogradouro = mpesESExtTpLogradouro
		
		End Get
		
	End Property
	
	Public Property CR_PESESExtDescLogradouro() As String
		Get	
				CR_PESESExtDescLogradouro = mpesESExtDescLogradouro
		
		End Get
		Set
				mpesESExtDescLogradouro = Value
		
		End Set
	End Property
	
	Public Property CR_PESESExtNrLogradouro() As String
		Get	
				CR_PESESExtNrLogradouro = mpesESExtNrLogradouro
		
		End Get
		Set
				mpesESExtNrLogradouro = Value
		
		End Set
	End Property
	
	Public Property CR_PESESExtComplemento() As String
		Get	
				CR_PESESExtComplemento = mpesESExtComplemento
		
		End Get
		Set
				mpesESExtComplemento = Value
		
		End Set
	End Property
	
	Public Property CR_PESESExtBairro() As String
		Get	
				CR_PESESExtBairro = mpesESExtBairro
		
		End Get
		Set
				mpesESExtBairro = Value
		
		End Set
	End Property
	
	Public Property CR_PESESExtNomeCidade() As String
		Get	
				CR_PESESExtNomeCidade = mpesESExtNomeCidade
		
		End Get
		Set
				mpesESExtNomeCidade = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Text, so postal codes with letters, spaces or leading zeros are kept exactly as given.
	''' </summary>
	Public Property CR_PESESExtCodPostal() As String
		Get	
				CR_PESESExtCodPostal = mpesESExtCodPostal
		
		End Get
		Set
				mpesESExtCodPostal = Value
		
		End Set
	End Property
	
	Public Property CR_PFFCodCargo() As String
		Get	
				CR_PFFCodCargo = mpffCodCargo
		
		End Get
		Set
				mpffCodCargo = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Fractions are rounded to even on assignment, so a level of 2.5 stores 2.
	''' </summary>
	Public Property CR_PFFNivelSalarial() As Short
		Get	
				CR_PFFNivelSalarial = mpffNivelSalarial
		
		End Get
		Set
				mpffNivelSalarial = Value
		
		End Set
	End Property
	
	Public Property CR_PFFCodClasse() As String
		Get	
				CR_PFFCodClasse = mpffCodClasse
		
		End Get
		Set
				mpffCodClasse = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Double is binary floating point, so amounts like 0.1 are not stored exactly. Compare salary
	''' values after rounding, not with plain equality.
	''' </summary>
	Public Property CR_PFFValorSalario() As Double
		Get	
				CR_PFFValorSalario = mpffValorSalario
		
		End Get
		Set
				mpffValorSalario = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Independent of CR_PFFValorSalario; setting one amount does not change the other.
	''' </summary>
	Public Property CR_PFFVlrSalDissidio() As Double
		Get	
				CR_PFFVlrSalDissidio = mpffVlrSalDissidio
		
		End Get
		Set
				mpffVlrSalDissidio = Value
		
		End Set
	End Property
	
	Public Property CR_PFFCodHorario() As String
		Get	
				' Returns the upper-cased form stored by the setter, so comparisons against this
				' value should use upper-case codes.
				CR_PFFCodHorario = mpffCodHorario
		
		End Get
		Set
				' The code is stored upper-cased, so the getter can differ from what was set:
				' "abc" reads back as "ABC".
				mpffCodHorario = UCase(Value)
		
		End Set
	End Property
	
	''' <summary>
	''' Integer rather than Short, so registration numbers above 32767 fit here.
	''' </summary>
	Public Property CR_PFFNroRegistro() As Integer
		Get	
				CR_PFFNroRegistro = mpffNroRegistro
		
		End Get
		Set
				mpffNroRegistro = Value
		
		End Set
	End Property
	''' <summary>
	''' The indicator and its date in CR_PFFESDtCtrParcRem are set separately; one can be filled
	''' without the other.
	''' </summary>
	Public Property CR_PFFESIdCtrParcRem() As Short
		Get	
				CR_PFFESIdCtrParcRem = mpffESIdCtrParcRem
		
		End Get
		Set
				mpffESIdCtrParcRem = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESDtCtrParcRem() As Object
		Get	
				CR_PFFESDtCtrParcRem = mpffESDtCtrParcRem
		
		End Get
		Set
				mpffESDtCtrParcRem = Value
		
		End Set
	
	End Property
	Public Property CR_PFFNroChapeira() As String
		Get	
				CR_PFFNroChapeira = mpffNroChapeira
		
		End Get
		Set
				mpffNroChapeira = Value
		
		End Set
	End Property
	
	Public Property CR_PFFPerAquisitivo() As Object
		Get	
				CR_PFFPerAquisitivo = mpffPerAquisitivo
		
		End Get
		Set
				mpffPerAquisitivo = Value
		
		End Set
	
	End Property
	Public Property CR_PFFDataInicioATS() As Object
		Get	
				CR_PFFDataInicioATS = mpffDataInicioATS
		
		End Get
		Set
				mpffDataInicioATS = Value
		
		End Set
	
	End Property
	Public Property CR_PFFDtRescisao() As Object
		Get	
				CR_PFFDtRescisao = mpffDtRescisao
		
		End Get
		Set
				mpffDtRescisao = Value
		
		End Set
	
	End Property
	Public Property CR_PFFAvisoIndenizado() As Short
		Get	
				CR_PFFAvisoIndenizado = mpffAvisoIndenizado
		
		End Get
		Set
				mpffAvisoIndenizado = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESReintPagtoJuizo() As Short
		Get	
				CR_PFFESReintPagtoJuizo = mpffESReintPagtoJuizo
		
		End Get
		Set
				mpffESReintPagtoJuizo = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Nothing here checks that the notice date and CR_PFFDtRescisao are in any order.
	''' </summary>
	Public Property CR_PFFDtAvisoPrevio() As Object
		Get	
				CR_PFFDtAvisoPrevio = mpffDtAvisoPrevio
		
		End Get
		Set
				mpffDtAvisoPrevio = Value
		
		End Set
	
	End Property
	''' <summary>
	''' Backed by mpffCausaResc, a shortened form of the property name.
	''' </summary>
	Public Property CR_PFFCausaRescisao() As String
		Get	
				CR_PFFCausaRescisao = mpffCausaResc
		
		End Get
		Set
				mpffCausaResc = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESTpAdmissao() As Short
		Get	
				CR_PFFESTpAdmissao = mpffESTpAdmissao
		
		End Get
		Set
				mpffESTpAdmissao = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESIndAdmissao() As Short
		Get	
				CR_PFFESIndAdmissao = mpffESIndAdmissao
		
		End Get
		Set
				mpffESIndAdmissao = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESIndPrimeiroEmprego() As Short
		Get	
				CR_PFFESIndPrimeiroEmprego = mpffESIndPrimeiroEmprego
		
		End Get
		Set
				mpffESIndPrimeiroEmprego = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESTpRegimeTrab() As Short
		Get	
				CR_PFFESTpRegimeTrab = mpffESTpRegimeTrab
		
		End Get
		Set
				mpffESTpRegimeTrab = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESTpRegimePrev() As Short
		Get	
				CR_PFFESTpRegimePrev = mpffESTpRegimePrev
		
		End Get
		Set
				mpffESTpRegimePrev = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESNatAtividade() As Short
		Get	
				CR_PFFESNatAtividade = mpffESNatAtividade
		
		End Get
		Set
				mpffESNatAtividade = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Double, so variable amounts are held in binary floating point. The unit is stored apart in
	''' CR_PFFESUnidSalVariavel and is never applied to this number.
	''' </summary>
	Public Property CR_PFFESVlrSalVariavel() As Double
		Get	
				CR_PFFESVlrSalVariavel = mpffESVlrSalVariavel
		
		End Get
		Set
				mpffESVlrSalVariavel = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESUnidSalVariavel() As String
		Get	
				CR_PFFESUnidSalVariavel = mpffESUnidSalVariavel
		
		End Get
		Set
				mpffESUnidSalVariavel = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESProcJud() As String
		Get	
				CR_PFFESProcJud = mpffESProcJud
		
		End Get
		Set
				mpffESProcJud = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESOptanteFGTS() As Short
		Get	
				CR_PFFESOptanteFGTS = mpffESOptanteFGTS
		
		End Get
		Set
				mpffESOptanteFGTS = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Stored as given, with no check on length or digits.
	''' </summary>
	Public Property CR_PFFESCNPJEmpregadorAnterior() As String
		Get	
				CR_PFFESCNPJEmpregadorAnterior = mpffESCNPJEmpregadorAnterior
		
		End Get
		Set
				mpffESCNPJEmpregadorAnterior = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESMatriculaAnterior() As String
		Get	
				CR_PFFESMatriculaAnterior = mpffESMatriculaAnterior
		
		End Get
		Set
				mpffESMatriculaAnterior = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESInicioVinculo() As Object
		Get	
				CR_PFFESInicioVinculo = mpffESInicioVinculo
		
		End Get
		Set
				mpffESInicioVinculo = Value
		
		End Set
	
	End Property
	Public Property CR_PFFESObsVincAnterior() As String
		Get	
				CR_PFFESObsVincAnterior = mpffESObsVincAnterior
		
		End Get
		Set
				mpffESObsVincAnterior = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESCNPJCedente() As String
		Get	
				CR_PFFESCNPJCedente = mpffESCNPJCedente
		
		End Get
		Set
				mpffESCNPJCedente = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESMatriculaCedente() As String
		Get	
				CR_PFFESMatriculaCedente = mpffESMatriculaCedente
		
		End Get
		Set
				mpffESMatriculaCedente = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESAdmissaoCedente() As Object
		Get	
				CR_PFFESAdmissaoCedente = mpffESAdmissaoCedente
		
		End Get
		Set
				mpffESAdmissaoCedente = Value
		
		End Set
	
	End Property
	Public Property CR_PFFESInfoOnusCedente() As Short
		Get	
				CR_PFFESInfoOnusCedente = mpffESInfoOnusCedente
		
		End Get
		Set
				mpffESInfoOnusCedente = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESIdRemCrgCedente() As Short
		Get	
				CR_PFFESIdRemCrgCedente = mpffESIdRemCrgCedente
		
		End Get
		Set
				mpffESIdRemCrgCedente = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESMSCategOrigem() As String
		Get	
				CR_PFFESMSCategOrigem = mpffESMSCategOrigem
		
		End Get
		Set
				mpffESMSCategOrigem = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESMSCNPJOrigem() As String
		Get	
				CR_PFFESMSCNPJOrigem = mpffESMSCNPJOrigem
		
		End Get
		Set
				mpffESMSCNPJOrigem = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESMSDtAdmissaoOrigem() As Object
		Get	
				CR_PFFESMSDtAdmissaoOrigem = mpffESMSDtAdmissaoOrigem
		
		End Get
		Set
				mpffESMSDtAdmissaoOrigem = Value
		
		End Set
	
	End Property
	Public Property CR_PFFESMSMatricOrigem() As String
		Get	
				CR_PFFESMSMatricOrigem = mpffESMSMatricOrigem
		
		End Get
		Set
				mpffESMSMatricOrigem = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESESNatEstagio() As Short
		Get	
				CR_PFFESESNatEstagio = mpffESESNatEstagio
		
		End Get
		Set
				mpffESESNatEstagio = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESESNivEstagio() As Short
		Get	
				CR_PFFESESNivEstagio = mpffESESNivEstagio
		
		End Get
		Set
				mpffESESNivEstagio = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESESAreaAtuacao() As String
		Get	
				CR_PFFESESAreaAtuacao = mpffESESAreaAtuacao
		
		End Get
		Set
				mpffESESAreaAtuacao = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESESNrApolice() As String
		Get	
				CR_PFFESESNrApolice = mpffESESNrApolice
		
		End Get
		Set
				mpffESESNrApolice = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Double like the salary amounts. 0.1 plus 0.2 does not equal 0.3 exactly, so compare stipend
	''' values after rounding.
	''' </summary>
	Public Property CR_PFFESESVlrBolsa() As Double
		Get	
				CR_PFFESESVlrBolsa = mpffESESVlrBolsa
		
		End Get
		Set
				mpffESESVlrBolsa = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESESDtPrevistaTermino() As Object
		Get	
				CR_PFFESESDtPrevistaTermino = mpffESESDtPrevistaTermino
		
		End Get
		Set
				mpffESESDtPrevistaTermino = Value
		
		End Set
	
	End Property
	Public Property CR_PFFESESCodInstEnsino() As String
		Get	
				CR_PFFESESCodInstEnsino = mpffESESCodInstEnsino
		
		End Get
		Set
				mpffESESCodInstEnsino = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESESCodAgenteIntegracao() As String
		Get	
				CR_PFFESESCodAgenteIntegracao = mpffESESCodAgenteIntegracao
		
		End Get
		Set
				mpffESESCodAgenteIntegracao = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESESCoordEstagioCPF() As String
		Get	
				CR_PFFESESCoordEstagioCPF = mpffESESCoordEstagioCPF
		
		End Get
		Set
				mpffESESCoordEstagioCPF = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESESCoordEstagioNome() As String
		Get	
				CR_PFFESESCoordEstagioNome = mpffESESCoordEstagioNome
		
		End Get
		Set
				mpffESESCoordEstagioNome = Value
		
		End Set
	End Property
	
	''' <summary>
	''' Integer, like CR_PFUCodPessoaSuperv, so person codes up to 2147483647 fit. The coordinator's
	''' CPF and name are separate fields and are not filled from this code here.
	''' </summary>
	Public Property CR_PFFESESCoordEstagioCodPessoa() As Integer
		Get	
				CR_PFFESESCoordEstagioCodPessoa = mpffESESCoordEstagioCodPessoa
		
		End Get
		Set
				mpffESESCoordEstagioCodPessoa = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESDtinicio() As Object
		Get	
				CR_PFFESDtinicio = mpffESDtinicio
		
		End Get
		Set
				mpffESDtinicio = Value
		
		End Set
	
	End Property
	Public Property CR_PFFESDtExercicio() As Object
		Get	
				CR_PFFESDtExercicio = mpffESDtExercicio
		
		End Get
		Set
				mpffESDtExercicio = Value
		
		End Set
	
	End Property
	Public Property CR_PFFESReintTipo() As Short
		Get	
				CR_PFFESReintTipo = mpffESReintTipo
		
		End Get
		Set
				mpffESReintTipo = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESReintNrProcesso() As String
		Get	
				CR_PFFESReintNrProcesso = mpffESReintNrProcesso
		
		End Get
		Set
				mpffESReintNrProcesso = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESReintNrLeiAnistia() As String
		Get	
				CR_PFFESReintNrLeiAnistia = mpffESReintNrLeiAnistia
		
		End Get
		Set
				mpffESReintNrLeiAnistia = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESReintDtEfeito() As Object
		Get	
				CR_PFFESReintDtEfeito = mpffESReintDtEfeito
		
		End Get
		Set
				mpffESReintDtEfeito = Value
		
		End Set
	
	End Property
	''' <summary>
	''' Effect and return dates are separate Object fields. Nothing here checks that the return
	''' comes after the effect.
	''' </summary>
	Public Property CR_PFFESReintDtEfeitoRetorno() As Object
		Get	
				CR_PFFESReintDtEfeitoRetorno = mpffESReintDtEfeitoRetorno
		
		End Get
		Set
				mpffESReintDtEfeitoRetorno = Value
		
		End Set
	
	End Property
	''' <summary>
	''' The three judicial-process flags that end the class are separate Short fields; setting one
	''' leaves the others as they were.
	''' </summary>
	Public Property CR_PFFESProcJudIRRF() As Short
		Get	
				CR_PFFESProcJudIRRF = mpffESProcJudIRRF
		
		End Get
		Set
				mpffESProcJudIRRF = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESProcJudFGTS() As Short
		Get	
				CR_PFFESProcJudFGTS = mpffESProcJudFGTS
		
		End Get
		Set
				mpffESProcJudFGTS = Value
		
		End Set
	End Property
	
	Public Property CR_PFFESProcJudSPIRRF() As Short
		Get	
				CR_PFFESProcJudSPIRRF = mpffESProcJudSPIRRF
		
		End Get
		Set
				mpffESProcJudSPIRRF = Value
		
		End Set
	End Property
	
	
End Class
