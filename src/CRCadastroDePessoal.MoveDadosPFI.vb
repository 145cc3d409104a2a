' Copies the current row of the shared recordset mvarDset into the class's mpfi member fields, one
' column at a time, and reports the outcome in mvarRetorno: 1 when there is no recordset or it is
' past its last row, 0 once every column has been copied, and 2 when any step raises an error.
' Most columns go through IsNull6 and are replaced by "" or 0 when null, so those members never
' receive a database null. Other code must open and position the recordset first; this method
' never moves the cursor. Option Strict Off lets the Object values from the fields be assigned to
' the typed members through implicit conversion.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6VariantMethods
Partial Public Class CRCadastroDePessoal
	Implements System.IDisposable
	
	
	''' <summary>
	''' Reads only the row under the cursor, so a caller walking several rows must call this once
	''' per row after moving the recordset. The result is left in mvarRetorno rather than returned,
	''' and callers are expected to test it.
	''' </summary>
	Private Sub sMoveDadosPFI()
		
		' Any failure from here on, such as a column name that is not in the recordset or a value
		' that cannot convert to its member's type, jumps to the handler at the end. Columns
		' copied before the failure keep their new values, and the later ones keep whatever they
		' held before.
		On Error GoTo CR_ErroLabel
		
		' Returning 1 here keeps the "no data" case apart from the error code 2, so a missing
		' recordset is not reported through the error dialog.
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		' EOF is checked separately because reading Fields on an exhausted recordset would raise
		' an error and land in the handler with code 2 instead of 1.
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		' Null test and default for each parent column: a null becomes an empty string and any
		' other value is assigned as read. The same pattern repeats for most columns below.
		If IsNull6(mvarDset.Fields("PFINomeMae").Value) Then
			mpfiNomeMae = ""
		Else
			mpfiNomeMae = mvarDset.Fields("PFINomeMae").Value
		End If
		If IsNull6(mvarDset.Fields("PFIProfissaoMae").Value) Then
			mpfiProfissaoMae = ""
		Else
			mpfiProfissaoMae = mvarDset.Fields("PFIProfissaoMae").Value
		End If
		If IsNull6(mvarDset.Fields("PFINacionalMae").Value) Then
			mpfiNacionalMae = ""
		Else
			mpfiNacionalMae = mvarDset.Fields("PFINacionalMae").Value
		End If
		
		If IsNull6(mvarDset.Fields("PFINomePai").Value) Then
			mpfiNomePai = ""
		Else
			mpfiNomePai = mvarDset.Fields("PFINomePai").Value
		End If
		If IsNull6(mvarDset.Fields("PFIProfissaoPai").Value) Then
			mpfiProfissaoPai = ""
		Else
			mpfiProfissaoPai = mvarDset.Fields("PFIProfissaoPai").Value
		End If
		If IsNull6(mvarDset.Fields("PFINacionalPai").Value) Then
			mpfiNacionalPai = ""
		Else
			mpfiNacionalPai = mvarDset.Fields("PFINacionalPai").Value
		End If
		
		' Birth data and document dates are copied as the field returns them, with "" standing in
		' for a null date. A member compared against a date later must be able to handle that
		' empty value.
		If IsNull6(mvarDset.Fields("PFIDataNascim").Value) Then
			mpfiDataNascim = ""
		Else
			mpfiDataNascim = mvarDset.Fields("PFIDataNascim").Value
		End If
		If IsNull6(mvarDset.Fields("PFILocalNascim").Value) Then
			mpfiLocalNascim = ""
		Else
			mpfiLocalNascim = mvarDset.Fields("PFILocalNascim").Value
		End If
		If IsNull6(mvarDset.Fields("PFIEstadoNascim").Value) Then
			mpfiEstadoNascim = ""
		Else
			mpfiEstadoNascim = mvarDset.Fields("PFIEstadoNascim").Value
		End If
		If IsNull6(mvarDset.Fields("PFISexo").Value) Then
			mpfiSexo = ""
		Else
			mpfiSexo = mvarDset.Fields("PFISexo").Value
		End If
		If IsNull6(mvarDset.Fields("PFIEstadoCivil").Value) Then
			mpfiEstadoCivil = ""
		Else
			mpfiEstadoCivil = mvarDset.Fields("PFIEstadoCivil").Value
		End If
		If IsNull6(mvarDset.Fields("PFINacionalidade").Value) Then
			mpfiNacionalidade = ""
		Else
			mpfiNacionalidade = mvarDset.Fields("PFINacionalidade").Value
		End If
		
		' Identity document group: number, issue date, issuing body and state, each defaulting to
		' "" independently, so one group can be partly filled.
		If IsNull6(mvarDset.Fields("PFIDINumero").Value) Then
			mpfiDINumero = ""
		Else
			mpfiDINumero = mvarDset.Fields("PFIDINumero").Value
		End If
		If IsNull6(mvarDset.Fields("PFIDIDtEmissao").Value) Then
			mpfiDIDtEmissao = ""
		Else
			mpfiDIDtEmissao = mvarDset.Fields("PFIDIDtEmissao").Value
		End If
		If IsNull6(mvarDset.Fields("PFIDIOrgaoEmissor").Value) Then
			mpfiDIOrgaoEmissor = ""
		Else
			mpfiDIOrgaoEmissor = mvarDset.Fields("PFIDIOrgaoEmissor").Value
		End If
		If IsNull6(mvarDset.Fields("PFIDIEstado").Value) Then
			mpfiDIEstado = ""
		Else
			mpfiDIEstado = mvarDset.Fields("PFIDIEstado").Value
		End If
		
		' The CPF value is copied whole, with no splitting of number and check digit.
		If IsNull6(mvarDset.Fields("PFICPFNumeroDigito").Value) Then
			mpfiCPFNumeroDigito = ""
		Else
			mpfiCPFNumeroDigito = mvarDset.Fields("PFICPFNumeroDigito").Value
		End If
		
		' Voter registration group; a null in any one column leaves only that member empty.
		If IsNull6(mvarDset.Fields("PFITENumero").Value) Then
			mpfiTENumero = ""
		Else
			mpfiTENumero = mvarDset.Fields("PFITENumero").Value
		End If
		If IsNull6(mvarDset.Fields("PFITEZona").Value) Then
			mpfiTEZona = ""
		Else
			mpfiTEZona = mvarDset.Fields("PFITEZona").Value
		End If
		If IsNull6(mvarDset.Fields("PFITESecao").Value) Then
			mpfiTESecao = ""
		Else
			mpfiTESecao = mvarDset.Fields("PFITESecao").Value
		End If
		If IsNull6(mvarDset.Fields("PFITEDtEmissao").Value) Then
			mpfiTEDtEmissao = ""
		Else
			mpfiTEDtEmissao = mvarDset.Fields("PFITEDtEmissao").Value
		End If
		If IsNull6(mvarDset.Fields("PFITEEstado").Value) Then
			mpfiTEEstado = ""
		Else
			mpfiTEEstado = mvarDset.Fields("PFITEEstado").Value
		End If
		
		' Military document group; the dispensation type is kept as text here, not as a number.
		If IsNull6(mvarDset.Fields("PFICMNumero").Value) Then
			mpfiCMNumero = ""
		Else
			mpfiCMNumero = mvarDset.Fields("PFICMNumero").Value
		End If
		If IsNull6(mvarDset.Fields("PFICMEspecie").Value) Then
			mpfiCMEspecie = ""
		Else
			mpfiCMEspecie = mvarDset.Fields("PFICMEspecie").Value
		End If
		If IsNull6(mvarDset.Fields("PFICMCategoria").Value) Then
			mpfiCMCategoria = ""
		Else
			mpfiCMCategoria = mvarDset.Fields("PFICMCategoria").Value
		End If
		If IsNull6(mvarDset.Fields("PFICMTpDispensa").Value) Then
			mpfiCMTpDispensa = ""
		Else
			mpfiCMTpDispensa = mvarDset.Fields("PFICMTpDispensa").Value
		End If
		If IsNull6(mvarDset.Fields("PFICMDtEmissao").Value) Then
			mpfiCMDtEmissao = ""
		Else
			mpfiCMDtEmissao = mvarDset.Fields("PFICMDtEmissao").Value
		End If
		If IsNull6(mvarDset.Fields("PFICMEstado").Value) Then
			mpfiCMEstado = ""
		Else
			mpfiCMEstado = mvarDset.Fields("PFICMEstado").Value
		End If
		
		' Profession and professional council data; council name, region and abbreviation are read
		' as separate columns with no consistency check between them.
		If IsNull6(mvarDset.Fields("PFIProfissao").Value) Then
			mpfiProfissao = ""
		Else
			mpfiProfissao = mvarDset.Fields("PFIProfissao").Value
		End If
		If IsNull6(mvarDset.Fields("PFIProfisNomeConselho").Value) Then
			mpfiProfisNomeConselho = ""
		Else
			mpfiProfisNomeConselho = mvarDset.Fields("PFIProfisNomeConselho").Value
		End If
		If IsNull6(mvarDset.Fields("PFIProfisRegiaoConselho").Value) Then
			mpfiProfisRegiaoConselho = ""
		Else
			mpfiProfisRegiaoConselho = mvarDset.Fields("PFIProfisRegiaoConselho").Value
		End If
		If IsNull6(mvarDset.Fields("PFIProfisSiglaConselho").Value) Then
			mpfiProfisSiglaConselho = ""
		Else
			mpfiProfisSiglaConselho = mvarDset.Fields("PFIProfisSiglaConselho").Value
		End If
		If IsNull6(mvarDset.Fields("PFINroRegProfis").Value) Then
			mpfiNroRegProfis = ""
		Else
			mpfiNroRegProfis = mvarDset.Fields("PFINroRegProfis").Value
		End If
		
		' PIS group, including the bank code and description, which are read independently of each
		' other.
		If IsNull6(mvarDset.Fields("PFIPISNumeroDigito").Value) Then
			mpfiPISNumeroDigito = ""
		Else
			mpfiPISNumeroDigito = mvarDset.Fields("PFIPISNumeroDigito").Value
		End If
		If IsNull6(mvarDset.Fields("PFIPISDtCadastram").Value) Then
			mpfiPISDtCadastram = ""
		Else
			mpfiPISDtCadastram = mvarDset.Fields("PFIPISDtCadastram").Value
		End If
		If IsNull6(mvarDset.Fields("PFIPISCodBanco").Value) Then
			mpfiPISCodBanco = ""
		Else
			mpfiPISCodBanco = mvarDset.Fields("PFIPISCodBanco").Value
		End If
		If IsNull6(mvarDset.Fields("PFIPISDescrBanco").Value) Then
			mpfiPISDescrBanco = ""
		Else
			mpfiPISDescrBanco = mvarDset.Fields("PFIPISDescrBanco").Value
		End If
		
		' Work card group. Its expiry date comes later with the foreigner columns, not in this
		' block.
		If IsNull6(mvarDset.Fields("PFICTPSNumero").Value) Then
			mpfiCTPSNumero = ""
		Else
			mpfiCTPSNumero = mvarDset.Fields("PFICTPSNumero").Value
		End If
		If IsNull6(mvarDset.Fields("PFICTPSSerie").Value) Then
			mpfiCTPSSerie = ""
		Else
			mpfiCTPSSerie = mvarDset.Fields("PFICTPSSerie").Value
		End If
		If IsNull6(mvarDset.Fields("PFICTPSDtEmissao").Value) Then
			mpfiCTPSDtEmissao = ""
		Else
			mpfiCTPSDtEmissao = mvarDset.Fields("PFICTPSDtEmissao").Value
		End If
		If IsNull6(mvarDset.Fields("PFICTPSEstado").Value) Then
			mpfiCTPSEstado = ""
		Else
			mpfiCTPSEstado = mvarDset.Fields("PFICTPSEstado").Value
		End If
		
		If IsNull6(mvarDset.Fields("PFIGrauInstrucao").Value) Then
			mpfiGrauInstrucao = ""
		Else
			mpfiGrauInstrucao = mvarDset.Fields("PFIGrauInstrucao").Value
		End If
		
		' Driving licence number, category and expiry; the issuer and the first-licence date are
		' read further down with the ES columns.
		If IsNull6(mvarDset.Fields("PFICNHNumero").Value) Then
			mpfiCNHNumero = ""
		Else
			mpfiCNHNumero = mvarDset.Fields("PFICNHNumero").Value
		End If
		If IsNull6(mvarDset.Fields("PFICNHCategoria").Value) Then
			mpfiCNHCategoria = ""
		Else
			mpfiCNHCategoria = mvarDset.Fields("PFICNHCategoria").Value
		End If
		If IsNull6(mvarDset.Fields("PFICNHDtVencimento").Value) Then
			mpfiCNHDtVencimento = ""
		Else
			mpfiCNHDtVencimento = mvarDset.Fields("PFICNHDtVencimento").Value
		End If
		
		' Blood type and donation data.
		If IsNull6(mvarDset.Fields("PFITpFtrSangue").Value) Then
			mpfiTpFtrSangue = ""
		Else
			mpfiTpFtrSangue = mvarDset.Fields("PFITpFtrSangue").Value
		End If
		' Flag-like columns such as this one default to 0 instead of "", so the members receive a
		' number when the column is null.
		If IsNull6(mvarDset.Fields("PFIDoador").Value) Then
			mpfiDoador = 0
		Else
			mpfiDoador = mvarDset.Fields("PFIDoador").Value
		End If
		If IsNull6(mvarDset.Fields("PFIDataUltimaDoacao").Value) Then
			mpfiDataUltimaDoacao = ""
		Else
			mpfiDataUltimaDoacao = mvarDset.Fields("PFIDataUltimaDoacao").Value
		End If
		
		' Foreigner-specific columns: card and registration numbers default to "", while the
		' naturalised, visa type and married-to-a-Brazilian indicators default to 0.
		If IsNull6(mvarDset.Fields("PFIEstrangCartNro").Value) Then
			mpfiEstrangCartNro = ""
		Else
			mpfiEstrangCartNro = mvarDset.Fields("PFIEstrangCartNro").Value
		End If
		If IsNull6(mvarDset.Fields("PFIEstrangRENro").Value) Then
			mpfiEstrangRENro = ""
		Else
			mpfiEstrangRENro = mvarDset.Fields("PFIEstrangRENro").Value
		End If
		' Naturalisation indicator; 0 is also what a null produces, so a null cannot be told apart
		' from a stored 0 afterwards.
		If IsNull6(mvarDset.Fields("PFINaturalizado").Value) Then
			mpfiNaturalizado = 0
		Else
			mpfiNaturalizado = mvarDset.Fields("PFINaturalizado").Value
		End If
		If IsNull6(mvarDset.Fields("PFIDecreto").Value) Then
			mpfiDecreto = ""
		Else
			mpfiDecreto = mvarDset.Fields("PFIDecreto").Value
		End If
		' Visa type is numeric, so it falls back to 0 rather than "".
		If IsNull6(mvarDset.Fields("PFITpVisto").Value) Then
			mpfiTpVisto = 0
		Else
			mpfiTpVisto = mvarDset.Fields("PFITpVisto").Value
		End If
		If IsNull6(mvarDset.Fields("PFIVenctoVisto").Value) Then
			mpfiVenctoVisto = ""
		Else
			mpfiVenctoVisto = mvarDset.Fields("PFIVenctoVisto").Value
		End If
		If IsNull6(mvarDset.Fields("PFIVenctoCTPS").Value) Then
			mpfiVenctoCTPS = ""
		Else
			mpfiVenctoCTPS = mvarDset.Fields("PFIVenctoCTPS").Value
		End If
		If IsNull6(mvarDset.Fields("PFIVenctoDI").Value) Then
			mpfiVenctoDI = ""
		Else
			mpfiVenctoDI = mvarDset.Fields("PFIVenctoDI").Value
		End If
		If IsNull6(mvarDset.Fields("PFICasadoBras").Value) Then
			mpfiCasadoBras = 0
		Else
			mpfiCasadoBras = mvarDset.Fields("PFICasadoBras").Value
		End If
		If IsNull6(mvarDset.Fields("PFIDtChegada").Value) Then
			mpfiDtChegada = ""
		Else
			mpfiDtChegada = mvarDset.Fields("PFIDtChegada").Value
		End If
		
		' Height and weight default to 0 when null, and otherwise go through
		' CRCPesLib.oDll.CR_fFormataValor rather than direct assignment.
		If IsNull6(mvarDset.Fields("PFIFisAltura").Value) Then
			mpfiFisAltura = 0
		Else
			' The library formatting call receives the raw field value; its result is what ends up
			' in the member.
			mpfiFisAltura = CRCPesLib.oDll.CR_fFormataValor(mvarDset.Fields("PFIFisAltura").Value)
		End If
		If IsNull6(mvarDset.Fields("PFIFisPeso").Value) Then
			mpfiFisPeso = 0
		Else
			mpfiFisPeso = CRCPesLib.oDll.CR_fFormataValor(mvarDset.Fields("PFIFisPeso").Value)
		End If
		
		' Physical description text columns with "" as the null default.
		If IsNull6(mvarDset.Fields("PFIFisCorCabelo").Value) Then
			mpfiFisCorCabelo = ""
		Else
			mpfiFisCorCabelo = mvarDset.Fields("PFIFisCorCabelo").Value
		End If
		If IsNull6(mvarDset.Fields("PFIFisCorOlhos").Value) Then
			mpfiFisCorOlhos = ""
		Else
			mpfiFisCorOlhos = mvarDset.Fields("PFIFisCorOlhos").Value
		End If
		
		' Manequim is assigned directly, unlike the shoe size below, which goes through the same
		' formatting call as height and weight.
		If IsNull6(mvarDset.Fields("PFIManequim").Value) Then
			mpfiManequim = 0
		Else
			mpfiManequim = mvarDset.Fields("PFIManequim").Value
		End If
		' Shoe size is handled like height and weight: 0 on null, otherwise passed to
		' CR_fFormataValor.
		If IsNull6(mvarDset.Fields("PFINumeroCalcado").Value) Then
			mpfiNumeroCalcado = 0
		Else
			mpfiNumeroCalcado = CRCPesLib.oDll.CR_fFormataValor(mvarDset.Fields("PFINumeroCalcado").Value)
		End If
		' No IsNull6 test here. The & operator makes a string that starts with "0", so a stored 5
		' becomes "05", which converts back to 5 when the member is numeric, and an empty value
		' leaves just "0".
		mpfiDeficFisico = 0 & mvarDset.Fields("PFIDeficFisico").Value
		' Shirt number combines both styles: the null test gives 0, and a present value is still
		' prefixed with "0" and concatenated before assignment.
		If IsNull6(mvarDset.Fields("PFINroCamisa").Value) Then
			mPFINroCamisa = 0
		Else
			' For example, a stored 42 becomes "042" and then converts back to 42 if mPFINroCamisa
			' is numeric.
			mPFINroCamisa = 0 & mvarDset.Fields("PFINroCamisa").Value
		End If
		' Smoker indicator with a numeric default of 0.
		If IsNull6(mvarDset.Fields("PFIFumante").Value) Then
			mpfiFumante = 0
		Else
			mpfiFumante = mvarDset.Fields("PFIFumante").Value
		End If
		If IsNull6(mvarDset.Fields("PFITipoDeficiencia").Value) Then
			mpfiTipoDeficiencia = ""
		Else
			mpfiTipoDeficiencia = mvarDset.Fields("PFITipoDeficiencia").Value
		End If
		
		' These six description columns come from the recordset's joined or computed columns
		' rather than PFI columns. They are read without IsNull6, and concatenating with "" makes
		' the result a string in place of the explicit test.
		mpfiDenomNacion = "" & mvarDset.Fields("NCOL").Value
		mpfiDenomNacMae = "" & mvarDset.Fields("NMAE").Value
		mpfiDenomNacPai = "" & mvarDset.Fields("NPAI").Value
		mpfiDenomGInstr = "" & mvarDset.Fields("GINST").Value
		mpfiDenomEstCiv = "" & mvarDset.Fields("ECIV").Value
		mpfiDenomTipoDefic = "" & mvarDset.Fields("TIPODEFIC").Value
		
		' Health card, live-birth declaration and civil identity registration numbers, each
		' defaulting to "".
		If IsNull6(mvarDset.Fields("PFINroCartNacSaude").Value) Then
			mpfiNroCartNacSaude = ""
		Else
			mpfiNroCartNacSaude = mvarDset.Fields("PFINroCartNacSaude").Value
		End If
		If IsNull6(mvarDset.Fields("PFINroDeclNascVivo").Value) Then
			mpfiNroDeclNascVivo = ""
		Else
			mpfiNroDeclNascVivo = mvarDset.Fields("PFINroDeclNascVivo").Value
		End If
		If IsNull6(mvarDset.Fields("PFINroRegIdentCivil").Value) Then
			mpfiNroRegIdentCivil = ""
		Else
			mpfiNroRegIdentCivil = mvarDset.Fields("PFINroRegIdentCivil").Value
		End If
		
		' The ES-prefixed columns are named with a lowercase "pfi" prefix and follow the same
		' rule: "" for text and dates, 0 for indicators.
		If IsNull6(mvarDset.Fields("pfiESNascCodMunicipio").Value) Then
			mpfiESNascCodMunicipio = ""
		Else
			mpfiESNascCodMunicipio = mvarDset.Fields("pfiESNascCodMunicipio").Value
		End If
		If IsNull6(mvarDset.Fields("pfiESNascCodPaisNascto").Value) Then
			mpfiESNascCodPaisNascto = ""
		Else
			mpfiESNascCodPaisNascto = mvarDset.Fields("pfiESNascCodPaisNascto").Value
		End If
		If IsNull6(mvarDset.Fields("pfiESRICOrgaoEmissor").Value) Then
			mpfiESRICOrgaoEmissor = ""
		Else
			mpfiESRICOrgaoEmissor = mvarDset.Fields("pfiESRICOrgaoEmissor").Value
		End If
		If IsNull6(mvarDset.Fields("pfiESRICDtExpedicao").Value) Then
			mpfiESRICDtExpedicao = ""
		Else
			mpfiESRICDtExpedicao = mvarDset.Fields("pfiESRICDtExpedicao").Value
		End If
		If IsNull6(mvarDset.Fields("pfiESRNEOrgaoEmissor").Value) Then
			mpfiESRNEOrgaoEmissor = ""
		Else
			mpfiESRNEOrgaoEmissor = mvarDset.Fields("pfiESRNEOrgaoEmissor").Value
		End If
		If IsNull6(mvarDset.Fields("pfiESRNEDtExpedicao").Value) Then
			mpfiESRNEDtExpedicao = ""
		Else
			mpfiESRNEDtExpedicao = mvarDset.Fields("pfiESRNEDtExpedicao").Value
		End If
		If IsNull6(mvarDset.Fields("pfiESOCDtExpedicao").Value) Then
			mpfiESOCDtExpedicao = ""
		Else
			mpfiESOCDtExpedicao = mvarDset.Fields("pfiESOCDtExpedicao").Value
		End If
		If IsNull6(mvarDset.Fields("pfiESOCDtValidade").Value) Then
			mpfiESOCDtValidade = ""
		Else
			mpfiESOCDtValidade = mvarDset.Fields("pfiESOCDtValidade").Value
		End If
		If IsNull6(mvarDset.Fields("pfiESCNHOrgaoEmissor").Value) Then
			mpfiESCNHOrgaoEmissor = ""
		Else
			mpfiESCNHOrgaoEmissor = mvarDset.Fields("pfiESCNHOrgaoEmissor").Value
		End If
		If IsNull6(mvarDset.Fields("pfiESCNHDtExpedicao").Value) Then
			mpfiESCNHDtExpedicao = ""
		Else
			mpfiESCNHDtExpedicao = mvarDset.Fields("pfiESCNHDtExpedicao").Value
		End If
		' Own-home and FGTS-use indicators default to 0, so a null reads the same as "no".
		If IsNull6(mvarDset.Fields("pfiESResidenciaPropria").Value) Then
			mpfiESResidenciaPropria = 0
		Else
			mpfiESResidenciaPropria = mvarDset.Fields("pfiESResidenciaPropria").Value
		End If
		If IsNull6(mvarDset.Fields("pfiESRecursoFGTS").Value) Then
			mpfiESRecursoFGTS = 0
		Else
			mpfiESRecursoFGTS = mvarDset.Fields("pfiESRecursoFGTS").Value
		End If
		If IsNull6(mvarDset.Fields("pfiESEstrDtNaturalizacao").Value) Then
			mpfiESEstrDtNaturalizacao = ""
		Else
			mpfiESEstrDtNaturalizacao = mvarDset.Fields("pfiESEstrDtNaturalizacao").Value
		End If
		If IsNull6(mvarDset.Fields("pfiESEstrFilhosBr").Value) Then
			mpfiESEstrFilhosBr = 0
		Else
			mpfiESEstrFilhosBr = mvarDset.Fields("pfiESEstrFilhosBr").Value
		End If
		' Each disability type has its own indicator, defaulting to 0. Setting one does not affect
		' the others or PFIDeficFisico read above.
		If IsNull6(mvarDset.Fields("pfiESDeficDeMotora").Value) Then
			mpfiESDeficDeMotora = 0
		Else
			mpfiESDeficDeMotora = mvarDset.Fields("pfiESDeficDeMotora").Value
		End If
		If IsNull6(mvarDset.Fields("pfiESDeficDeVisual").Value) Then
			mpfiESDeficDeVisual = 0
		Else
			mpfiESDeficDeVisual = mvarDset.Fields("pfiESDeficDeVisual").Value
		End If
		If IsNull6(mvarDset.Fields("pfiESDeficDeAuditiva").Value) Then
			mpfiESDeficDeAuditiva = 0
		Else
			mpfiESDeficDeAuditiva = mvarDset.Fields("pfiESDeficDeAuditiva").Value
		End If
		If IsNull6(mvarDset.Fields("pfiESDeficReabilitado").Value) Then
			mpfiESDeficReabilitado = 0
		Else
			mpfiESDeficReabilitado = mvarDset.Fields("pfiESDeficReabilitado").Value
		End If
		' The free-text disability note defaults to "", unlike the neighbouring numeric
		' indicators.
		If IsNull6(mvarDset.Fields("pfiESDeficObservacao").Value) Then
			mpfiESDeficObservacao = ""
		Else
			mpfiESDeficObservacao = mvarDset.Fields("pfiESDeficObservacao").Value
		End If
		If IsNull6(mvarDset.Fields("pfiESDeficDeMental").Value) Then
			mpfiESDeficDeMental = 0
		Else
			mpfiESDeficDeMental = mvarDset.Fields("pfiESDeficDeMental").Value
		End If
		If IsNull6(mvarDset.Fields("pfiESDeficDeIntelectual").Value) Then
			mpfiESDeficDeIntelectual = 0
		Else
			mpfiESDeficDeIntelectual = mvarDset.Fields("pfiESDeficDeIntelectual").Value
		End If
		If IsNull6(mvarDset.Fields("pfiESCNHDtPrimHabilitacao").Value) Then
			mpfiESCNHDtPrimHabilitacao = ""
		Else
			mpfiESCNHDtPrimHabilitacao = mvarDset.Fields("pfiESCNHDtPrimHabilitacao").Value
		End If
		If IsNull6(mvarDset.Fields("pfiESCNHEstadoEmissor").Value) Then
			mpfiESCNHEstadoEmissor = ""
		Else
			mpfiESCNHEstadoEmissor = mvarDset.Fields("pfiESCNHEstadoEmissor").Value
		End If

		' Foreigner classification and residence-time fields default to 0 when null, since the
		' code treats them as numbers.
		If IsNull6(mvarDset.Fields("pfiESEstrClassifCond").Value) Then
			mpfiESEstrClassifCond = 0
		Else
			mpfiESEstrClassifCond = mvarDset.Fields("pfiESEstrClassifCond").Value
		End If

		If IsNull6(mvarDset.Fields("pfiESEstrTmpResid").Value) Then
			mpfiESEstrTmpResid = 0
		Else
			mpfiESEstrTmpResid = mvarDset.Fields("pfiESEstrTmpResid").Value
		End If

		' Social name and union category code are text and fall back to "".
		If IsNull6(mvarDset.Fields("pfiNomeSocial").Value) Then
			mpfiNomeSocial = ""
		Else
			mpfiNomeSocial = mvarDset.Fields("pfiNomeSocial").Value
		End If
		If IsNull6(mvarDset.Fields("pfiCodSindCategProf").Value) Then
			mpfiCodSindCategProf = ""
		Else
			mpfiCodSindCategProf = mvarDset.Fields("pfiCodSindCategProf").Value
		End If
		
		' Padrão ESocial: campos para dados de incapacidade física ou mental -> Ini
		If IsNull6(mvarDset.Fields("pfiESIncFisMen").Value) Then
			' Incapacity indicator defaults to 0; its date below defaults to "", independent of
			' whether the indicator is set.
			mpfiESIncFisMen = 0
		Else
			mpfiESIncFisMen = mvarDset.Fields("pfiESIncFisMen").Value
		End If
		' The incapacity date is read even when the indicator is 0, so the two members are not
		' forced to agree.
		If IsNull6(mvarDset.Fields("pfiESDtIncFisMen").Value) Then
			mpfiESDtIncFisMen = ""
		Else
			mpfiESDtIncFisMen = mvarDset.Fields("pfiESDtIncFisMen").Value
		End If
		
		' 0 is set only after the last column is read, so a caller seeing 0 knows every column
		' above was copied without error.
		mvarRetorno = 0
		Exit Sub
		
' Reached from any error after the On Error statement. The error number and description are shown
' through the shared error object before the method returns.
CR_ErroLabel: 
		
		' The last argument passes 0, and the label identifies this method in the message shown to
		' the user.
		CRCPesLib.oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (MoveDadosPFI)", 0)
		' 2 marks a failed copy, distinct from the 1 used when there was no row to copy, so
		' callers can react differently to each.
		mvarRetorno = 2
		Exit Sub
		Resume
		
	End Sub
End Class
