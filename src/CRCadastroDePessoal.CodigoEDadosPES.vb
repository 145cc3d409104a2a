' Supports the personnel register by issuing new person codes and by copying one PESSOA_PESS
' record into the class's member fields. Every SQL text first goes through oSql.CR_Traduz, and
' only the translated oSql.CR_SQLGerado is run on the shared connection mvarCn. fGeraUID compares
' the highest stored person code with the global collaborator counter. If the counter is ahead, it
' advances the counter and returns the new code; otherwise it returns -1. sMoveDadosPES reads
' whichever record mvarDset is positioned on, so the caller must open and position that recordset
' first and then check mvarRetorno.
Imports VBLibrary.VB6VariantMethods

Partial Public Class CRCadastroDePessoal

    ' Novos campos inseridos em 31.07.2002.

    Private Function fGeraUID() As Integer
        ' Any failure is reported through oErro and makes the function return -1, so callers must
        ' treat -1 as "no code issued".
        On Error GoTo Trata_Erro
        Dim s As String
        Dim iMaxPessoa As Integer
        Dim dset As ADODB.Recordset

        s = "SELECT Max(pesCodPessoa) AS M "
        ' Set before the first query so that each GoTo Volta exit, taken when a translation fails,
        ' returns -1.
        fGeraUID = -1
        s = s & " FROM PESSOA_PESS"
        If Not oSql.CR_Traduz(s, False) Then
            oErro.CR_ExibeErros(1019, oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, vbCritical, "CRCadPes (GeraIUP)", 1)
            GoTo Volta
        End If
        dset = mvarCn.Execute(oSql.CR_SQLGerado, , 0)
        ' An empty table and a Null maximum both count as 0, so with no people stored any counter
        ' value passes the check below.
        If dset.EOF Then
            iMaxPessoa = 0
        Else
            If IsNull6(dset.Fields("m").Value) Then
                iMaxPessoa = 0
            Else
                iMaxPessoa = dset.Fields("m").Value
            End If
        End If
        dset.Close()

        s = "SELECT * FROM CONTROLE_GLOBAL"
        If Not oSql.CR_Traduz(s, False) Then
            oErro.CR_ExibeErros(1019, oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, vbCritical, "CRCadPes (GeraIUP)", 1)
            GoTo Volta
        End If
        dset = mvarCn.Execute(oSql.CR_SQLGerado, , 0)
        Dim iNovoNro As Integer
        ' Only the first row of CONTROLE_GLOBAL is read, and the counter plus one is the candidate
        ' code.
        iNovoNro = dset.Fields("ctlUltColab").Value + 1
        dset.Close()
        dset = Nothing
        ' Refuses a code that PESSOA_PESS already reaches. Example: max 120 and counter 120 give
        ' 121, which is stored and returned. Counter 100 gives 101, which is not above 120, so
        ' error 827 is shown, the counter is left unchanged and -1 is returned.
        If iMaxPessoa >= iNovoNro Then
            oErro.CR_ExibeErros(827, "", vbCritical, "CRCadPes (GeraIUP)", 1)
        Else
            s = "UPDATE CONTROLE_GLOBAL "
            s = s & " SET ctlUltColab = %" & iNovoNro
            If Not oSql.CR_Traduz(s, False) Then
                oErro.CR_ExibeErros(1019, oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, vbCritical, "CRCadPes (GeraIUP)", 1)
                GoTo Volta
            End If
            ' The counter is written before the code is returned, so the next call starts from the
            ' new value.
            mvarCn.Execute(oSql.CR_SQLGerado)
            fGeraUID = iNovoNro
        End If
Volta:
        dset = Nothing
        Exit Function

