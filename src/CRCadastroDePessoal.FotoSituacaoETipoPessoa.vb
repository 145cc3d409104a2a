Option Strict Off
Option Explicit On

Imports ADODB

Partial Public Class CRCadastroDePessoal
	
    Public Function CR_BuscaFoto() As String

        On Error GoTo TrataErro
        Dim rdTmp As ADODB.Recordset
        Dim Cmd As String = ""
        Dim byChunk() As Byte
        Dim iHandle As Short = -1
        Dim sFileDestino As String = ""

        CR_BuscaFoto = ""

        If Not mvarInicializado Then
            oErro.CR_ExibeErros(1005, "", vbCritical, "CRCadPes (BuscaFoto)", 1)

        ElseIf mvarCodPessoa < 1 Then
            oErro.CR_ExibeErros(1034, "", vbCritical, "CRCadPes (BuscaFoto)", 1)

        ElseIf Trim(mvarTmpPath) = "" Then
            oErro.CR_ExibeErros(1035, "", vbCritical, "CRCadPes (BuscaFoto)", 1)
        Else
            ' The trailing backslash is added to mvarTmpPath itself, so the field stays changed
            ' after this call; for example "Temp" becomes "Temp\" and, with mvarCodPessoa 15, the
            ' file written below is "Temp\F15.tmp".
            If Right(mvarTmpPath, 1) <> "\" Then
                mvarTmpPath = mvarTmpPath & "\"
            End If

            ' The %, $[ ] and @ markers are not SQL; each command string goes through
            ' oSql.CR_Traduz, and the text in CR_SQLGerado is executed only when that call returns
            ' True.
            Cmd = "SELECT * FROM PESSOA_FOTO1 WHERE pesCodPessoa= %" & mvarCodPessoa

            With oSql
                If .CR_Traduz(Cmd, False) Then
                    rdTmp = mvarCn.Execute(.CR_SQLGerado, , 1)
                Else
                    oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (BuscaFoto)", 1)
                    Exit Function
                End If
            End With

            ' Only the first returned row is read. With no row the function returns "" and writes
            ' no file, the same result a failed check or a runtime error gives.
            If rdTmp.EOF Then
                CR_BuscaFoto = ""
            Else

                byChunk = VBLibrary.VB6Support.CloneArray6(rdTmp.Fields("pesFoto").Value)

                sFileDestino = mvarTmpPath & "F" & mvarCodPessoa & ".tmp"

                If VBLibrary.VB6Methods.Dir6(sFileDestino, FileAttribute.Normal) <> "" Then Kill(sFileDestino)

                iHandle = VBLibrary.VB6FileMethods.FreeFile6(0)

                VBLibrary.VB6FileMethods.FileOpen6(iHandle, sFileDestino, OpenMode.Binary, OpenAccess.Write, OpenShare.Default, -1)
                VBLibrary.VB6FileMethods.FilePut6(iHandle, byChunk, -1, False, False)
                VBLibrary.VB6FileMethods.FileClose6(iHandle)

                ' Resetting the handle marks the file as closed, so the cleanup at ExitProc closes
                ' it only when an error struck between the open and this point.
                iHandle = -1

                CR_BuscaFoto = sFileDestino
            End If

        End If

ExitProc:

        ' Both the normal path and the error path pass through here, and the handle test keeps an
        ' already closed file from being closed a second time.
        If iHandle <> -1 Then VBLibrary.VB6FileMethods.FileClose6(iHandle)

        rdTmp = Nothing

        Exit Function

