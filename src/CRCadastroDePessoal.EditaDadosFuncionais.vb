Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods

Partial Public Class CRCadastroDePessoal
	
	'----------------------------------------
	Public Sub CR_EditaDadosFuncionais()
		' Saves the mpfu and mpff members for mvarCodPessoa into PESSOA_FUNC and PESSOA_FIS_FUNC
		' inside one transaction. mvarRetorno ends as 0 on success and 2 on any failure. Runtime
		' errors go to LocalError, which reports the error, rolls back any open transaction and
		' resumes at ReleaseObjects.
		On Error GoTo LocalError
		
		Dim sSql As String
		' R1 is reused first for the PESSOA_FUNC lookup and then for the PESSOA_FIS_FUNC lookup,
		' and it is closed after each.
		Dim R1 As ADODB.Recordset
		Dim mFoiExecutado As Boolean
		Dim mExistePessoaFis As Boolean
		Dim mExisteRec As Short
		
		
		Dim mEstaNaTransacao As Boolean
		
		
		' Starts False so that an error raised before BeginTrans reaches LocalError without
		' calling RollbackTrans.
		mEstaNaTransacao = False
		
		sSql = ""
		
		' Returns with mvarRetorno = 2 and no database access if the object was never initialized.
		If Not mvarInicializado Then
			' Error 1005 is the same code CR_GetProxMatricula uses for this state, so CR_Conecta
			' must have succeeded before this method is called.
			CRCPesLib.oErro.CR_ExibeErros(1005, "", vbCritical, "CRCadPes (EditaDadosFuncionais)", 1)
			mvarRetorno = 2
			Exit Sub
		End If
		
		' A person code of zero or below is rejected before any query runs.
		If mvarCodPessoa < 1 Then
			' Example: a failed CR_GetProxMatricula can leave mvarCodPessoa at -1 from fGeraUID,
			' and that value stops here before any query runs.
			CRCPesLib.oErro.CR_ExibeErros(1034, "", vbCritical, "CRCadPes (EditaDadosFuncionais)", 1)
			mvarRetorno = 2
			Exit Sub
		End If
		
		'Verificar se o registro de funcionario de pessoa já
		'existe, se for o caso so um UPDATE, caso contrário, um INSERT
		sSql = "SELECT * FROM PESSOA_FUNC"
		' Example: mvarCodPessoa 42 gives SELECT * FROM PESSOA_FUNC WHERE pfuCodPessoa = %42
		' before translation. Only whether a row comes back is used, not its contents.
		sSql = sSql & " WHERE "
		sSql = sSql & " pfuCodPessoa = %" & mvarCodPessoa
		' When translation fails, the message and the generated SQL are shown and mvarRetorno
		' becomes 2. No transaction is open yet, so the method only releases objects.
		If CRCPesLib.oSql.CR_Traduz(sSql, False) Then
			R1 = mvarCn.Execute(CRCPesLib.oSql.CR_SQLGerado, , 0)
		Else
			CRCPesLib.oErro.CR_ExibeErros(1019, CRCPesLib.oSql.CR_MsgErro & vbCrLf & CRCPesLib.oSql.CR_SQLGerado, vbCritical, "CRCadPes (EditaDadosFuncionais)", 1)
			mvarRetorno = 2
			GoTo ReleaseObjects
		End If
		' mExisteRec is 1 when no PESSOA_FUNC row exists for the person and 0 when one does. A
		' value of 1 selects the INSERT branches below for both tables, and 0 selects the UPDATE
		' branches.
		If R1.EOF Then
			mExisteRec = 1
		Else
			mExisteRec = 0
		End If
		' Closed before R1 is reused for the second lookup.
		R1.Close()
		
		sSql = "SELECT * FROM PESSOA_FIS_FUNC"
		sSql = sSql & " WHERE "
		sSql = sSql & " pffCodPessoa =%" & mvarCodPessoa
		If CRCPesLib.oSql.CR_Traduz(sSql, False) Then
			' Like the first lookup, this runs outside any transaction, so a failure here leaves
			' nothing to undo.
			R1 = mvarCn.Execute(CRCPesLib.oSql.CR_SQLGerado, , 0)
		Else
			CRCPesLib.oErro.CR_ExibeErros(1019, CRCPesLib.oSql.CR_MsgErro & vbCrLf & CRCPesLib.oSql.CR_SQLGerado, vbCritical, "CRCadPes (EditaDadosFuncionais)", 1)
			mvarRetorno = 2
			GoTo ReleaseObjects
		End If
		' mExistePessoaFis matters only when PESSOA_FUNC already has a row.
		If R1.EOF Then
			mExistePessoaFis = False
		Else
			mExistePessoaFis = True
		End If
		
		' The lookup recordset is closed and cleared before the writes, so on the normal path
		' ReleaseObjects finds R1 as Nothing.
		R1.Close()
		R1 = Nothing
		
		
		' The transaction starts only after both lookups. Failures before this point go straight
		' to ReleaseObjects with nothing to roll back. mEstaNaTransacao tells the error paths
		' whether RollbackTrans is needed.
		mvarCn.BeginTrans()
		mEstaNaTransacao = True
		
		If mExisteRec = 1 Then
			' The column list and the VALUES list are built separately. Each value must be
			' appended at the same position as its column, so a column that is added or moved
			' needs a matching change in both lists and in both mTipoRateioProjeto branches.
			sSql = "INSERT INTO PESSOA_FUNC("
			' Counting the PESSOA_FUNC key, this list has 42 columns when mTipoRateioProjeto is 0
			' and 43 otherwise. The VALUES part below appends the same count.
			sSql = sSql & " pfuCodPessoa,"
			sSql = sSql & " pfuCodBancoPgto,"
			sSql = sSql & " pfuNroDigCCorrente,"
			sSql = sSql & " pfuTipoSalario,"
			sSql = sSql & " pfuCodRecebimento,"
			sSql = sSql & " pfuCodLotacao,"
			sSql = sSql & " pfuCodMaoObra,"
			sSql = sSql & " pfuCodCentroCusto,"
			sSql = sSql & " pfuDtInicioContrato,"
			sSql = sSql & " pfuTipoContrato,"
			sSql = sSql & " pfuMotivoContrato,"
			sSql = sSql & " pfuDtTerminoContrato,"
			sSql = sSql & " pfuCodGRPS,"
			sSql = sSql & " pfuCategTrab,"
			sSql = sSql & " pfuClasseContrib,"
			sSql = sSql & " pfuOcorrencia,"
			sSql = sSql & " pfuObservacao,pfuObservacao1,pfuObservacao2,pfuObservacao3,"
			sSql = sSql & " pfuReserva,"
			sSql = sSql & " pfuIdRecMesAnt,"
			sSql = sSql & " pfuIdRecMesAtu,"
			sSql = sSql & " pfuIdRefDissidio,"
			sSql = sSql & " pfuCodPessoaSuperv,"
			' pfuCodTime is listed only when mTipoRateioProjeto is nonzero. The VALUES part
			' repeats the same test so the column and value counts stay equal.
			If mTipoRateioProjeto = 0 Then
				sSql = sSql & " pfuDtTermProrrogContr, pfuIDFuncionario, pfuIDFuncionarioData,"
			Else
				sSql = sSql & " pfuDtTermProrrogContr, pfuCodTime, pfuIDFuncionario, pfuIDFuncionarioData,"
			End If
			sSql = sSql & " pfuRequisVaga,pfuDireitoBaixada,pfuAlojar,pfuTipoAlojamento,pfuCodAlojamento,pfuCodSubContratado, pfuTipoCCorrente,"
			' The closing parenthesis is followed directly by VALUES with no space between them.
			' The SQL stays valid because the parenthesis already separates the two tokens.
			sSql = sSql & " pfuESIndMV,pfuESIndSimples,pfuESCodCateg,pfuESGrauExp,pfuESTpContaBancaria, pfuESCodMotCtrPrazo, pfuESDesMotCtrPrazo)"
			' Value markers as used in this method: numbers follow %, text sits between $[ and ],
			' amounts follow #, and dates follow @. CR_Traduz reads the marked string and leaves
			' the resulting statement in CR_SQLGerado, which is what gets executed.
			sSql = sSql & "VALUES ("
			' The key is the same mvarCodPessoa used in both lookups and in the PESSOA_FIS_FUNC
			' statements, so every row written in this call carries one person code.
			sSql = sSql & " %" & mvarCodPessoa
			' Example: mpfuCodBancoPgto holding X1 appends ,$[X1], which reaches CR_Traduz as a
			' text value.
			sSql = sSql & ",$[" & mpfuCodBancoPgto & "]"
			sSql = sSql & ",$[" & mpfuNroDigCCorrente & "]"
			sSql = sSql & ",$[" & mpfuTipoSalario & "]"
			sSql = sSql & ",$[" & mpfuCodRecebimento & "]"
			sSql = sSql & ",$[" & mpfuCodLotacao & "]"
			sSql = sSql & ",$[" & mpfuCodMaoObra & "]"
			sSql = sSql & ",$[" & mpfuCodCentroCusto & "]"
			' A date that IsDate6 does not accept is stored as NULL rather than rejected. Every
			' optional date below follows the same rule.
			If Not IsDate6(mpfuDtInicioContrato) Then
				sSql = sSql & ",NULL"
			Else
				' The @ marker is followed by the member's text form, so turning it into the
				' database's date literal is left to CR_Traduz.
				sSql = sSql & ",@" & mpfuDtInicioContrato
			End If
			sSql = sSql & ",$[" & mpfuTipoContrato & "]"
			sSql = sSql & ",$[" & mpfuMotivoContrato & "]"
			If Not IsDate6(mpfuDtTerminoContrato) Then
				sSql = sSql & ",NULL"
			Else
				sSql = sSql & ",@" & mpfuDtTerminoContrato
			End If
			' Numeric members use the % marker with no closing bracket. Example: mpfuCodGRPS 5
			' appends ,%5.
			sSql = sSql & ",%" & mpfuCodGRPS
			sSql = sSql & ",$[" & mpfuCategTrab & "]"
			sSql = sSql & ",$[" & mpfuClasseContrib & "]"
			sSql = sSql & ",$[" & mpfuOcorrencia & "]"
			' The member names are shifted one step from the column names: mpfuObservacao1 goes to
			' pfuObservacao, and so on up to mpfuObservacao4 into pfuObservacao3. pfuReserva is
			' always written as NULL.
			sSql = sSql & ",$[" & mpfuObservacao1 & "],$[" & mpfuObservacao2 & "],$[" & mpfuObservacao3 & "],$[" & mpfuObservacao4 & "],NULL"
			sSql = sSql & ",%" & mpfuIdRecMesAnt
			sSql = sSql & ",%" & mpfuIdRecMesAtu
			sSql = sSql & ",%" & mpfuIdRefDissidio
			sSql = sSql & ",%" & mpfuCodPessoaSuperv
			If mTipoRateioProjeto = 0 Then
				If Not IsDate6(mpfuDtTermProrrogContr) Then
					sSql = sSql & ",NULL"
				Else
					sSql = sSql & ",@" & mpfuDtTermProrrogContr
				End If
				
				' In this branch pfuIDFuncionario follows the extension date directly, matching
				' the three-column form of the list chosen above.
				sSql = sSql & ",$[" & mpfuIDFuncionario & "]"
				If Not IsDate6(mpfuIDFuncionarioData) Then
					sSql = sSql & ",NULL"
				Else
					sSql = sSql & ",@" & mpfuIDFuncionarioData
				End If
				
			Else
				
				If Not IsDate6(mpfuDtTermProrrogContr) Then
					sSql = sSql & ",NULL"
				Else
					sSql = sSql & ",@" & mpfuDtTermProrrogContr
				End If
				' pfuCodTime sits between the extension date and pfuIDFuncionario, the same place
				' it takes in the four-column form of the list.
				sSql = sSql & ",$[" & mpfuCodTime & "]"
				sSql = sSql & ",$[" & mpfuIDFuncionario & "]"
				If Not IsDate6(mpfuIDFuncionarioData) Then
					sSql = sSql & ",NULL"
				Else
					sSql = sSql & ",@" & mpfuIDFuncionarioData
				End If
				
				
			End If
			' These seven values match pfuRequisVaga through pfuTipoCCorrente in the column list.
			' They mix % numbers and $[ texts in the column order, so each marker must stay with
			' its column. Example: 1, 0 and 1 followed by A, B and C append
			' ,%1,%0,%1,$[A],$[B],$[C].
			sSql = sSql & ",%" & mpfuRequisVaga
			sSql = sSql & ",%" & mpfuDireitoBaixada
			sSql = sSql & ",%" & mpfuAlojar
			sSql = sSql & ",$[" & mpfuTipoAlojamento & "]"
			sSql = sSql & ",$[" & mpfuCodAlojamento & "]"
			sSql = sSql & ",$[" & mpfuCodSubContratado & "]"
			sSql = sSql & ",%" & mpfuTipoCCorrente
			
			' The pfuES values close the list, and the last one also closes the VALUES
			' parenthesis.
			sSql = sSql & ",%" & mpfuESIndMV
			sSql = sSql & ",%" & mpfuESIndSimples
			sSql = sSql & ",$[" & mpfuESCodCateg & "]"
			sSql = sSql & ",%" & mpfuESGrauExp
			sSql = sSql & ",%" & mpfuESTpContaBancaria
			
			sSql = sSql & ",$[" & mpfuESCodMotCtrPrazo & "]"
			sSql = sSql & ",$[" & mpfuESDesMotCtrPrazo & "])"
		Else
			'UPDATE
			sSql = "UPDATE PESSOA_FUNC SET "
			' The SET list starts without a leading comma, and every later item begins with one,
			' so a new column must follow that pattern. pfuCodPessoa is not in the list because it
			' is the key tested in the WHERE clause.
			sSql = sSql & " pfuCodBancoPgto =$[" & mpfuCodBancoPgto & "]"
			sSql = sSql & ",pfuNroDigCCorrente =$[" & mpfuNroDigCCorrente & "]"
			sSql = sSql & ",pfuTipoSalario =$[" & mpfuTipoSalario & "]"
			sSql = sSql & ",pfuCodRecebimento =$[" & mpfuCodRecebimento & "]"
			sSql = sSql & ",pfuCodLotacao =$[" & mpfuCodLotacao & "]"
			sSql = sSql & ",pfuCodMaoObra =$[" & mpfuCodMaoObra & "]"
			sSql = sSql & ",pfuCodCentroCusto =$[" & mpfuCodCentroCusto & "]"
			' Same date rule as the INSERT. In an update this means an empty or invalid member
			' erases a date already stored for the person.
			If Not IsDate6(mpfuDtInicioContrato) Then
				sSql = sSql & ",pfuDtInicioContrato = NULL"
			Else
				sSql = sSql & ",pfuDtInicioContrato =@" & mpfuDtInicioContrato
			End If
			sSql = sSql & ",pfuTipoContrato =$[" & mpfuTipoContrato & "]"
			sSql = sSql & ",pfuMotivoContrato =$[" & mpfuMotivoContrato & "]"
			If Not IsDate6(mpfuDtTerminoContrato) Then
				sSql = sSql & ",pfuDtTerminoContrato = NULL"
			Else
				sSql = sSql & ",pfuDtTerminoContrato =@" & mpfuDtTerminoContrato
			End If
			' The UPDATE writes the same PESSOA_FUNC columns as the INSERT, except the key, and it
			' writes pfuCodTime only when mTipoRateioProjeto is nonzero.
			sSql = sSql & ",pfuCodGRPS =%" & mpfuCodGRPS
			sSql = sSql & ",pfuCategTrab =$[" & mpfuCategTrab & "]"
			sSql = sSql & ",pfuClasseContrib =$[" & mpfuClasseContrib & "]"
			sSql = sSql & ",pfuOcorrencia =$[" & mpfuOcorrencia & "]"
			' Same shifted mapping as the INSERT: mpfuObservacao1 goes into pfuObservacao, up to
			' mpfuObservacao4 into pfuObservacao3.
			sSql = sSql & ",pfuObservacao =$[" & mpfuObservacao1 & "]"
			sSql = sSql & ",pfuObservacao1 =$[" & mpfuObservacao2 & "]"
			sSql = sSql & ",pfuObservacao2 =$[" & mpfuObservacao3 & "]"
			sSql = sSql & ",pfuObservacao3 =$[" & mpfuObservacao4 & "]"
			' Every update overwrites pfuReserva with NULL, so no value stored there survives this
			' method.
			sSql = sSql & ",pfuReserva =NULL"
			sSql = sSql & ",pfuIdRecMesAnt =%" & mpfuIdRecMesAnt
			sSql = sSql & ",pfuIdRecMesAtu =%" & mpfuIdRecMesAtu
			sSql = sSql & ",pfuIdRefDissidio =%" & mpfuIdRefDissidio
			sSql = sSql & ",pfuCodPessoaSuperv =%" & mpfuCodPessoaSuperv
			
			' Unlike the INSERT, the extension date is written once, outside the
			' mTipoRateioProjeto test, because only pfuCodTime depends on that test.
			If Not IsDate6(mpfuDtTermProrrogContr) Then
				sSql = sSql & ",pfuDtTermProrrogContr = NULL"
			Else
				sSql = sSql & ",pfuDtTermProrrogContr =@" & mpfuDtTermProrrogContr
			End If
			
			' When mTipoRateioProjeto is zero, pfuCodTime is left out of the UPDATE, so the stored
			' value stays as it was.
			If mTipoRateioProjeto <> 0 Then
				sSql = sSql & ",pfuCodTime =$[" & mpfuCodTime & "]"
			End If
			
			sSql = sSql & ",pfuIDFuncionario =$[" & mpfuIDFuncionario & "]"
			
			If Not IsDate6(mpfuIDFuncionarioData) Then
				sSql = sSql & ",pfuIDFuncionarioData = NULL"
			Else
				sSql = sSql & ",pfuIDFuncionarioData =@" & mpfuIDFuncionarioData
			End If
			
			' Here each item names its own column, so the order of the SET items does not have to
			' match the INSERT order, unlike the positional VALUES list.
			sSql = sSql & ",pfuRequisVaga =%" & mpfuRequisVaga
			sSql = sSql & ",pfuDireitoBaixada =%" & mpfuDireitoBaixada
			sSql = sSql & ",pfuAlojar =%" & mpfuAlojar
			sSql = sSql & ",pfuTipoAlojamento =$[" & mpfuTipoAlojamento & "]"
			sSql = sSql & ",pfuCodAlojamento =$[" & mpfuCodAlojamento & "]"
			sSql = sSql & ",pfuCodSubContratado =$[" & mpfuCodSubContratado & "]"
			sSql = sSql & ",pfuTipoCCorrente =%" & mpfuTipoCCorrente
			
			sSql = sSql & ",pfuESIndMV =%" & mpfuESIndMV
			sSql = sSql & ",pfuESIndSimples =%" & mpfuESIndSimples
			sSql = sSql & ",pfuESCodCateg =$[" & mpfuESCodCateg & "]"
			sSql = sSql & ",pfuESGrauExp =%" & mpfuESGrauExp
			sSql = sSql & ",pfuESTpContaBancaria =%" & mpfuESTpContaBancaria
			
			sSql = sSql & ",pfuESCodMotCtrPrazo =$[" & mpfuESCodMotCtrPrazo & "]"
			sSql = sSql & ",pfuESDesMotCtrPrazo =$[" & mpfuESDesMotCtrPrazo & "]"
			
			sSql = sSql & " WHERE "
			' The key was checked above to be at least 1. A person without a PESSOA_FUNC row never
			' reaches this branch.
			sSql = sSql & " pfuCodPessoa =%" & mvarCodPessoa
		End If
		
		' On translation failure, both the generated SQL and the input SQL are shown in message
		' boxes before the transaction is rolled back.
		If CRCPesLib.oSql.CR_Traduz(sSql, False) Then
			' The PESSOA_FUNC write runs first. Any ADO error here or in a later statement jumps
			' to LocalError, which rolls this write back with the rest because mEstaNaTransacao is
			' already True.
			mvarCn.Execute(CRCPesLib.oSql.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
		Else
			CRCPesLib.oErro.CR_ExibeErros(1019, CRCPesLib.oSql.CR_MsgErro & vbCrLf & CRCPesLib.oSql.CR_SQLGerado, vbCritical, "CRCadPes (EditaDadosFuncionais)", 1)
			MsgBox6(CRCPesLib.oSql.CR_SQLGerado, MsgBoxStyle.Critical, "Sql Gerado")
			MsgBox6(sSql, MsgBoxStyle.Critical, "Sql Entrada")
			mvarRetorno = 2
			GoTo DesfazTransacao
		End If
		
		' This branch is chosen only by the PESSOA_FUNC check. A missing PESSOA_FUNC row therefore
		' always inserts into PESSOA_FIS_FUNC too, and mExistePessoaFis is read only in the UPDATE
		' branch.
		If mExisteRec = 1 Then
			' Reached when no PESSOA_FUNC row existed, so the full PESSOA_FIS_FUNC row is written
			' with every member, not only the key.
			sSql = "INSERT INTO PESSOA_FIS_FUNC("
			sSql = sSql & " pffCodPessoa,"
			sSql = sSql & " pffCodSindicato,"
			sSql = sSql & " pffCodCargo,"
			sSql = sSql & " pffCodTabSalarial,"
			sSql = sSql & " pffDtVigTabSal,"
			sSql = sSql & " pffNivelSalarial,"
			sSql = sSql & " pffCodClasse,"
			sSql = sSql & " pffValorSalario,"
			sSql = sSql & " pffVlrSalDissidio,"
			sSql = sSql & " pffCodHorario,"
			sSql = sSql & " pffNroRegistro,"
			sSql = sSql & " pffNroChapeira,"
			sSql = sSql & " pffPerAquisitivo,"
			sSql = sSql & " pffDataInicioATS,"
			sSql = sSql & " pffDtRescisao,"
			sSql = sSql & " pffAvisoIndenizado,"
			sSql = sSql & " pffDtAvisoPrevio,"
			sSql = sSql & " pffCausaResc,"
			sSql = sSql & " pffCodMotivoSaida,"
			sSql = sSql & " pffMultiContrato,"
			sSql = sSql & " pffNroMltContr,"
			sSql = sSql & " pffIdDirigSindic,"
			sSql = sSql & " pffCodCargoSindic,"
			sSql = sSql & " pffIdIntegrCipa,"
			sSql = sSql & " pffTipoBeneficiario,"
			sSql = sSql & " pffRAISComissao,"
			sSql = sSql & " pffRAISTpVinculo,"
			sSql = sSql & " pffRAISTpAdmissao,"
			sSql = sSql & " pffRAISCausaResc,"
			sSql = sSql & " pffRAISTpSalario,"
			sSql = sSql & " pffRAISMes13Sal,"
			sSql = sSql & " pffRAISMesAdt13Sal,"
			sSql = sSql & " pffRAISNroMeses,"
			sSql = sSql & " pffRAISPartcipa,"
			sSql = sSql & " pffFGTSTpAdmissao,"
			sSql = sSql & " pffFGTSCausaResc,"
			sSql = sSql & " pffFGTSCodBanco,"
			sSql = sSql & " pffFGTSContaVinc,"
			sSql = sSql & " pffFGTSContaDigito,"
			sSql = sSql & " pffFGTSDtOpcao,"
			sSql = sSql & " pffCAGEDTpAdmissao,"
			sSql = sSql & " pffCAGEDCausaResc,"
			sSql = sSql & " pffDiasVlTransp,"
			sSql = sSql & " pffReserva,"
			sSql = sSql & " pffNroPontosBeneficio,"
			sSql = sSql & " pffRacaCor,"
			' From this column on, the names are appended without a leading space. Each earlier
			' item ends in a comma, so the list still reads correctly. The order here must match
			' the VALUES order below one for one.
			sSql = sSql & "pffESTpAdmissao,"
			sSql = sSql & "pffESIndAdmissao,"
			sSql = sSql & "pffESIndPrimeiroEmprego,"
			sSql = sSql & "pffESTpRegimeTrab,"
			sSql = sSql & "pffESTpRegimePrev,"
			sSql = sSql & "pffESNatAtividade,"
			sSql = sSql & "pffESVlrSalVariavel,"
			sSql = sSql & "pffESUnidSalVariavel,"
			sSql = sSql & "pffESProcJud,"
			sSql = sSql & "pffESOptanteFGTS,"
			
			sSql = sSql & "pffESCNPJEmpregadorAnterior,"
			sSql = sSql & "pffESMatriculaAnterior,"
			sSql = sSql & "pffESInicioVinculo,"
			sSql = sSql & "pffESObsVincAnterior,"
			
			sSql = sSql & "pffESCNPJCedente,"
			sSql = sSql & "pffESMatriculaCedente,"
			
			sSql = sSql & "pffESAdmissaoCedente,"
			sSql = sSql & "pffESInfoOnusCedente,"
			sSql = sSql & "pffESMSCategOrigem,"
			sSql = sSql & "pffESMSCNPJOrigem,"
			sSql = sSql & "pffESMSDtAdmissaoOrigem,"
			sSql = sSql & "pffESMSMatricOrigem,"
			
			sSql = sSql & "pffESESNatEstagio,"
			sSql = sSql & "pffESESNivEstagio,"
			sSql = sSql & "pffESESAreaAtuacao,"
			sSql = sSql & "pffESESNrApolice,"
			sSql = sSql & "pffESESVlrBolsa,"
			sSql = sSql & "pffESESDtPrevistaTermino,"
			sSql = sSql & "pffESESCodInstEnsino,"
			sSql = sSql & "pffESESCodAgenteIntegracao,"
			sSql = sSql & "pffESESCoordEstagioCPF,"
			sSql = sSql & "pffESESCoordEstagioNome,"
			sSql = sSql & "pffESESCoordEstagioCodPessoa ,"
			
			sSql = sSql & "pffESDtinicio,"
			
			sSql = sSql & "pffESReintTipo,"
			sSql = sSql & "pffESReintNrProcesso,"
			sSql = sSql & "pffESReintNrLeiAnistia,"
			sSql = sSql & "pffESReintDtEfeito,"
			sSql = sSql & "pffESReintDtEfeitoRetorno,"
			
			sSql = sSql & "pffESProcJudIRRF,"
			sSql = sSql & "pffESProcJudIRRFNro,"
			sSql = sSql & "pffESProcJudINSS,"
			sSql = sSql & "pffESProcJudINSSNro,"
			sSql = sSql & "pffESTpRegimeJor,"
			sSql = sSql & "pffESmotivoContratacao,"
			sSql = sSql & "pffEScpfSubstituido,"
			sSql = sSql & "pffESmatricTrabSubstituido,"
			sSql = sSql & "pffESdescSalVariavel,"
			sSql = sSql & "pffESdescSalVariavel1,"
			sSql = sSql & "pffESdescSalVariavel2,"
			sSql = sSql & "pffESdescSalVariavel3,"
			sSql = sSql & "pffEStrabAposentado,"
			sSql = sSql & "pffESCodSindReprCateg,"
			sSql = sSql & "pffESReintPagtoJuizo,"
			sSql = sSql & "pffESIndProvim,"
			sSql = sSql & "pffESTpProvim,"
			sSql = sSql & "pffESDtNomeacao,"
			sSql = sSql & "pffESDtPosse,"
			sSql = sSql & "pffESDtExercicio,"
			sSql = sSql & "pffESCECategOrigem,"
			sSql = sSql & "pffESJustifContr1,"
			sSql = sSql & "pffESJustifContr2,"
			sSql = sSql & "pffESJustifContr3,"
			sSql = sSql & "pffESJustifContr4,"
			sSql = sSql & "pffESTipoInclContrato,"
			sSql = sSql & "pffESTpInscrEstabVinc,"
			sSql = sSql & "pffESNrInscrEstabVinc,"
			sSql = sSql & "pffESTAprdTpInscr,"
			sSql = sSql & "pffESTAprdNrInscr,"
			sSql = sSql & "pffESTTpPlanRP,"
			sSql = sSql & "pffESNrProcJudEstat,"
			sSql = sSql & "pffESDtIngrCarreira,"
			sSql = sSql & "pffESJustifProrrogContr1,"
			sSql = sSql & "pffESJustifProrrogContr2,"
			sSql = sSql & "pffESJustifProrrogContr3,"
			sSql = sSql & "pffESJustifProrrogContr4,"
			
			sSql = sSql & "pffESProcJudFGTS,"
			sSql = sSql & "pffESProcJudFGTSNro,"
			sSql = sSql & "pffESProcJudCSind,"
			sSql = sSql & "pffESProcJudCSindNro,"
			sSql = sSql & "pffESProcJudSPIRRF,"
			sSql = sSql & "pffESProcJudSPIRRFNro,"
			sSql = sSql & "pffESProcJudSPRPPS,"
			sSql = sSql & "pffESProcJudSPRPPSNro,"
			sSql = sSql & "pffESProcJudBNIRRF,"
			sSql = sSql & "pffESProcJudBNIRRFNro,"
			sSql = sSql & "pffESProcJudBNRPPS,"
			sSql = sSql & "pffESProcJudBNRPPSNro,"
			
			sSql = sSql & "pffESIdAbPerman,"
			sSql = sSql & "pffESDtAbPerman,"
			sSql = sSql & "pffESIdCtrParcRem,"
			sSql = sSql & "pffESDtCtrParcRem,"
			sSql = sSql & "pffESIdTetoRegGeral,"
			sSql = sSql & "pffESIdRemCrgCedente,"
			
			sSql = sSql & "pffEScpfAntMdCpf,"
			sSql = sSql & "pffESmatricAntMdCpf,"
			sSql = sSql & "pffESdtAltCPFMdCpf,"
			sSql = sSql & "pffESobservacaoMdCpf"
			
			sSql = sSql & ")"
			
			' Again there is no space between the closing parenthesis and VALUES. Each value below
			' is appended in the same order as the columns above.
			sSql = sSql & "VALUES ("
			sSql = sSql & " %" & mvarCodPessoa
			' Example: mpffCodSindicato S1 and mpffCodCargo C2 append ,$[S1],$[C2].
			sSql = sSql & ",$[" & mpffCodSindicato & "]"
			sSql = sSql & ",$[" & mpffCodCargo & "]"
			' pffDtVigTabSal is always written as NULL, both here and in the UPDATE.
			sSql = sSql & ",$[" & mpffCodTabSalarial & "],NULL"
			sSql = sSql & ",%" & mpffNivelSalarial
			sSql = sSql & ",$[" & mpffCodClasse & "]"
			' The amount is formatted with the current culture, so the text after # carries that
			' culture's decimal separator.
			sSql = sSql & ",#" & mpffValorSalario
			' A new row gets 0 for pffVlrSalDissidio whatever mpffVlrSalDissidio holds. Only the
			' UPDATE writes the member's value.
			sSql = sSql & ",#0"
			' The closing bracket of this $[ text is at the start of the next line, so keep the
			' two lines together when editing.
			sSql = sSql & ",$[" & mpffCodHorario
			' Example: mpffCodHorario H1 and mpffNroRegistro 15 together produce ,$[H1],%15 across
			' these two lines.
			sSql = sSql & "],%" & mpffNroRegistro
			sSql = sSql & ",$[" & mpffNroChapeira & "]"
			If Not IsDate6(mpffPerAquisitivo) Then
				sSql = sSql & ",NULL"
			Else
				sSql = sSql & ",@" & mpffPerAquisitivo
			End If
			
			If Not IsDate6(mpffDataInicioATS) Then
				sSql = sSql & ",NULL"
			Else
				sSql = sSql & ",@" & mpffDataInicioATS
			End If
			
			If Not IsDate6(mpffDtRescisao) Then
				sSql = sSql & ",NULL"
			Else
				sSql = sSql & ",@" & mpffDtRescisao
			End If
			
			' Numbers and dates alternate here. A date that IsDate6 rejects still takes its slot
			' as NULL, so the positions of the values after it stay aligned.
			sSql = sSql & ",%" & mpffAvisoIndenizado
			If Not IsDate6(mpffDtAvisoPrevio) Then
				sSql = sSql & ",NULL"
			Else
				sSql = sSql & ",@" & mpffDtAvisoPrevio
			End If
			
			sSql = sSql & ",$[" & mpffCausaResc & "]"
			sSql = sSql & ",$[" & mpffCodMotivoSaida & "]"
			sSql = sSql & ",%" & mpffMultiContrato
			sSql = sSql & ",%" & mpffNroMltContr
			sSql = sSql & ",%" & mpffIdDirigSindic
			sSql = sSql & ",$[" & mpffCodCargoSindic & "]"
			sSql = sSql & ",%" & mpffIdIntegrCipa
			sSql = sSql & ",$[" & mpffTipoBeneficiario & "]"
			' After pffRAISComissao as a number come four text slots and then four numbers. Each
			' marker must match the type of the column at that position.
			sSql = sSql & ",%" & mpffRAISComissao
			sSql = sSql & ",$[" & mpffRAISTpVinculo & "]"
			sSql = sSql & ",$[" & mpffRAISTpAdmissao & "]"
			sSql = sSql & ",$[" & mpffRAISCausaResc & "]"
			sSql = sSql & ",$[" & mpffRAISTpSalario & "]"
			sSql = sSql & ",%" & mpffRAISMes13Sal
			sSql = sSql & ",%" & mpffRAISMesAdt13Sal
			sSql = sSql & ",%" & mpffRAISNroMeses
			sSql = sSql & ",%" & mpffRAISPartcipa
			' Five FGTS texts come first and then the option date, in the same order as in the
			' column list.
			sSql = sSql & ",$[" & mpffFGTSTpAdmissao & "]"
			sSql = sSql & ",$[" & mpffFGTSCausaResc & "]"
			sSql = sSql & ",$[" & mpffFGTSCodBanco & "]"
			sSql = sSql & ",$[" & mpffFGTSContaVinc & "]"
			sSql = sSql & ",$[" & mpffFGTSContaDigito & "]"
			If Not IsDate6(mpffFGTSDtOpcao) Then
				sSql = sSql & ",NULL"
			Else
				sSql = sSql & ",@" & mpffFGTSDtOpcao
			End If
			
			sSql = sSql & ",$[" & mpffCAGEDTpAdmissao & "]"
			sSql = sSql & ",$[" & mpffCAGEDCausaResc & "]"
			' A value of 9999 in mpffDiasVlTransp is written as NULL. Any other value, including
			' 0, is stored as given.
			If mpffDiasVlTransp = 9999 Then
				sSql = sSql & ",NULL"
			Else
				sSql = sSql & ",%" & mpffDiasVlTransp
			End If
			' pffReserva is always NULL.
			sSql = sSql & ",NULL"
			' mpffNroPontosBeneficio is always written as given. Unlike pffDiasVlTransp, it has no
			' value that becomes NULL.
			sSql = sSql & ",%" & mpffNroPontosBeneficio
			sSql = sSql & ",$[" & mpffRacaCor & "]"
			
			' These pffES indicators use the % marker, so their members are written as numbers.
			sSql = sSql & ",%" & mpffESTpAdmissao
			sSql = sSql & ",%" & mpffESIndAdmissao
			sSql = sSql & ",%" & mpffESIndPrimeiroEmprego
			sSql = sSql & ",%" & mpffESTpRegimeTrab
			sSql = sSql & ",%" & mpffESTpRegimePrev
			sSql = sSql & ",%" & mpffESNatAtividade
			' Written with the # amount marker, like mpffValorSalario, so the same current-culture
			' formatting applies.
			sSql = sSql & ",#" & mpffESVlrSalVariavel
			sSql = sSql & ",$[" & mpffESUnidSalVariavel & "]"
			sSql = sSql & ",$[" & mpffESProcJud & "]"
			sSql = sSql & ",%" & mpffESOptanteFGTS
			
			
			' These slots use $[ ] whatever their content. In this INSERT the only values written
			' as NULL are dates, pffDiasVlTransp at 9999 and the fixed NULL columns.
			sSql = sSql & ",$[" & mpffESCNPJEmpregadorAnterior & "]"
			sSql = sSql & ",$[" & mpffESMatriculaAnterior & "]"
			If Not IsDate6(mpffESInicioVinculo) Then
				sSql = sSql & ",NULL"
			Else
				sSql = sSql & ",@" & mpffESInicioVinculo
			End If
			
			sSql = sSql & ",$[" & mpffESObsVincAnterior & "]"
			
			sSql = sSql & ",$[" & mpffESCNPJCedente & "]"
			sSql = sSql & ",$[" & mpffESMatriculaCedente & "]"
			
			If Not IsDate6(mpffESAdmissaoCedente) Then
				sSql = sSql & ",NULL"
			Else
				sSql = sSql & ",@" & mpffESAdmissaoCedente
			End If
			sSql = sSql & ",%" & mpffESInfoOnusCedente
			sSql = sSql & ",$[" & mpffESMSCategOrigem & "]"
			sSql = sSql & ",$[" & mpffESMSCNPJOrigem & "]"
			If Not IsDate6(mpffESMSDtAdmissaoOrigem) Then
				sSql = sSql & ",NULL"
			Else
				sSql = sSql & ",@" & mpffESMSDtAdmissaoOrigem
			End If
			sSql = sSql & ",$[" & mpffESMSMatricOrigem & "]"
			
			sSql = sSql & ",%" & mpffESESNatEstagio
			sSql = sSql & ",%" & mpffESESNivEstagio
			sSql = sSql & ",$[" & mpffESESAreaAtuacao & "]"
			sSql = sSql & ",$[" & mpffESESNrApolice & "]"
			' Another # amount, formatted the same way as the salary values.
			sSql = sSql & ",#" & mpffESESVlrBolsa
			
			If Not IsDate6(mpffESESDtPrevistaTermino) Then
				sSql = sSql & ",NULL"
			Else
				sSql = sSql & ",@" & mpffESESDtPrevistaTermino
			End If
			
			sSql = sSql & ",$[" & mpffESESCodInstEnsino & "]"
			sSql = sSql & ",$[" & mpffESESCodAgenteIntegracao & "]"
			sSql = sSql & ",$[" & mpffESESCoordEstagioCPF & "]"
			sSql = sSql & ",$[" & mpffESESCoordEstagioNome & "]"
			' A number slot. Its column name has a space before the comma in the list above, which
			' the SQL accepts.
			sSql = sSql & ",%" & mpffESESCoordEstagioCodPessoa
			
			If Not IsDate6(mpffESDtinicio) Then
				sSql = sSql & ",NULL"
			Else
				sSql = sSql & ",@" & mpffESDtinicio
			End If
			
			sSql = sSql & ",%" & mpffESReintTipo
			sSql = sSql & ",$[" & mpffESReintNrProcesso & "]"
			sSql = sSql & ",$[" & mpffESReintNrLeiAnistia & "]"
			
			If Not IsDate6(mpffESReintDtEfeito) Then
				sSql = sSql & ",NULL"
			Else
				sSql = sSql & ",@" & mpffESReintDtEfeito
			End If
			
			If Not IsDate6(mpffESReintDtEfeitoRetorno) Then
				sSql = sSql & ",NULL"
			Else
				sSql = sSql & ",@" & mpffESReintDtEfeitoRetorno
			End If
			
			' The process indicators come in pairs, each number followed by its process number as
			' text. The same pattern repeats further down for the other process pairs.
			sSql = sSql & ",%" & mpffESProcJudIRRF
			sSql = sSql & ",$[" & mpffESProcJudIRRFNro & "]"
			sSql = sSql & ",%" & mpffESProcJudINSS
			sSql = sSql & ",$[" & mpffESProcJudINSSNro & "]"
			sSql = sSql & ",%" & mpffESTpRegimeJor
			sSql = sSql & ",%" & mpffESmotivoContratacao
			sSql = sSql & ",$[" & mpffEScpfSubstituido & "]"
			sSql = sSql & ",$[" & mpffESmatricTrabSubstituido & "]"
			sSql = sSql & ",$[" & mpffESdescSalVariavel & "]"
			sSql = sSql & ",$[" & mpffESdescSalVariavel1 & "]"
			sSql = sSql & ",$[" & mpffESdescSalVariavel2 & "]"
			sSql = sSql & ",$[" & mpffESdescSalVariavel3 & "]"
			sSql = sSql & ",%" & mpffEStrabAposentado
			sSql = sSql & ",$[" & mpffESCodSindReprCateg & "]"
			sSql = sSql & ",%" & mpffESReintPagtoJuizo
			sSql = sSql & ",%" & mpffESIndProvim
			sSql = sSql & ",%" & mpffESTpProvim
			' Three dates in a row, each turned into NULL or @ on its own, so any one of them can
			' be missing while the others are stored.
			If Not IsDate6(mpffESDtNomeacao) Then
				sSql = sSql & ",NULL"
			Else
				sSql = sSql & ",@" & mpffESDtNomeacao
			End If
			If Not IsDate6(mpffESDtPosse) Then
				sSql = sSql & ",NULL"
			Else
				sSql = sSql & ",@" & mpffESDtPosse
			End If
			If Not IsDate6(mpffESDtExercicio) Then
				sSql = sSql & ",NULL"
			Else
				sSql = sSql & ",@" & mpffESDtExercicio
			End If
			sSql = sSql & ",$[" & mpffESCECategOrigem & "]"
			sSql = sSql & ",$[" & mpffESJustifContr1 & "]"
			sSql = sSql & ",$[" & mpffESJustifContr2 & "]"
			sSql = sSql & ",$[" & mpffESJustifContr3 & "]"
			sSql = sSql & ",$[" & mpffESJustifContr4 & "]"
			sSql = sSql & ",%" & mpffESTipoInclContrato
			sSql = sSql & ",%" & mpffESTpInscrEstabVinc
			sSql = sSql & ",$[" & mpffESNrInscrEstabVinc & "]"
			sSql = sSql & ",%" & mpffESTAprdTpInscr
			sSql = sSql & ",$[" & mpffESTAprdNrInscr & "]"
			sSql = sSql & ",%" & mpffESTTpPlanRP
			sSql = sSql & ",$[" & mpffESNrProcJudEstat & "]"
			If Not IsDate6(mpffESDtIngrCarreira) Then
				sSql = sSql & ",NULL"
			Else
				sSql = sSql & ",@" & mpffESDtIngrCarreira
			End If
			sSql = sSql & ",$[" & mpffESJustifProrrogContr1 & "]"
			sSql = sSql & ",$[" & mpffESJustifProrrogContr2 & "]"
			sSql = sSql & ",$[" & mpffESJustifProrrogContr3 & "]"
			sSql = sSql & ",$[" & mpffESJustifProrrogContr4 & "]"
			
			' These twelve slots pair with the pffESProcJudFGTS through pffESProcJudBNRPPSNro
			' columns. In the update branch they are written by the second statement.
			sSql = sSql & ",%" & mpffESProcJudFGTS
			sSql = sSql & ",$[" & mpffESProcJudFGTSNro & "]"
			sSql = sSql & ",%" & mpffESProcJudCSind
			sSql = sSql & ",$[" & mpffESProcJudCSindNro & "]"
			sSql = sSql & ",%" & mpffESProcJudSPIRRF
			sSql = sSql & ",$[" & mpffESProcJudSPIRRFNro & "]"
			sSql = sSql & ",%" & mpffESProcJudSPRPPS
			sSql = sSql & ",$[" & mpffESProcJudSPRPPSNro & "]"
			sSql = sSql & ",%" & mpffESProcJudBNIRRF
			sSql = sSql & ",$[" & mpffESProcJudBNIRRFNro & "]"
			sSql = sSql & ",%" & mpffESProcJudBNRPPS
			sSql = sSql & ",$[" & mpffESProcJudBNRPPSNro & "]"
			
			' Indicator and date pairs. Each date follows the IsDate6 rule, so an indicator can be
			' stored with a NULL date.
			sSql = sSql & ",%" & mpffESIdAbPerman
			If Not IsDate6(mpffESDtAbPerman) Then
				sSql = sSql & ",NULL"
			Else
				sSql = sSql & ",@" & mpffESDtAbPerman
			End If
			sSql = sSql & ",%" & mpffESIdCtrParcRem
			If Not IsDate6(mpffESDtCtrParcRem) Then
				sSql = sSql & ",NULL"
			Else
				sSql = sSql & ",@" & mpffESDtCtrParcRem
			End If
			sSql = sSql & ",%" & mpffESIdTetoRegGeral
			sSql = sSql & ",%" & mpffESIdRemCrgCedente
			
			' The last four values, three texts around one date, end the list in the same order as
			' the final four columns.
			sSql = sSql & ",$[" & mpffEScpfAntMdCpf & "]"
			sSql = sSql & ",$[" & mpffESmatricAntMdCpf & "]"
			If Not IsDate6(mpffESdtAltCPFMdCpf) Then
				sSql = sSql & ",NULL"
			Else
				sSql = sSql & ",@" & mpffESdtAltCPFMdCpf
			End If
			sSql = sSql & ",$[" & mpffESobservacaoMdCpf & "]"

			' Closes the VALUES list. The statement is executed by the shared block after the If,
			' not here.
			sSql = sSql & ")"
			
		Else
			'UPDATE
			If Not mExistePessoaFis Then
				' The update branch can meet a PESSOA_FUNC row that has no PESSOA_FIS_FUNC row. A
				' row holding only the key is inserted first so that both UPDATEs that follow have
				' a row to change. It sits in the same transaction, so it is undone with them on
				' failure.
				sSql = "INSERT INTO PESSOA_FIS_FUNC(pffCodPessoa) VALUES "
				' Example: mvarCodPessoa 42 gives INSERT INTO PESSOA_FIS_FUNC(pffCodPessoa) VALUES
				' (%42). Every other column takes the table's default.
				sSql = sSql & "(%" & mvarCodPessoa & ")"
				If CRCPesLib.oSql.CR_Traduz(sSql, False) Then
					mvarCn.Execute(CRCPesLib.oSql.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
				Else
					CRCPesLib.oErro.CR_ExibeErros(1019, CRCPesLib.oSql.CR_MsgErro & vbCrLf & CRCPesLib.oSql.CR_SQLGerado, vbCritical, "CRCadPes (EditaDadosFuncionais)", 1)
					mvarRetorno = 2
					' The PESSOA_FUNC update has already run, so this rollback undoes it too.
					GoTo DesfazTransacao
				End If
			End If
			' PESSOA_FIS_FUNC is updated in two statements. This first one runs just below; the
			' second is built next and runs through the shared execute after the If block. Both
			' are inside the transaction, so a failure in the second undoes the first.
			sSql = "UPDATE PESSOA_FIS_FUNC SET "
			' This first statement covers pffCodSindicato through pffESJustifProrrogContr4. The
			' remaining columns go in the second statement.
			sSql = sSql & " pffCodSindicato =$[" & mpffCodSindicato & "]"
			sSql = sSql & ",pffCodCargo =$[" & mpffCodCargo & "]"
			sSql = sSql & ",pffCodTabSalarial=$[" & mpffCodTabSalarial & "]"
			sSql = sSql & ",pffDtVigTabSal=NULL"
			sSql = sSql & ",pffNivelSalarial =%" & mpffNivelSalarial
			sSql = sSql & ",pffCodClasse =$[" & mpffCodClasse & "]"
			sSql = sSql & ",pffValorSalario =#" & mpffValorSalario
			sSql = sSql & ",pffVlrSalDissidio =#" & mpffVlrSalDissidio
			sSql = sSql & ",pffCodHorario =$[" & mpffCodHorario & "]"
			sSql = sSql & ",pffNroRegistro =%" & mpffNroRegistro
			sSql = sSql & ",pffNroChapeira =$[" & mpffNroChapeira & "]"
			' In the update each date item names its column, so a NULL here clears that column for
			' the person.
			If Not IsDate6(mpffPerAquisitivo) Then
				sSql = sSql & ",pffPerAquisitivo = NULL"
			Else
				sSql = sSql & ",pffPerAquisitivo =@" & mpffPerAquisitivo
			End If
			If Not IsDate6(mpffDataInicioATS) Then
				sSql = sSql & ",pffDataInicioATS = NULL"
			Else
				sSql = sSql & ",pffDataInicioATS =@" & mpffDataInicioATS
			End If
			If Not IsDate6(mpffDtRescisao) Then
				sSql = sSql & ",pffDtRescisao = NULL"
			Else
				sSql = sSql & ",pffDtRescisao =@" & mpffDtRescisao
			End If
			
			sSql = sSql & ",pffAvisoIndenizado =%" & mpffAvisoIndenizado
			If Not IsDate6(mpffDtAvisoPrevio) Then
				sSql = sSql & ",pffDtAvisoPrevio = NULL"
			Else
				sSql = sSql & ",pffDtAvisoPrevio =@" & mpffDtAvisoPrevio
			End If
			
			sSql = sSql & ",pffCausaResc =$[" & mpffCausaResc & "]"
			sSql = sSql & ",pffCodMotivoSaida =$[" & mpffCodMotivoSaida & "]"
			sSql = sSql & ",pffMultiContrato =%" & mpffMultiContrato
			sSql = sSql & ",pffNroMltContr =%" & mpffNroMltContr
			sSql = sSql & ",pffIdDirigSindic =%" & mpffIdDirigSindic
			sSql = sSql & ",pffCodCargoSindic =$[" & mpffCodCargoSindic & "]"
			sSql = sSql & ",pffIdIntegrCipa =%" & mpffIdIntegrCipa
			sSql = sSql & ",pffTipoBeneficiario =$[" & mpffTipoBeneficiario & "]"
			sSql = sSql & ",pffRAISComissao =%" & mpffRAISComissao
			sSql = sSql & ",pffRAISTpVinculo =$[" & mpffRAISTpVinculo & "]"
			sSql = sSql & ",pffRAISTpAdmissao =$[" & mpffRAISTpAdmissao & "]"
			sSql = sSql & ",pffRAISCausaResc =$[" & mpffRAISCausaResc & "]"
			sSql = sSql & ",pffRAISTpSalario =$[" & mpffRAISTpSalario & "]"
			sSql = sSql & ",pffRAISMes13Sal =%" & mpffRAISMes13Sal
			sSql = sSql & ",pffRAISMesAdt13Sal =%" & mpffRAISMesAdt13Sal
			sSql = sSql & ",pffRAISNroMeses =%" & mpffRAISNroMeses
			sSql = sSql & ",pffRAISPartcipa =%" & mpffRAISPartcipa
			sSql = sSql & ",pffFGTSTpAdmissao =$[" & mpffFGTSTpAdmissao & "]"
			sSql = sSql & ",pffFGTSCausaResc =$[" & mpffFGTSCausaResc & "]"
			sSql = sSql & ",pffFGTSCodBanco =$[" & mpffFGTSCodBanco & "]"
			sSql = sSql & ",pffFGTSContaVinc =$[" & mpffFGTSContaVinc & "]"
			sSql = sSql & ",pffFGTSContaDigito =$[" & mpffFGTSContaDigito & "]"
			If Not IsDate6(mpffFGTSDtOpcao) Then
				sSql = sSql & ",pffFGTSDtOpcao = NULL"
			Else
				sSql = sSql & ",pffFGTSDtOpcao =@" & mpffFGTSDtOpcao
			End If
			sSql = sSql & ",pffCAGEDTpAdmissao =$[" & mpffCAGEDTpAdmissao & "]"
			sSql = sSql & ",pffCAGEDCausaResc =$[" & mpffCAGEDCausaResc & "]"
			' Same 9999 rule as the INSERT: 9999 clears the column, and any other value is stored.
			If mpffDiasVlTransp = 9999 Then
				sSql = sSql & ",pffDiasVlTransp =NULL"
			Else
				sSql = sSql & ",pffDiasVlTransp =%" & mpffDiasVlTransp
			End If
			sSql = sSql & ",pffReserva =NULL"
			sSql = sSql & ",pffNroPontosBeneficio =%" & mpffNroPontosBeneficio
			sSql = sSql & ",pffRacaCor =$[" & mpffRacaCor & "]"
			
			sSql = sSql & ",pffESTpAdmissao =%" & mpffESTpAdmissao
			sSql = sSql & ",pffESIndAdmissao =%" & mpffESIndAdmissao
			sSql = sSql & ",pffESIndPrimeiroEmprego =%" & mpffESIndPrimeiroEmprego
			sSql = sSql & ",pffESTpRegimeTrab =%" & mpffESTpRegimeTrab
			sSql = sSql & ",pffESTpRegimePrev =%" & mpffESTpRegimePrev
			sSql = sSql & ",pffESNatAtividade =%" & mpffESNatAtividade
			' Same # marker as the INSERT for the variable salary amount.
			sSql = sSql & ",pffESVlrSalVariavel =#" & mpffESVlrSalVariavel
			sSql = sSql & ",pffESUnidSalVariavel =$[" & mpffESUnidSalVariavel & "]"
			sSql = sSql & ",pffESProcJud =$[" & mpffESProcJud & "]"
			sSql = sSql & ",pffESOptanteFGTS =%" & mpffESOptanteFGTS
			
			sSql = sSql & ",pffESCNPJEmpregadorAnterior =$[" & mpffESCNPJEmpregadorAnterior & "]"
			sSql = sSql & ",pffESMatriculaAnterior =$[" & mpffESMatriculaAnterior & "]"
			If Not IsDate6(mpffESInicioVinculo) Then
				sSql = sSql & ",pffESInicioVinculo  = NULL"
			Else
				sSql = sSql & ",pffESInicioVinculo  =@" & mpffESInicioVinculo
			End If
			sSql = sSql & ",pffESObsVincAnterior =$[" & mpffESObsVincAnterior & "]"
			
			sSql = sSql & ",pffESCNPJCedente =$[" & mpffESCNPJCedente & "]"
			sSql = sSql & ",pffESMatriculaCedente =$[" & mpffESMatriculaCedente & "]"
			
			If Not IsDate6(mpffESAdmissaoCedente) Then
				sSql = sSql & ",pffESAdmissaoCedente  = NULL"
			Else
				sSql = sSql & ",pffESAdmissaoCedente  =@" & mpffESAdmissaoCedente
			End If
			sSql = sSql & ",pffESInfoOnusCedente =%" & mpffESInfoOnusCedente
			sSql = sSql & ",pffESMSCategOrigem =$[" & mpffESMSCategOrigem & "]"
			sSql = sSql & ",pffESMSCNPJOrigem =$[" & mpffESMSCNPJOrigem & "]"
			If Not IsDate6(mpffESMSDtAdmissaoOrigem) Then
				sSql = sSql & ",pffESMSDtAdmissaoOrigem  = NULL"
			Else
				sSql = sSql & ",pffESMSDtAdmissaoOrigem  =@" & mpffESMSDtAdmissaoOrigem
			End If
			sSql = sSql & ",pffESMSMatricOrigem =$[" & mpffESMSMatricOrigem & "]"
			
			sSql = sSql & ",pffESESNatEstagio =%" & mpffESESNatEstagio
			sSql = sSql & ",pffESESNivEstagio =%" & mpffESESNivEstagio
			sSql = sSql & ",pffESESAreaAtuacao =$[" & mpffESESAreaAtuacao & "]"
			sSql = sSql & ",pffESESNrApolice =$[" & mpffESESNrApolice & "]"
			sSql = sSql & ",pffESESVlrBolsa =#" & mpffESESVlrBolsa
			If Not IsDate6(mpffESESDtPrevistaTermino) Then
				sSql = sSql & ",pffESESDtPrevistaTermino  = NULL"
			Else
				sSql = sSql & ",pffESESDtPrevistaTermino  =@" & mpffESESDtPrevistaTermino
			End If
			sSql = sSql & ",pffESESCodInstEnsino =$[" & mpffESESCodInstEnsino & "]"
			sSql = sSql & ",pffESESCodAgenteIntegracao =$[" & mpffESESCodAgenteIntegracao & "]"
			sSql = sSql & ",pffESESCoordEstagioCPF =$[" & mpffESESCoordEstagioCPF & "]"
			sSql = sSql & ",pffESESCoordEstagioNome =$[" & mpffESESCoordEstagioNome & "]"
			sSql = sSql & ",pffESESCoordEstagioCodPessoa =%" & mpffESESCoordEstagioCodPessoa
			
			If Not IsDate6(mpffESDtinicio) Then
				sSql = sSql & ",pffESDtinicio  = NULL"
			Else
				sSql = sSql & ",pffESDtinicio  =@" & mpffESDtinicio
			End If
			sSql = sSql & ",pffESReintTipo =%" & mpffESReintTipo
			sSql = sSql & ",pffESReintNrProcesso =$[" & mpffESReintNrProcesso & "]"
			sSql = sSql & ",pffESReintNrLeiAnistia =$[" & mpffESReintNrLeiAnistia & "]"
			If Not IsDate6(mpffESReintDtEfeito) Then
				sSql = sSql & ",pffESReintDtEfeito  = NULL"
			Else
				sSql = sSql & ",pffESReintDtEfeito  =@" & mpffESReintDtEfeito
			End If
			If Not IsDate6(mpffESReintDtEfeitoRetorno) Then
				sSql = sSql & ",pffESReintDtEfeitoRetorno  = NULL"
			Else
				sSql = sSql & ",pffESReintDtEfeitoRetorno  =@" & mpffESReintDtEfeitoRetorno
			End If
			sSql = sSql & ",pffESProcJudIRRF =%" & mpffESProcJudIRRF
			sSql = sSql & ",pffESProcJudIRRFNro =$[" & mpffESProcJudIRRFNro & "]"
			sSql = sSql & ",pffESProcJudINSS =%" & mpffESProcJudINSS
			sSql = sSql & ",pffESProcJudINSSNro =$[" & mpffESProcJudINSSNro & "]"
			sSql = sSql & ",pffESTpRegimeJor =%" & mpffESTpRegimeJor
			sSql = sSql & ",pffESmotivoContratacao =%" & mpffESmotivoContratacao
			sSql = sSql & ",pffEScpfSubstituido =$[" & mpffEScpfSubstituido & "]"
			sSql = sSql & ",pffESmatricTrabSubstituido =$[" & mpffESmatricTrabSubstituido & "]"
			sSql = sSql & ",pffESdescSalVariavel =$[" & mpffESdescSalVariavel & "]"
			sSql = sSql & ",pffESdescSalVariavel1 =$[" & mpffESdescSalVariavel1 & "]"
			sSql = sSql & ",pffESdescSalVariavel2 =$[" & mpffESdescSalVariavel2 & "]"
			sSql = sSql & ",pffESdescSalVariavel3 =$[" & mpffESdescSalVariavel3 & "]"
			sSql = sSql & ",pffEStrabAposentado =%" & mpffEStrabAposentado
			sSql = sSql & ",pffESCodSindReprCateg =$[" & mpffESCodSindReprCateg & "]"
			sSql = sSql & ",pffESReintPagtoJuizo =%" & mpffESReintPagtoJuizo
			sSql = sSql & ",pffESIndProvim =%" & mpffESIndProvim
			sSql = sSql & ",pffESTpProvim =%" & mpffESTpProvim
			If Not IsDate6(mpffESDtNomeacao) Then
				sSql = sSql & ",pffESDtNomeacao  = NULL"
			Else
				sSql = sSql & ",pffESDtNomeacao  =@" & mpffESDtNomeacao
			End If
			If Not IsDate6(mpffESDtPosse) Then
				sSql = sSql & ",pffESDtPosse  = NULL"
			Else
				sSql = sSql & ",pffESDtPosse  =@" & mpffESDtPosse
			End If
			If Not IsDate6(mpffESDtExercicio) Then
				sSql = sSql & ",pffESDtExercicio  = NULL"
			Else
				sSql = sSql & ",pffESDtExercicio  =@" & mpffESDtExercicio
			End If
			sSql = sSql & ",pffESCECategOrigem =$[" & mpffESCECategOrigem & "]"
			sSql = sSql & ",pffESJustifContr1 =$[" & mpffESJustifContr1 & "]"
			sSql = sSql & ",pffESJustifContr2 =$[" & mpffESJustifContr2 & "]"
			sSql = sSql & ",pffESJustifContr3 =$[" & mpffESJustifContr3 & "]"
			sSql = sSql & ",pffESJustifContr4 =$[" & mpffESJustifContr4 & "]"
			sSql = sSql & ",pffESTipoInclContrato =%" & mpffESTipoInclContrato
			sSql = sSql & ",pffESTpInscrEstabVinc =%" & mpffESTpInscrEstabVinc
			sSql = sSql & ",pffESNrInscrEstabVinc =$[" & mpffESNrInscrEstabVinc & "]"
			sSql = sSql & ",pffESTAprdTpInscr =%" & mpffESTAprdTpInscr
			sSql = sSql & ",pffESTAprdNrInscr =$[" & mpffESTAprdNrInscr & "]"
			
			sSql = sSql & ",pffESTTpPlanRP =%" & mpffESTTpPlanRP
			sSql = sSql & ",pffESNrProcJudEstat =$[" & mpffESNrProcJudEstat & "]"
			If Not IsDate6(mpffESDtIngrCarreira) Then
				sSql = sSql & ",pffESDtIngrCarreira  = NULL"
			Else
				sSql = sSql & ",pffESDtIngrCarreira  =@" & mpffESDtIngrCarreira
			End If
			sSql = sSql & ",pffESJustifProrrogContr1 =$[" & mpffESJustifProrrogContr1 & "]"
			sSql = sSql & ",pffESJustifProrrogContr2 =$[" & mpffESJustifProrrogContr2 & "]"
			sSql = sSql & ",pffESJustifProrrogContr3 =$[" & mpffESJustifProrrogContr3 & "]"
			sSql = sSql & ",pffESJustifProrrogContr4 =$[" & mpffESJustifProrrogContr4 & "]"
			
			sSql = sSql & " WHERE "
			sSql = sSql & " pffCodPessoa =%" & mvarCodPessoa
			
			' The first UPDATE is translated and executed here because sSql is rebuilt for the
			' second statement right after.
			If CRCPesLib.oSql.CR_Traduz(sSql, False) Then
				mvarCn.Execute(CRCPesLib.oSql.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
			Else
				CRCPesLib.oErro.CR_ExibeErros(1019, CRCPesLib.oSql.CR_MsgErro & vbCrLf & CRCPesLib.oSql.CR_SQLGerado, vbCritical, "CRCadPes (EditaDadosFuncionais)", 1)
				' Both the generated text and the input text are shown before DesfazTransacao
				' rolls back the PESSOA_FUNC write and any key-only insert.
				MsgBox6(CRCPesLib.oSql.CR_SQLGerado, MsgBoxStyle.Critical, "SqlGerado")
				MsgBox6(sSql, MsgBoxStyle.Critical, "SqlEntrada")
				mvarRetorno = 2
				GoTo DesfazTransacao
			End If
			
			' Second part of the PESSOA_FIS_FUNC update. Together the two statements set the same
			' columns as the INSERT, apart from the key, and no column appears in both.
			sSql = "UPDATE PESSOA_FIS_FUNC SET "
			' The SET list starts with pffESProcJudFGTS and no comma. The WHERE below repeats the
			' same key as the first statement.
			sSql = sSql & "pffESProcJudFGTS =%" & mpffESProcJudFGTS
			sSql = sSql & ",pffESProcJudFGTSNro =$[" & mpffESProcJudFGTSNro & "]"
			sSql = sSql & ",pffESProcJudCSind =%" & mpffESProcJudCSind
			sSql = sSql & ",pffESProcJudCSindNro =$[" & mpffESProcJudCSindNro & "]"
			sSql = sSql & ",pffESProcJudSPIRRF =%" & mpffESProcJudSPIRRF
			sSql = sSql & ",pffESProcJudSPIRRFNro =$[" & mpffESProcJudSPIRRFNro & "]"
			sSql = sSql & ",pffESProcJudSPRPPS =%" & mpffESProcJudSPRPPS
			sSql = sSql & ",pffESProcJudSPRPPSNro =$[" & mpffESProcJudSPRPPSNro & "]"
			sSql = sSql & ",pffESProcJudBNIRRF =%" & mpffESProcJudBNIRRF
			sSql = sSql & ",pffESProcJudBNIRRFNro =$[" & mpffESProcJudBNIRRFNro & "]"
			sSql = sSql & ",pffESProcJudBNRPPS =%" & mpffESProcJudBNRPPS
			sSql = sSql & ",pffESProcJudBNRPPSNro =$[" & mpffESProcJudBNRPPSNro & "]"
			
			' Same indicator and date pairs as the INSERT, now written by the second statement.
			sSql = sSql & ",pffESIdAbPerman =%" & mpffESIdAbPerman
			If Not IsDate6(mpffESDtAbPerman) Then
				sSql = sSql & ",pffESDtAbPerman  = NULL"
			Else
				sSql = sSql & ",pffESDtAbPerman  =@" & mpffESDtAbPerman
			End If
			sSql = sSql & ",pffESIdCtrParcRem =%" & mpffESIdCtrParcRem
			If Not IsDate6(mpffESDtCtrParcRem) Then
				sSql = sSql & ",pffESDtCtrParcRem  = NULL"
			Else
				sSql = sSql & ",pffESDtCtrParcRem  =@" & mpffESDtCtrParcRem
			End If
			sSql = sSql & ",pffESIdTetoRegGeral =%" & mpffESIdTetoRegGeral
			sSql = sSql & ",pffESIdRemCrgCedente =%" & mpffESIdRemCrgCedente
			
			sSql = sSql & ",pffEScpfAntMdCpf =$[" & mpffEScpfAntMdCpf & "]"
			sSql = sSql & ",pffESmatricAntMdCpf =$[" & mpffESmatricAntMdCpf & "]"
			If Not IsDate6(mpffESdtAltCPFMdCpf) Then
				sSql = sSql & ",pffESdtAltCPFMdCpf  = NULL"
			Else
				sSql = sSql & ",pffESdtAltCPFMdCpf  =@" & mpffESdtAltCPFMdCpf
			End If
			sSql = sSql & ",pffESobservacaoMdCpf =$[" & mpffESobservacaoMdCpf & "]"
			
			' Both statements filter on pffCodPessoa with the same mvarCodPessoa, so they change
			' the same person's row.
			sSql = sSql & " WHERE "
			sSql = sSql & " pffCodPessoa =%" & mvarCodPessoa
		End If
		
		' Runs whatever statement the branch above left in sSql: either the full INSERT or the
		' second UPDATE of PESSOA_FIS_FUNC.
		If CRCPesLib.oSql.CR_Traduz(sSql, False) Then
			mvarCn.Execute(CRCPesLib.oSql.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
		Else
			CRCPesLib.oErro.CR_ExibeErros(1019, CRCPesLib.oSql.CR_MsgErro & vbCrLf & CRCPesLib.oSql.CR_SQLGerado, vbCritical, "CRCadPes (EditaDadosFuncionais)", 1)
			MsgBox6(CRCPesLib.oSql.CR_SQLGerado, MsgBoxStyle.Critical, "SqlGerado")
			MsgBox6(sSql, MsgBoxStyle.Critical, "SqlEntrada")
			mvarRetorno = 2
			' On this last translation failure the rollback covers every statement already
			' executed in this call. When updating, that includes the first PESSOA_FIS_FUNC
			' update.
			GoTo DesfazTransacao
		End If
		
		' The flag is true on every path that reaches this line. It is cleared after the commit so
		' that it is true only while a transaction is open.
		If mEstaNaTransacao Then
			' Commits the PESSOA_FUNC and PESSOA_FIS_FUNC writes together, so they are kept
			' together or discarded together.
			mvarCn.CommitTrans()
		End If
		mEstaNaTransacao = False
		' A value of 0 signals that both tables were written and committed.
		mvarRetorno = 0
		
ReleaseObjects: 
		' R1 can be non-Nothing here only when leaving before the writes began, because it is
		' cleared before BeginTrans and never reassigned after that.
		If Not (R1 Is Nothing) Then
			R1.Close()
		End If
		' Cleared on every exit, including the exit after an error.
		R1 = Nothing
		
		' Keeps the normal path from falling into LocalError and DesfazTransacao below.
		Exit Sub
		
LocalError: 
		' Shows the runtime error and marks the call as failed. Whether a rollback follows depends
		' only on mEstaNaTransacao.
		CRCPesLib.oErro.CR_ExibeErros(VB.Err.Number, VB.Err.Description, vbCritical, "CRCadPes (EditaDadosFuncionais)", 0)
		mvarRetorno = 2
		' Rolls back only when BeginTrans has run. Errors during the two lookups skip it.
		If mEstaNaTransacao Then
			mvarCn.RollbackTrans()
		End If
		' Resume clears the error state and continues at ReleaseObjects. mvarRetorno stays 2.
		Resume ReleaseObjects
		
' Reached by GoTo from translation failures after BeginTrans. It rolls back every statement run so
' far in this call, including a key-only PESSOA_FIS_FUNC insert.
DesfazTransacao: 
		' Repeats the failure code that every line jumping here has already set.
		mvarRetorno = 2
		If mEstaNaTransacao Then
			mvarCn.RollbackTrans()
		End If
		' Ends through ReleaseObjects, which finds R1 already Nothing on these paths because R1
		' was cleared before BeginTrans.
		GoTo ReleaseObjects
	End Sub
End Class