' A runtime error shows its own number and description and then leaves through Volta, which
' releases the recordset.
Trata_Erro:
        oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (GeraIUP)", 0)
        fGeraUID = -1
        Resume Volta
    End Function

    Private Sub sMoveDadosPES()
        ' mvarRetorno reports the outcome: 1 when there is no recordset or it is at EOF, 0 when
        ' every field was copied, 2 when a read failed.
        On Error GoTo Trata_Erro

        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        ' Prefixing "0" or "" makes a Null field come out as "0" or "" instead of raising an
        ' error. A stored 3 becomes "03", which reads back as 3 when converted to a number.
        mvarNroFilial = 0 & mvarDset.Fields("PESNroFilial").Value
        mvarNomeExtenso = "" & mvarDset.Fields("PESNomeExtenso").Value
        mpesNomeReduzido = "" & mvarDset.Fields("PESNomeReduzido").Value
        ' Endereco - 31.07.2002
        mpesEndRua = "" & mvarDset.Fields("PESEndRua").Value
        mpesEndNumero = "" & mvarDset.Fields("PESEndNumero").Value
        mpesEndComplem = "" & mvarDset.Fields("PESEndComplem").Value
        mpesEndBairro = "" & mvarDset.Fields("PESEndBairro").Value
        mpesEndCidade = "" & mvarDset.Fields("PESEndCidade").Value
        mpesEndEstado = "" & mvarDset.Fields("PESEndEstado").Value
        mpesEndCEP = "" & mvarDset.Fields("PESEndCEP").Value
        mpesTelefone = "" & mvarDset.Fields("PESTelefone").Value
        mpesRamal = "" & mvarDset.Fields("PESRamal").Value
        mpesFax = "" & mvarDset.Fields("PESFax").Value
        mpesEmail = "" & mvarDset.Fields("PESEmail").Value
        ' Columns checked with CR_f77ExisteColunaTabela may be absent. Asking Fields for a missing
        ' name would raise an error and end the copy with mvarRetorno 2.
        If CR_f77ExisteColunaTabela("PESSOA_PESS", "pesEmailPessoal") Then
            mpesEmailPessoal = "" & mvarDset.Fields("pesEmailPessoal").Value
        End If

        ' Reset before the column check so that a value from a previously loaded person does not
        ' survive when the column is absent.
        mpesAdminDASH = 0
        If CR_f77ExisteColunaTabela("PESSOA_PESS", "pesAdminDASH") Then
            ' Val("0" & value) turns Null into 0 and a stored "1" into 1.
            mpesAdminDASH = Val("0" & mvarDset.Fields("pesAdminDASH").Value)
        End If
        mvarCandidato = 0 & mvarDset.Fields("PESCandidato").Value
        mpesOrdenador = 0 & mvarDset.Fields("pesOrdenador").Value
        ' The candidate flag is also copied to mvarCandidatoEspecif only when mvarAprovAdmissao is
        ' 1.
        If mvarAprovAdmissao = 1 Then
            mvarCandidatoEspecif = 0 & mvarDset.Fields("PESCandidato").Value
        End If
        mpesTipoPessoa = "" & mvarDset.Fields("PESTipoPessoa").Value
        mpesConfidencial = 0 & mvarDset.Fields("PESConfidencial").Value     '---10.01.02
        mvarMatrExterna = 0 & mvarDset.Fields("PESMatrExterna").Value     '---01.07.02
        mpesTelComercial = "" & mvarDset.Fields("PESTelComercial").Value      '---22.05.06
        mpesTelCelular = "" & mvarDset.Fields("PESTelCelular").Value     '---27.11.06
        mpesLocalizacao = "" & mvarDset.Fields("PESLocalizacao").Value     '---02.10.07
        mpesUserID = "" & mvarDset.Fields("pesUserID").Value     '---20.08.03
        mpesUserPwd = "" & mvarDset.Fields("pesUserPwd").Value     '---20.08.03
        mpesAdminPortalWeb = 0 & mvarDset.Fields("pesAdminPortalWeb").Value     '---26.11.03
        mpesAdminTrabConosco = 0
        If CR_f77ExisteColunaTabela("PESSOA_PESS", "pesAdminTrabConosco") Then
            mpesAdminTrabConosco = 0 & mvarDset.Fields("pesAdminTrabConosco").Value     '---20.01.15
        End If

        mpesLogin = "" & mvarDset.Fields("PESLogin").Value     '---07.07.10
        mpesTelCelularExtra = "" & mvarDset.Fields("PESTelCelularExtra").Value     '---22.02.10

        ' Converting a Null value to String would raise an error, so Null is mapped to "" first.
        If IsNull6(mvarDset.Fields("pesESEndTpLogradouro").Value) Then
            mpesESEndTpLogradouro = ""
        Else
            mpesESEndTpLogradouro = mvarDset.Fields("pesESEndTpLogradouro").Value
        End If
        If IsNull6(mvarDset.Fields("pesESEndCodMunicipio").Value) Then
            mpesESEndCodMunicipio = ""
        Else
            mpesESEndCodMunicipio = mvarDset.Fields("pesESEndCodMunicipio").Value
        End If
        If IsNull6(mvarDset.Fields("pesESExtPaisResidencia").Value) Then
            mpesESExtPaisResidencia = ""
        Else
            mpesESExtPaisResidencia = mvarDset.Fields("pesESExtPaisResidencia").Value
        End If
        If IsNull6(mvarDset.Fields("pesESExtTpLogradouro").Value) Then
            mpesESExtTpLogradouro = ""
        Else
            mpesESExtTpLogradouro = mvarDset.Fields("pesESExtTpLogradouro").Value
        End If
        If IsNull6(mvarDset.Fields("pesESExtDescLogradouro").Value) Then
            mpesESExtDescLogradouro = ""
        Else
            mpesESExtDescLogradouro = mvarDset.Fields("pesESExtDescLogradouro").Value
        End If
        If IsNull6(mvarDset.Fields("pesESExtNrLogradouro").Value) Then
            mpesESExtNrLogradouro = ""
        Else
            mpesESExtNrLogradouro = mvarDset.Fields("pesESExtNrLogradouro").Value
        End If
        If IsNull6(mvarDset.Fields("pesESExtComplemento").Value) Then
            mpesESExtComplemento = ""
        Else
            mpesESExtComplemento = mvarDset.Fields("pesESExtComplemento").Value
        End If
        If IsNull6(mvarDset.Fields("pesESExtBairro").Value) Then
            mpesESExtBairro = ""
        Else
            mpesESExtBairro = mvarDset.Fields("pesESExtBairro").Value
        End If
        If IsNull6(mvarDset.Fields("pesESExtNomeCidade").Value) Then
            mpesESExtNomeCidade = ""
        Else
            mpesESExtNomeCidade = mvarDset.Fields("pesESExtNomeCidade").Value
        End If
        If IsNull6(mvarDset.Fields("pesESExtCodPostal").Value) Then
            mpesESExtCodPostal = ""
        Else
            mpesESExtCodPostal = mvarDset.Fields("pesESExtCodPostal").Value
        End If
        mpesESResidExterior = 0 & mvarDset.Fields("pesESResidExterior").Value

        ' Cleared first so that Null fields or missing columns leave empty text rather than the
        ' previous person's emergency contact.
        mpesCEmergNome = ""
        mpesCEmergGrauParent = ""
        mpesCEmergTelefone = ""
        If CR_f77ExisteColunaTabela("PESSOA_PESS", "pesCEmergNome") Then
            If Not IsNull6(mvarDset.Fields("pesCEmergNome").Value) Then
                mpesCEmergNome = mvarDset.Fields("pesCEmergNome").Value
            End If
            If Not IsNull6(mvarDset.Fields("pesCEmergGrauParent").Value) Then
                mpesCEmergGrauParent = mvarDset.Fields("pesCEmergGrauParent").Value
            End If
            If Not IsNull6(mvarDset.Fields("pesCEmergTelefone").Value) Then
                mpesCEmergTelefone = mvarDset.Fields("pesCEmergTelefone").Value
            End If
        End If

        ' Reached only when every read above succeeded.
        mvarRetorno = 0
        Exit Sub

' Fields copied before the failing read keep their new values, and the rest keep whatever they
' held before.
Trata_Erro:
        oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (MoveDadosPES)", 0)
        mvarRetorno = 2
        Exit Sub
        Resume
    End Sub

End Class