TrataErro:

        oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (BuscaFoto)", 0)
        CR_BuscaFoto = ""
        Resume ExitProc

    End Function

    ''' <summary>
    ''' Brings MATRICULA_EXTERNA and SITUACAO_PESSOA in line with mpffDtRescisao inside one
    ''' transaction. mvarRetorno ends at 0 after the commit, and at 2 when a check fails before the
    ''' transaction starts or when a translation or runtime error rolls it back. pDataRescAnterior
    ''' is untyped and is compared with "", so "" means there is no earlier rescission row to
    ''' remove.
    ''' </summary>
    Public Sub CR_AtualizaSituacao(ByVal pDataRescAnterior)

        On Error GoTo TrataErro

        Dim Cmd As String

        Cmd = ""

        If Not mvarInicializado Then
            oErro.CR_ExibeErros(1005, "", vbCritical, "CRCadPes (AtualizaSituacao)", 1)
            mvarRetorno = 2
            Exit Sub
        ElseIf mvarCodEmpresa = "" Then
            oErro.CR_ExibeErros(557, "", vbCritical, "CRCadPes (AtualizaSituacao)", 1)
            mvarRetorno = 2
            Exit Sub
        End If

        mvarCn.BeginTrans()

        Cmd = "UPDATE MATRICULA_EXTERNA"

        ' Situation code 1 is written when mpffDtRescisao is "", which is what sMoveDadosPFF
        ' leaves for a null PFFDtRescisao. Any other value writes 3, the same code the insert
        ' below stores in SITUACAO_PESSOA.
        If mpffDtRescisao = "" Then
            Cmd = Cmd & " SET mteUltSituacao=$[1]"
        Else
            Cmd = Cmd & " SET mteUltSituacao=$[3]"
        End If

        ' Only the row matching this company, branch key, group and person with mteCandidato 0 is
        ' updated. Rows with any other mteCandidato value keep their situation.
        Cmd = Cmd & " WHERE mteCodEmpresa=$[" & mvarCodEmpresa
        Cmd = Cmd & "] AND mteNroFilialChave=%" & mvarNroFilialChave
        Cmd = Cmd & " AND mteCodAgrupMatr =$[" & mvarCodAgrupMatr
        Cmd = Cmd & "] AND mteCandidato = %0"
        Cmd = Cmd & " AND mteCodPessoa =%" & mvarCodPessoa

        With oSql
            If .CR_Traduz(Cmd, False) Then
                mvarCn.Execute(.CR_SQLGerado)
            Else
                oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (AtualizaSituacao)", 1)
                mvarCn.RollbackTrans()
                mvarRetorno = 2
                Exit Sub
            End If
        End With

        ' The delete runs before the lookup below. Example: when pDataRescAnterior equals
        ' mpffDtRescisao, the old row is removed and then inserted again with code 3. When the two
        ' dates differ, the old date's row goes and a row for the new date is added if it is
        ' missing.
        If pDataRescAnterior <> "" Then
            Cmd = "DELETE FROM SITUACAO_PESSOA"
            Cmd = Cmd & " WHERE sitCodPessoa =%" & mvarCodPessoa
            Cmd = Cmd & " AND sitDataInicio =@" & pDataRescAnterior
            With oSql
                If .CR_Traduz(Cmd, False) Then
                    mvarCn.Execute(.CR_SQLGerado)
                Else
                    oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (AtualizaSituacao)", 1)
                    mvarCn.RollbackTrans()
                    mvarRetorno = 2
                    Exit Sub
                End If
            End With
        End If

        If mpffDtRescisao <> "" Then
            Cmd = "SELECT * FROM SITUACAO_PESSOA "
            Cmd = Cmd & " WHERE sitCodPessoa =%" & mvarCodPessoa
            Cmd = Cmd & " AND sitDataInicio =@" & mpffDtRescisao
            With oSql
                If .CR_Traduz(Cmd, False) Then
                    ' The lookup reuses mvarDset, so whatever recordset the class held before this
                    ' call is replaced by this query's result.
                    mvarDset = mvarCn.Execute(.CR_SQLGerado, , 0)
                Else
                    oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (AtualizaSituacao)", 1)
                    mvarCn.RollbackTrans()
                    mvarRetorno = 2
                    Exit Sub
                End If
            End With
            ' A row is inserted only when none exists for this person and start date, so repeating
            ' the call with the same date adds no duplicate.
            If mvarDset.EOF Then
                Cmd = "INSERT INTO SITUACAO_PESSOA"
                Cmd = Cmd & "(sitCodPessoa,sitDatainicio,sitCodSituacao) VALUES ("
                Cmd = Cmd & " %" & mvarCodPessoa
                Cmd = Cmd & ",@" & mpffDtRescisao & ",$[3])"
                With oSql
                    If .CR_Traduz(Cmd, False) Then
                        mvarCn.Execute(.CR_SQLGerado)
                    Else
                        oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (AtualizaSituacao)", 1)
                        mvarCn.RollbackTrans()
                        mvarRetorno = 2
                        Exit Sub
                    End If
                End With
            End If
        End If

        mvarCn.CommitTrans()
        mvarRetorno = 0

ExitProc:

        Exit Sub

TrataErro:

        oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (AtualizaSituacao)", 0)
        mvarCn.RollbackTrans()
        mvarRetorno = 2
        Resume ExitProc

    End Sub

	''' <summary>
	''' Replaces every MATRICULA_EXTERNA row of the person with one row built from the current class
	''' fields, then stores mpesTipoPessoa in PESSOA_PESS, all in one transaction. mvarRetorno ends
	''' at 0 after the commit and at 2 otherwise.
	''' </summary>
	Public Sub CR_AlteraTipoPessoa()
		
		On Error GoTo TrataErro
		
		Dim Cmd As String
		
		Cmd = ""
		
		If Not mvarInicializado Then
			
			oErro.CR_ExibeErros(1005, "", vbCritical, "CRCadPes (AlteraTipoPessoa)", 1)
			mvarRetorno = 2
			Exit Sub
			
		ElseIf mvarCodEmpresa = "" Then 
			
			oErro.CR_ExibeErros(557, "", vbCritical, "CRCadPes (AlteraTipoPessoa)", 1)
			mvarRetorno = 2
			Exit Sub
			
		End If
		
		mvarCn.BeginTrans()
		
		' The delete filters on mteCodPessoa alone, so rows for every company, branch and group of
		' this person are removed, not just the one inserted again below.
		Cmd = "DELETE FROM MATRICULA_EXTERNA "
		Cmd = Cmd & " WHERE mteCodPessoa =%" & mvarCodPessoa
		With oSql
			If .CR_Traduz(Cmd, False) Then
				mvarCn.Execute(.CR_SQLGerado)
			Else
				oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (AlteraTipoPessoa)", 1)
				mvarCn.RollbackTrans()
				mvarRetorno = 2
				Exit Sub
			End If
		End With
		
		' A blank mvarUltSituacao is replaced on the field itself, so it stays "1" after this call
		' as well as in the new row.
		If Trim(mvarUltSituacao) = "" Then
			mvarUltSituacao = "1"
		End If

		Cmd = "INSERT INTO MATRICULA_EXTERNA "
		Cmd = Cmd & "(mteCodEmpresa,mteNroFilialChave,mteCodAgrupMatr,"
		Cmd = Cmd & "mteCandidato,mteNroMatrExterno,mteCodPessoa,"
		Cmd = Cmd & "mteNomeExtenso,mteNroFilial,mteUltSituacao,"
		Cmd = Cmd & "mteReserva) VALUES ("
		' The values are concatenated in the same order as the column list above. A new column
		' needs its value added at the matching position.
		Cmd = Cmd & " $[" & mvarCodEmpresa
		Cmd = Cmd & "],%" & mvarNroFilialChave
		Cmd = Cmd & ",$[" & mvarCodAgrupMatr
		Cmd = Cmd & "],%" & mvarCandidato
		Cmd = Cmd & ",%" & mvarMatrExterna
		Cmd = Cmd & ",%" & mvarCodPessoa
		Cmd = Cmd & ",$[" & mvarNomeExtenso
		Cmd = Cmd & "],%" & mvarNroFilial
		' mteReserva is written as NULL on every insert made here.
		Cmd = Cmd & ",$[" & mvarUltSituacao & "], NULL)"
		
		With oSql
			If .CR_Traduz(Cmd, False) Then
				mvarCn.Execute(.CR_SQLGerado)
			Else
				oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (AlteraTipoPessoa)", 1)
				mvarCn.RollbackTrans()
				mvarRetorno = 2
				Exit Sub
			End If
		End With
		
		Cmd = "UPDATE PESSOA_PESS SET "
		Cmd = Cmd & "pesTipoPessoa =$[" & mpesTipoPessoa & "]"
		Cmd = Cmd & " WHERE "
		Cmd = Cmd & " pesCodPessoa =%" & mvarCodPessoa
		With oSql
			If .CR_Traduz(Cmd, False) Then
				mvarCn.Execute(.CR_SQLGerado)
			Else
				oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (AlteraTipoPessoa)", 1)
				mvarCn.RollbackTrans()
				mvarRetorno = 2
				Exit Sub
			End If
		End With
		
		mvarCn.CommitTrans()
		mvarRetorno = 0
		
