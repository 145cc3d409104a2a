' Loads one person's employment record for the current company into two ADODB recordsets, one
' query per table, each joined to its lookup tables for description columns.
' CR_BuscaDadosFuncionais checks the class state, builds each query in marker form, has
' oSql.CR_Traduz turn it into executable SQL, runs it on mvarCn, then hands a non-empty result to
' sMoveDadosPFU or sMoveDadosPFF. mvarRetorno reports the outcome: 2 for errors, 1 when a query
' finds no row. fSetaEmpDescritor reads EMPRESA_DESCRITOR into mvarCodEmpLotac and
' mvarCodEmpCargo, which the two queries embed.
Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class CRCadastroDePessoal
	Implements System.IDisposable
	
	'----------------------------------------------------------------
	'----------------------------------------------------------------
	
	
	Public Sub CR_BuscaDadosFuncionais()
		
		' Any runtime error, including one from a failed Execute, jumps to TrataErro, which
		' reports it and sets mvarRetorno to 2.
		On Error GoTo TrataErro
		
		Dim vsSQL As String
		
		vsSQL = ""
		
		' Each guard reports its own message number and sets mvarRetorno to 2 before any query
		' runs.
		If Not mvarInicializado Then
			oErro.CR_ExibeErros(1005, "", vbCritical, "CRCadPes (BuscaDadosFuncionais)", 1)
			mvarRetorno = 2
			Exit Sub
		End If
		
		If mvarCodEmpresa = "" Then
			oErro.CR_ExibeErros(557, "", vbCritical, "CRCadPes (BuscaDadosFuncionais)", 1)
			mvarRetorno = 2
			Exit Sub
		End If
		
		If mvarCodPessoa < 1 Then
			oErro.CR_ExibeErros(1034, "", vbCritical, "CRCadPes (BuscaDadosFuncionais)", 1)
			mvarRetorno = 2
			Exit Sub
		End If
		
		' Both recordsets are cleared first, so an early exit cannot leave a previous person's
		' results in place.
		mvarDset = Nothing
		mvarDPFU = Nothing
		
		vsSQL = "SELECT "
		vsSQL = vsSQL & "PF.*,"
		vsSQL = vsSQL & "TIPOSAL.cadDenominacao As TPS,"
		vsSQL = vsSQL & "MAOOBRA.cadDenominacao As MAO,"
		vsSQL = vsSQL & "TIPCONTR.cadDenominacao As TPC,"
		vsSQL = vsSQL & "MOTCONTR.cadDenominacao As MOC,"
		vsSQL = vsSQL & "CODRECEB.cadDenominacao As CRB,"
		vsSQL = vsSQL & "BA.bcoNomeBanco,"
		vsSQL = vsSQL & "BA.bcoTipoBancoAgencia,"
		vsSQL = vsSQL & "LT.lotDenominacao"
		' The seven opening parentheses pair with the one closing the LOTACAO join and the six
		' closing the LEFT JOINs; adding or removing a join means changing this count.
		vsSQL = vsSQL & " FROM (((((((" 
		vsSQL = vsSQL & " PESSOA_FUNC PF INNER JOIN LOTACAO LT "
		' This join is INNER, so if pfuCodLotacao has no LOTACAO row for mvarCodEmpLotac, no row
		' comes back and the method returns 1.
		vsSQL = vsSQL & " ON (PF.pfuCodLotacao=LT.lotCodLotacao AND LT.lotCodEmpresa=$[" & mvarCodEmpLotac & "])) "
		vsSQL = vsSQL & "LEFT JOIN BANCO_AGENCIA BA ON PF.pfuCodBancoPgto = BA.bcoCodBancoAgencia@)"
		vsSQL = vsSQL & "LEFT JOIN TIPOSAL ON PF.pfuTipoSalario = TIPOSAL.cadCodDetAssunto@)"
		vsSQL = vsSQL & "LEFT JOIN MAOOBRA ON PF.pfuCodMaoObra = MAOOBRA.cadCodDetAssunto@)"
		vsSQL = vsSQL & "LEFT JOIN CODRECEB ON PF.pfuCodRecebimento = CODRECEB.cadCodDetAssunto@)"
		vsSQL = vsSQL & "LEFT JOIN MOTCONTR ON PF.pfuMotivoContrato = MOTCONTR.cadCodDetAssunto@)"
		vsSQL = vsSQL & "LEFT JOIN TIPCONTR ON PF.pfuTipoContrato = TIPCONTR.cadCodDetAssunto@)"
		vsSQL = vsSQL & " WHERE PF.pfuCodPessoa=%" & mvarCodPessoa
		
		With oSql
			' CR_Traduz fills CR_SQLGerado with the translated text. On failure, its message and
			' the generated text are both shown.
			If .CR_Traduz(vsSQL, False) Then
				mvarDPFU = mvarCn.Execute(.CR_SQLGerado, , 0)
			Else
				oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (BuscaDadosFuncionais)", 0)
				mvarRetorno = 2
				Exit Sub
			End If
		End With
		
		' With no PESSOA_FUNC row, the second query never runs and mvarDset stays Nothing.
		If mvarDPFU.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDadosPFU()
		
		vsSQL = "SELECT "
		vsSQL = vsSQL & "PFF.*,"
		vsSQL = vsSQL & "CA1.cadDenominacao As CDR,"
		vsSQL = vsSQL & "CA5.cadDenominacao As MTS,"
		vsSQL = vsSQL & "CA11.cadDenominacao As TPB,"
		vsSQL = vsSQL & "CA10.cadDenominacao As TAF,"
		vsSQL = vsSQL & "CA12.cadDenominacao As VIR,"
		vsSQL = vsSQL & "CA13.cadDenominacao As RCCO,"
		vsSQL = vsSQL & "CA2.cadDenominacao As CAR,"
		vsSQL = vsSQL & "CA4.cadDenominacao As FCR,"
		vsSQL = vsSQL & "CA7.cadDenominacao As TAC,"
		vsSQL = vsSQL & "CA8.cadDenominacao As TSR,"
		vsSQL = vsSQL & "CA9.cadDenominacao As TAR,"
		vsSQL = vsSQL & "CA6.cadDenominacao As RCR,"
		vsSQL = vsSQL & "CRG.Denominacao"
		' Thirteen parentheses here pair with the thirteen joins that follow, counting the
		' CES_CARGO join.
		vsSQL = vsSQL & " FROM (((((((((((((" 
		' PESSOA_FIS_FUNC is the left side of every join, so a missing lookup only yields null
		' descriptions. EOF below therefore means no row for pffCodPessoa.
		vsSQL = vsSQL & "PESSOA_FIS_FUNC PFF LEFT JOIN CAGEDRES CA1 ON PFF.pffCAGEDCausaResc = CA1.cadCodDetAssunto@)"
        vsSQL = vsSQL & "LEFT JOIN CES_CARGO CRG ON (PFF.pffCodCargo =CRG.CodCargo@ AND CRG.CodEmpresa NULL=$[" & mvarCodEmpCargo & "]))"
		vsSQL = vsSQL & "LEFT JOIN CAUSARES CA2 ON PFF.pffCausaResc = CA2.cadCodDetAssunto@)"
		vsSQL = vsSQL & "LEFT JOIN FGCAURES CA4 ON PFF.pffFGTSCausaResc = CA4.cadCodDetAssunto@)"
		vsSQL = vsSQL & "LEFT JOIN MOTVOSAI CA5 ON PFF.pffCodMotivoSaida = CA5.cadCodDetAssunto@)"
		vsSQL = vsSQL & "LEFT JOIN RACAURES CA6 ON PFF.pffRAISCausaResc = CA6.cadCodDetAssunto@)"
		vsSQL = vsSQL & "LEFT JOIN TPADCAGE CA7 ON PFF.pffCAGEDTpAdmissao = CA7.cadCodDetAssunto@)"
		vsSQL = vsSQL & "LEFT JOIN TPSLRAIS CA8 ON PFF.pffRAISTpSalario = CA8.cadCodDetAssunto@)"
		vsSQL = vsSQL & "LEFT JOIN TPADRAIS CA9 ON PFF.pffRAISTpAdmissao = CA9.cadCodDetAssunto@)"
		vsSQL = vsSQL & "LEFT JOIN TPADFGTS CA10 ON PFF.pffFGTSTpAdmissao = CA10.cadCodDetAssunto@)"
		vsSQL = vsSQL & "LEFT JOIN TIPBENEF CA11 ON PFF.pffTipoBeneficiario  = CA11.cadCodDetAssunto@)"
		vsSQL = vsSQL & "LEFT JOIN VINCRAIS CA12 ON PFF.pffRAISTpVinculo = CA12.cadCodDetAssunto@)"
		vsSQL = vsSQL & "LEFT JOIN RACACOR CA13 ON PFF.pffRacaCor = CA13.cadCodDetAssunto@)"
		vsSQL = vsSQL & " WHERE PFF.pffCodPessoa =%" & mvarCodPessoa
		
		With oSql
			If .CR_Traduz(vsSQL, False) Then
				mvarDset = mvarCn.Execute(.CR_SQLGerado, , 0)
			Else
				oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (BuscaDadosFuncionais)", 0)
				mvarRetorno = 2
				Exit Sub
			End If
		End With
		
		
		' Returning 1 here comes after sMoveDadosPFU has already run, so the first table's data is
		' loaded even though this part is missing.
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDadosPFF()
		
		Exit Sub
