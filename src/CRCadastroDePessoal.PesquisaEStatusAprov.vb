Option Strict Off
Option Explicit On

Imports ADODB
Imports CRCPesLib
Imports VBLibrary

Partial Public Class CRCadastroDePessoal
	
	'---------------------------------------------------------
	' Variaveis Locais
	'---------------------------------------------------------
	
	Function CR_PesquisaMatricula(ByVal pAutomatica As Boolean) As Short
		' ********************************************************************************
		' Funcao que pesquisa a matricula no banco de dados e
		' retorna em mvarMatrExterna
		' ********************************************************************************
		Dim vSQL As String
		Dim lResult As ADODB.Recordset
		
		On Error GoTo Trata_Erro
		
		vSQL = ""
		' Result codes: -1 when the number check, the query translation or a runtime step fails; 1
		' when the manual search finds the number already in use; 0 when the manual number is
		' free, or when the automatic path has stored the next number in mvarMatrExterna.
		CR_PesquisaMatricula = -1
		
		'Monta query
		If Not pAutomatica Then 
			' Only the manual search validates mvarMatrExterna: 0 or a negative number is rejected
			' before any query runs. The automatic path ignores the incoming value and overwrites
			' it.
			If mvarMatrExterna < 1 Then 
				oErro.CR_ExibeErros(466, "", vbCritical, "CRCadPes (PesquisaMatricula)", 1)
				GoTo Fim
			End If
			' A non-empty mvarCodEspAgrupMatr switches to a three-table join. The grouping filter
			' further down can then test tppCodEspAgrupMatr, which is reached through each row's
			' person and that person's type.
			If mvarCodEspAgrupMatr = "" Then
				vSQL = "SELECT mteNroMatrExterno as M FROM MATRICULA_EXTERNA"
			Else
				vSQL = "SELECT mteNroMatrExterno as M FROM MATRICULA_EXTERNA, PESSOA_PESS, TIPO_PESSOA"
			End If
			' Every branch leaves the WHERE clause open, ending in AND or a bare WHERE, so the
			' candidate condition appended after these blocks must always come next. Text values
			' are wrapped in $[ ] and numbers follow %. The string is handed to oSql.CR_Traduz,
			' and what runs is its CR_SQLGerado.
			If Not mvarControleMatrGlobal Then 
				vSQL = vSQL & " WHERE mteCodEmpresa=$[" & mvarCodEmpresa
				vSQL = vSQL & "] AND mteNroFilialChave=%" & mvarNroFilialChave & " AND "
			Else
				vSQL = vSQL & " WHERE"
			End If
			If mvarCodEspAgrupMatr <> "" Then 
				vSQL = vSQL & " mteCodPessoa = pesCodPessoa"
				vSQL = vSQL & " AND pesTipoPessoa = tppCodTipoPessoa AND "
			End If
			If mvarMatrPorAgrupamento Then 
				If mvarCodEspAgrupMatr = "" Then 
					vSQL = vSQL & " mteCodAgrupMatr=$[" & mvarCodAgrupMatr & "] AND "
				Else
					vSQL = vSQL & " tppCodEspAgrupMatr=$[" & mvarCodEspAgrupMatr & "] AND "
				End If
			End If
	        ' With mvarAprovAdmissao at 1 and mvarCandidato other than 1, every row whose
	        ' mteCandidato is not 1 matches, so values 0 and 2 are searched together. In all other
	        ' cases only rows equal to mvarCandidato match.
	        If mvarAprovAdmissao = 1 Then
	            If mvarCandidato = 1 Then
	                vSQL = vSQL & " mteCandidato=%" & mvarCandidato
	            Else
	                vSQL = vSQL & " mteCandidato <> %1"
	            End If
	        Else
		        vSQL = vSQL & " mteCandidato=%" & mvarCandidato
	        End If
			' This exact-number test is what turns the manual path into a duplicate check. The
			' automatic path below leaves it out and takes the maximum instead.
			vSQL = vSQL & " AND mteNroMatrExterno=%" & mvarMatrExterna
			With oSql
				If .CR_Traduz(vSQL, False) Then 
					lResult = mvarCn.Execute(.CR_SQLGerado, , 0)
				Else
					oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (PesquisaMatricula)", 1)
					GoTo Fim
				End If
			End With
			' Any returned row means the number is taken, giving 1. An empty result falls through
			' to the 0 below.
			If lResult.EOF Then 
			Else
				CR_PesquisaMatricula = 1
				GoTo Fim
			End If
		Else
			If mvarCodEspAgrupMatr = "" Then
				vSQL = "SELECT Max(mteNroMatrExterno) as M FROM MATRICULA_EXTERNA"
			Else
				vSQL = "SELECT Max(mteNroMatrExterno) as M FROM MATRICULA_EXTERNA, PESSOA_PESS, TIPO_PESSOA"
			End If
			If Not mvarControleMatrGlobal Then 
				vSQL = vSQL & " WHERE mteCodEmpresa=$[" & mvarCodEmpresa
				vSQL = vSQL & "] AND mteNroFilialChave=%" & mvarNroFilialChave & " AND "
			Else
				vSQL = vSQL & " WHERE"
			End If
			If mvarCodEspAgrupMatr <> "" Then 
				vSQL = vSQL & " mteCodPessoa = pesCodPessoa"
				vSQL = vSQL & " AND pesTipoPessoa = tppCodTipoPessoa AND "
			End If
			If mvarMatrPorAgrupamento Then 
				If mvarCodEspAgrupMatr = "" Then 
					vSQL = vSQL & " mteCodAgrupMatr=$[" & mvarCodAgrupMatr & "] AND "
				Else
					vSQL = vSQL & " tppCodEspAgrupMatr=$[" & mvarCodEspAgrupMatr & "] AND "
				End If
			End If
        	If mvarAprovAdmissao = 1 Then
               If mvarCandidato = 1 Then
    				vSQL = vSQL & " mteCandidato=%" & mvarCandidato
				Else
    	            vSQL = vSQL & " mteCandidato <> %1"
	            End If
            Else
				vSQL = vSQL & " mteCandidato=%" & mvarCandidato
            End If
			With oSql
				If .CR_Traduz(vSQL, False) Then 
					lResult = mvarCn.Execute(.CR_SQLGerado, , 0)
				Else
					oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (PesquisaMatricula)", 1)
					GoTo Fim
				End If
			End With
			' An empty recordset and a NULL maximum, which MAX returns over zero rows, both start
			' numbering at 1. Otherwise the next number is the maximum plus one, so a highest
			' number of 57 yields 58.
			If lResult.EOF Then 
				mvarMatrExterna = 1
			Else
				If VB6VariantMethods.IsNull6(lResult.Fields("m").Value) Then 
					mvarMatrExterna = 1
				Else
					mvarMatrExterna = lResult.Fields("m").Value + 1
				End If
			End If
		End If
		
		CR_PesquisaMatricula = 0
		