ExitProc: 
		
		Exit Sub
		
TrataErro: 
		
		oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (AlteraTipoPessoa)", 1)
		mvarCn.RollbackTrans()
		mvarRetorno = 2
		Resume ExitProc
		
	End Sub
	
	''' <summary>
	''' Loads the PESSOA_PESS row that matches both mvarCandidato and mvarCodPessoa into mvarDset
	''' and passes it to sMoveDadosPES. mvarRetorno is 1 when no row matches, and 2 on a failed
	''' check, translation or runtime error.
	''' </summary>
	Public Sub CR_BuscaPessoa()
		
		On Error GoTo TrataErro
		
		Dim Cmd As String
		
		Cmd = ""
		
		If Not mvarInicializado Then
			
			oErro.CR_ExibeErros(1005, "", vbCritical, "CRCadPes (BuscaPessoa)", 1)
			mvarRetorno = 2
			Exit Sub
			
		ElseIf mvarCodPessoa < 1 Then 
			
			oErro.CR_ExibeErros(1034, "", vbCritical, "CRCadPes (BuscaPessoa)", 1)
			mvarRetorno = 2
			Exit Sub
			
		End If
		
		' Clearing mvarDset first means a failed translation leaves it Nothing instead of a
		' recordset from an earlier call.
		mvarDset = Nothing
		
		Cmd = "SELECT * "
		Cmd = Cmd & " FROM PESSOA_PESS "
		' The same person code with a different mvarCandidato value counts as not found.
		Cmd = Cmd & " WHERE pesCandidato =%" & mvarCandidato
		Cmd = Cmd & " AND pesCodPessoa=%" & mvarCodPessoa
		
		With oSql
			If .CR_Traduz(Cmd, False) Then
				mvarDset = mvarCn.Execute(.CR_SQLGerado, , 0)
			Else
				oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (BuscaPessoa)", 1)
				mvarRetorno = 2
				Exit Sub
			End If
		End With
		
		If mvarDset.EOF Then
			
			mvarRetorno = 1
			
		Else
			
			sMoveDadosPES()
			
		End If
		
ExitProc: 
		
		Exit Sub
		
TrataErro: 
		
		oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (BuscaPessoa)", 0)
		mvarRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Deletes one external registration, chosen by pNovaMatricula, together with the person
	''' pCodPessoa's rows in the person tables, all in one transaction. Those tables are filtered on
	''' pCodPessoa and not on mvarCodPessoa. mvarRetorno ends at 0 after the commit and at 2
	''' otherwise.
	''' </summary>
	Public Sub CR_RemoveMatricula(ByVal pNovaMatricula As Integer, ByVal pCodPessoa As Integer)
		
		On Error GoTo TrataErro
		
		Dim Cmd As String
		
		Cmd = ""
		
		If Not mvarInicializado Then
			oErro.CR_ExibeErros(1005, "", vbCritical, "CRCadPes (RemoveMatricula)", 1)
			mvarRetorno = 2
			Exit Sub
		ElseIf pNovaMatricula < 1 Then 
			oErro.CR_ExibeErros(313, "", vbCritical, "CRCadPes (RemoveMatricula)", 1)
			mvarRetorno = 2
			Exit Sub
		ElseIf pCodPessoa < 1 Then 
			oErro.CR_ExibeErros(1034, "", vbCritical, "CRCadPes (RemoveMatricula)", 1)
			mvarRetorno = 2
			Exit Sub
		End If
		
		mvarCn.BeginTrans()
		
		Cmd = "DELETE FROM MATRICULA_EXTERNA"
		Cmd = Cmd & " WHERE mteCodEmpresa=$[" & mvarCodEmpresa
		Cmd = Cmd & "] AND mteNroFilialChave=%" & mvarNroFilialChave
		Cmd = Cmd & " AND mteCodAgrupMatr=$[" & mvarCodAgrupMatr
		
		' Example: with mvarAprovAdmissao 1 and mvarCandidato 0 the row is matched on
		' mvarCandidatoEspecif. Any other combination, such as mvarCandidato 1, matches on
		' mvarCandidato itself.
		If mvarAprovAdmissao = 1 And mvarCandidato = 0 Then
			Cmd = Cmd & "] AND mteCandidato=%" & mvarCandidatoEspecif
		Else
			Cmd = Cmd & "] AND mteCandidato=%" & mvarCandidato
		End If
		
		Cmd = Cmd & " AND mteNroMatrExterno=%" & pNovaMatricula
		With oSql
			If .CR_Traduz(Cmd, False) Then
				mvarCn.Execute(.CR_SQLGerado)
			Else
				oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (RemoveMatricula)", 1)
				mvarCn.RollbackTrans()
				mvarRetorno = 2
				Exit Sub
			End If
		End With
		
		Cmd = "DELETE FROM PESSOA_PESS WHERE pesCodPessoa=%" & pCodPessoa
		With oSql
			If .CR_Traduz(Cmd, False) Then
				mvarCn.Execute(.CR_SQLGerado)
			Else
				oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (RemoveMatricula)", 1)
				mvarCn.RollbackTrans()
				mvarRetorno = 2
				Exit Sub
			End If
		End With
		
		' mvarPessoaFisica decides which one of PESSOA_FISICA and PESSOA_JURIDICA is cleared; the
		' other table is not touched.
		If mvarPessoaFisica Then
			Cmd = "DELETE FROM PESSOA_FISICA WHERE pfiCodPessoa=%" & pCodPessoa
		Else
			Cmd = "DELETE FROM PESSOA_JURIDICA WHERE pjuCodPessoa=%" & pCodPessoa
		End If
		With oSql
			If .CR_Traduz(Cmd, False) Then
				mvarCn.Execute(.CR_SQLGerado)
			Else
				oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (RemoveMatricula)", 1)
				mvarCn.RollbackTrans()
				mvarRetorno = 2
				Exit Sub
			End If
		End With
		
		Cmd = "DELETE FROM PESSOA_FUNC WHERE pfuCodPessoa=%" & pCodPessoa
		With oSql
			If .CR_Traduz(Cmd, False) Then
				mvarCn.Execute(.CR_SQLGerado)
			Else
				oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (RemoveMatricula)", 1)
				mvarCn.RollbackTrans()
				mvarRetorno = 2
				Exit Sub
			End If
		End With
		
		' PESSOA_FIS_FUNC is cleared only when mvarPessoaFisica is true; otherwise this step is
		' skipped.
		If mvarPessoaFisica Then
			Cmd = "DELETE FROM PESSOA_FIS_FUNC WHERE pffCodPessoa=%" & pCodPessoa
			With oSql
				If .CR_Traduz(Cmd, False) Then
					mvarCn.Execute(.CR_SQLGerado)
				Else
					oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (RemoveMatricula)", 1)
					mvarCn.RollbackTrans()
					mvarRetorno = 2
					Exit Sub
				End If
			End With
		End If
		
		Cmd = "DELETE FROM PESSOA_FOTO1 WHERE pesCodPessoa=%" & pCodPessoa
		With oSql
			If .CR_Traduz(Cmd, False) Then
				mvarCn.Execute(.CR_SQLGerado)
			Else
				oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (RemoveMatricula)", 1)
				mvarCn.RollbackTrans()
				mvarRetorno = 2
				Exit Sub
			End If
		End With
		
		Cmd = "DELETE FROM PESSOA_DEFICIENTE WHERE pdfCodPessoa=%" & pCodPessoa
		With oSql
			If .CR_Traduz(Cmd, False) Then
				mvarCn.Execute(.CR_SQLGerado)
			Else
				oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (RemoveMatricula)", 1)
				mvarCn.RollbackTrans()
				mvarRetorno = 2
				Exit Sub
			End If
		End With
		
		mvarCn.CommitTrans()
		mvarRetorno = 0
		
		' A successful run exits here, before ExitProc, because the code under ExitProc rolls back
		' and sets mvarRetorno to 2.
		Exit Sub
		
TrataErro: 
		
		' After the error is shown, execution resumes at ExitProc below, which rolls the
		' transaction back and leaves mvarRetorno at 2.
		oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (RemoveMatricula)", 0)
		Resume ExitProc
		
ExitProc: 
		
		mvarCn.RollbackTrans()
		mvarRetorno = 2
		
	End Sub
End Class