TrataErro: 
		oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (BuscaDadosFuncionais)", 0)
		mvarRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Returns True only when a descriptor row exists for mvarCodEmpresa. Query and runtime
	''' failures are reported and return False.
	''' </summary>
	Private Function fSetaEmpDescritor() As Boolean
		
		On Error GoTo TrataErro
		
		Dim vsSQL As String
		Dim rsLocal As ADODB.Recordset
		
		vsSQL = "SELECT * FROM EMPRESA_DESCRITOR"
		
		fSetaEmpDescritor = False
		vsSQL = vsSQL & " WHERE dcrCodEmpresa =$[" & mvarCodEmpresa & "]"
		
		With oSql
			If .CR_Traduz(vsSQL, False) Then
				rsLocal = mvarCn.Execute(.CR_SQLGerado, , 0)
			Else
				oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (SetaEmpDescritor)", 1)
				' Skipping to SaiFuncao leaves the result False.
				GoTo SaiFuncao
			End If
		End With
		
		' With no descriptor row, mvarCodEmpLotac and mvarCodEmpCargo keep whatever values they
		' held before.
		If Not rsLocal.EOF Then
			mvarCodEmpLotac = rsLocal.Fields("dcrCodEmpLotac").Value
			mvarCodEmpCargo = rsLocal.Fields("dcrCodEmpCargo").Value
			fSetaEmpDescritor = True
		End If
		
' Both the normal path and the error path pass through here to release rsLocal.
SaiFuncao: 
		
		rsLocal = Nothing
		Exit Function
TrataErro: 
		
		oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (SetaEmpDescritor)", 0)
		' Resuming at SaiFuncao clears the error and exits through the cleanup.
		Resume SaiFuncao
		Resume
		
	End Function
End Class