Fim: 
		
		lResult = Nothing
		Exit Function
		
Trata_Erro: 
		oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (PesquisaMatricula)", 0)
		Resume Fim
	End Function
	
	
	''' <summary>
	''' Deletes every MATRICULA_EXTERNA row of mvarCodPessoa, inserts one new row from the current
	''' field values and updates the person's pesCandidato, all in one transaction. The outcome goes
	''' in mvarRetorno: 0 after commit, 2 after any failure.
	''' </summary>
	Sub CR_TrocaStatusAprov()
		
			' ********************************************************************************
			' Troca o status do funcionario de candidato para aprovado
			' ********************************************************************************
			
			On Error GoTo Trata_Erro
			
			Dim vSQL As String
			vSQL = ""
			
			On Error GoTo Trata_Erro
			
			' Both checks run before BeginTrans, so these early exits have no transaction to undo.
			If Not mvarInicializado Then 
				oErro.CR_ExibeErros(1005, "", vbCritical, "CRCadPes (StatusAprov)", 1)
				mvarRetorno = 2
				Exit Sub
			End If
			
			If mvarCodEmpresa = "" Then 
				oErro.CR_ExibeErros(557, "", vbCritical, "CRCadPes (StatusAprov)", 1)
				mvarRetorno = 2
				Exit Sub
			End If
			
			' From here every failure path calls RollbackTrans before leaving, so the delete below
			' is never kept without the insert that replaces it.
			mvarCn.BeginTrans()
			
			
			'Deletando MATRICULA_EXTERNA
			vSQL = "DELETE FROM MATRICULA_EXTERNA "
			vSQL = vSQL & " WHERE mteCodPessoa =%" & mvarCodPessoa
			With oSql
				If .CR_Traduz(vSQL, False) Then 
					mvarCn.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
				Else
					oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (StatusAprov)", 1)
					mvarCn.RollbackTrans()
					mvarRetorno = 2
					Exit Sub
				End If
			End With
			
			'Inserindo MATRICULA_EXTERNA
			vSQL = "INSERT INTO MATRICULA_EXTERNA "
			vSQL = vSQL & "(mteCodEmpresa,mteNroFilialChave,mteCodAgrupMatr,"
			vSQL = vSQL & "mteCandidato,mteNroMatrExterno,mteCodPessoa,"
			vSQL = vSQL & "mteNomeExtenso,mteNroFilial,mteUltSituacao,"
			vSQL = vSQL & "mteReserva) VALUES ("
			vSQL = vSQL & " $[" & mvarCodEmpresa
			vSQL = vSQL & "],%" & mvarNroFilialChave
			vSQL = vSQL & ",$[" & mvarCodAgrupMatr
			' With mvarAprovAdmissao at 1 the new row takes mvarCandidatoEspecif, otherwise
			' mvarCandidato. The PESSOA_PESS update below makes the same choice, so both tables
			' receive the same value.
			If mvarAprovAdmissao = 1 Then
				vSQL = vSQL & "],%" & mvarCandidatoEspecif
			Else
				vSQL = vSQL & "],%" & mvarCandidato
			End If
			' mvarMatrExterna goes in as it stands. CR_PesquisaMatricula with pAutomatica True is
			' the method here that fills it with the next number.
			vSQL = vSQL & ",%" & mvarMatrExterna
			vSQL = vSQL & ",%" & mvarCodPessoa
			vSQL = vSQL & ",$[" & mvarNomeExtenso
			vSQL = vSQL & "],%" & mvarNroFilial
			vSQL = vSQL & ",$[1], NULL)"
			With oSql
				If .CR_Traduz(vSQL, False) Then 
					mvarCn.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
				Else
					oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (StatusAprov)", 1)
					mvarCn.RollbackTrans()
					mvarRetorno = 2
					Exit Sub
				End If
			End With
	
	        'Alterando PESSOA_PESS
	        vSQL = "UPDATE PESSOA_PESS SET "
	        If mvarAprovAdmissao = 1 Then
	            ' Here the value is written in the $[ ] text form, while the insert above passes
	            ' the same value to mteCandidato with %.
	            vSQL = vSQL & "pesCandidato =$[" & mvarCandidatoEspecif & "]"
	        Else
	            vSQL = vSQL & "pesCandidato =$[" & mvarCandidato & "]"
	        End If
	        vSQL = vSQL & " WHERE "
	        vSQL = vSQL & " pesCodPessoa =%" & mvarCodPessoa
	        With oSql
	            If .CR_Traduz(vSQL, False) Then
	                mvarCn.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
	            Else
	                oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (StatusAprov)", 1)
	                mvarCn.RollbackTrans()
	                mvarRetorno = 2
	                Exit Sub
	            End If
	        End With
			
			
			mvarCn.CommitTrans()
			
			mvarRetorno = 0
			
Fim: 
			
			Exit Sub
			
Trata_Erro: 
			oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (StatusAprov)", 0)
			mvarCn.RollbackTrans()
			mvarRetorno = 2
			
			Resume Fim
	End Sub
	
	''' <summary>
	''' Finds persons whose pfiDINumero or pfiPISNumeroDigito equals the given values, and stores
	''' one display line per match in mvarOcorrVerif. Returns the match count, 0 for none, or -1
	''' when the object is not initialised, translation fails or a runtime error occurs.
	''' </summary>
	Function CR_VerificaCadastro(ByVal pNroPIS As String, ByVal pNroRG As String, ByVal pAmbos As Short) As Short
		
			' ********************************************************************************
			'  Verifica se o PIS ou RG ja possui cadastro
			'
			'  As ocorrencias aparecerao como:
			'    (X.....) Y-NOME
			'    Onde: X..... Eh o codigo da pessoa
			'          Y      Eh a matricula.
			' ********************************************************************************
			
			Dim rs As ADODB.Recordset
			Dim nCont As Short
			Dim vSQL As String
			Dim vOperador As String
			
			On Error GoTo Trata_Erro
			
			CR_VerificaCadastro = -1
			
			vSQL = ""
			
			If Not mvarInicializado Then 
				oErro.CR_ExibeErros(1005, "", vbCritical, "CRCadPes (VerificaCadastro)", 1)
				GoTo Fim
			End If
			
			' pAmbos 1 requires both numbers to match on the same person; any other value accepts
			' either one. The operator is used only when both numbers are given.
			If pAmbos = 1 Then 
				vOperador = " AND "
			Else
				vOperador = " OR "
			End If
			
			vSQL = "SELECT pesCodPessoa,pesMatrExterna,pesNomeExtenso"
			vSQL = vSQL & " FROM PESSOA_PESS,PESSOA_FISICA "
			vSQL = vSQL & " WHERE pesCodPessoa=pfiCodPessoa"
			' Blankness is judged after Trim, but the untrimmed values go into the query. When
			' only one number is filled, only that one is tested. When both are blank, the PIS
			' test is still built, with the blank value.
			If Trim(pNroRG) <> "" And Trim(pNroPIS) <> "" Then 
				vSQL = vSQL & " AND (pfiDINumero=$[" & pNroRG & "]"
				vSQL = vSQL & vOperador & " pfiPISNumeroDigito=$[" & pNroPIS & "])"
			Else
				If Trim(pNroRG) <> "" Then 
					vSQL = vSQL & " AND pfiDINumero=$[" & pNroRG & "]"
				Else
					vSQL = vSQL & " AND pfiPISNumeroDigito=$[" & pNroPIS & "]"
				End If
			End If
			With oSql
				If .CR_Traduz(vSQL, False) Then 
					rs = mvarCn.Execute(.CR_SQLGerado, , 0)
				Else
					oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (VerificaCadastro)", 1)
					GoTo Fim
				End If
			End With
			If rs.EOF Then 
				CR_VerificaCadastro = False
				
			Else
				' nCont starts at -1 so the first row lands at index 0 and the result is nCont +
				' 1. Three rows fill indexes 0 to 2 and return 3.
				nCont = -1
				'Deu ocorrencia
				ReDim mvarOcorrVerif(0)
				Do While Not rs.EOF
					nCont = nCont + 1
					
					ReDim Preserve mvarOcorrVerif(nCont)
					' Format "000000000#" pads the code to ten digits. Person 42 with
					' matriculation 15 gives "(0000000042) 15-" followed by the name.
					mvarOcorrVerif(nCont) = "(" & VB6Methods.Format6(rs.Fields("PESCodPessoa").Value, "000000000#", 0, 0) & ") " & rs.Fields("PESMatrExterna").Value & "-" & rs.Fields("PESNomeExtenso").Value
					
					rs.MoveNext()
					VB6Methods.DoEvents6()
				Loop 
				
				CR_VerificaCadastro = nCont + 1
			End If
			rs.Close()
			
Fim: 
			
			rs = Nothing
			Exit Function
			
Trata_Erro: 
			oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (VerificaCadastro)", 0)
			CR_VerificaCadastro = -1
			
			Resume Fim
	End Function
	
	''' <summary>
	''' Returns one line stored by CR_VerificaCadastro; valid indexes run from 0 to the returned
	''' count minus one. An index outside the array's bounds gives an empty string.
	''' </summary>
	Function CR_GetOcorrencia(ByVal pIndice As Short) As String
		
			On Error Resume Next
			'Retorna a ocorrencia que aparecera na grid
			
			CR_GetOcorrencia = ""
			
			If pIndice < 0 Or pIndice > VB6ArrayMethods.UBound6(mvarOcorrVerif, 1) Then Exit Function
			
			CR_GetOcorrencia = mvarOcorrVerif(pIndice)
	End Function
End Class
