Option Strict Off
Option Explicit On

Imports ADODB
Imports CRSql80.CRSql
Imports CRLib80
Imports VBLibrary

Partial Public Class CRCadastroDePessoal
    Implements IDisposable

    ''' <summary>
    ''' Returns the new matrícula, or -1 on any failure. With pAutomatica False it accepts
    ''' pNovaMatricula only if no MATRICULA_EXTERNA row in the same scope already holds it. With
    ''' True it takes the highest number in that scope plus one. It then asks fGeraUID for a person
    ''' code and, in one transaction, inserts the person's rows into MATRICULA_EXTERNA, PESSOA_PESS,
    ''' PESSOA_FISICA or PESSOA_JURIDICA, PESSOA_FUNC and, for a pessoa física, PESSOA_FIS_FUNC.
    ''' CR_Conecta must have succeeded, and mvarCodEmpresa and mvarNomeExtenso must be set first.
    ''' </summary>
    Public Function CR_GetProxMatricula(ByVal pAutomatica As Boolean, ByVal pNovaMatricula As Integer) As Integer
        On Error GoTo Erro_Proc

        Dim Sql As String
        Dim rs As Recordset
        Dim Matricula As Integer
        Dim TRAN_Inicializada As Boolean

        ' Set before the checks so that every exit that skips the final assignment returns -1,
        ' including the three early Exit Function lines.
        CR_GetProxMatricula = -1

        'inicialização e verificação das variáveis globais
        If Not mvarInicializado Then
            'SGBD não conectado

            Call oErro.CR_ExibeErros(1005, "", vbCritical, "CRCadPes (GetProxMatricula)", 1)
            Exit Function
        End If

        ' Checked on both paths and under global control too, because the MATRICULA_EXTERNA insert
        ' always writes mvarCodEmpresa.
        If mvarCodEmpresa = "" Then
            'faltou definir o código da empresa
            Call oErro.CR_ExibeErros(557, "", vbCritical, "CRCadPes (GetProxMatricula)", 1)
            Exit Function
        End If

        'verifica se nome extenso está vazio
        If mvarNomeExtenso = "" Then
            'não definiu o nome extenso do participante
            Call oErro.CR_ExibeErros(14, "", vbCritical, "CRCadPes (GetProxMatricula)", 1)
            Exit Function
        End If

        If Not pAutomatica Then 'o usuário definiu a matrícula
            ' Zero and negative numbers are refused with error 466 before any query runs.
            If pNovaMatricula < 1 Then
                Call oErro.CR_ExibeErros(466, "", vbCritical, "CRCadPes (GetProxMatricula)", 1)
                GoTo Sair_Proc
            End If

            ' A special grouping code needs the tppCodEspAgrupMatr column, so the query joins
            ' PESSOA_PESS and TIPO_PESSOA, and the join conditions are added further down.
            If mvarCodEspAgrupMatr = "" Then
                Sql = "SELECT mteNroMatrExterno as M FROM MATRICULA_EXTERNA"
            Else
                Sql = "SELECT mteNroMatrExterno as M FROM MATRICULA_EXTERNA, PESSOA_PESS, TIPO_PESSOA"
            End If
            ' Every fragment appended to the WHERE ends with AND, and the mteCandidato condition
            ' that always follows closes the chain. Example: global control, no grouping,
            ' mvarAprovAdmissao 0 and mvarCandidato 0 give WHERE mteCandidato=%0 AND
            ' mteNroMatrExterno=%N. Company control puts the mteCodEmpresa and mteNroFilialChave
            ' tests in front.
            If Not mvarControleMatrGlobal Then 'controle da matrícula por empresa
                Sql = Sql & " WHERE mteCodEmpresa=$[" & Me.mvarCodEmpresa
                Sql = Sql & "] AND mteNroFilialChave=%" & Me.mvarNroFilialChave & " AND "
            Else
                Sql = Sql & " WHERE"
            End If

            If Not mvarCodEspAgrupMatr = "" Then
                Sql = Sql & " mteCodPessoa = pesCodPessoa"
                Sql = Sql & " AND pesTipoPessoa = tppCodTipoPessoa AND "
            End If

            ' With grouping on, mvarCodAgrupMatr filters MATRICULA_EXTERNA directly. When a
            ' special grouping code is set, the joined tppCodEspAgrupMatr is used instead.
            If Me.mvarMatrPorAgrupamento = True Then  'matrícula por agrupamento de matrículas
                If mvarCodEspAgrupMatr = "" Then
                    Sql = Sql & " mteCodAgrupMatr=$[" & Me.mvarCodAgrupMatr & "] AND "
                Else
                    Sql = Sql & " tppCodEspAgrupMatr=$[" & Me.mvarCodEspAgrupMatr & "] AND "
                End If
            End If
            ' With mvarAprovAdmissao 1, a candidate (mvarCandidato 1) is compared only with
            ' candidate rows, and anyone else with every row whose mteCandidato is not 1.
            ' Otherwise rows must carry exactly mvarCandidato.
            If mvarAprovAdmissao = 1 Then
                If mvarCandidato = 1 Then
                    Sql = Sql & " mteCandidato=%" & mvarCandidato
                Else
                    Sql = Sql & " mteCandidato <> %1"
                End If
            Else
                Sql = Sql & " mteCandidato=%" & mvarCandidato
            End If
            Sql = Sql & " AND mteNroMatrExterno=%" & pNovaMatricula

            With oSql
                If .CR_Traduz(Sql, False) Then
                    rs = Me.mvarCn.Execute(.CR_SQLGerado, , 0)
                Else
                    Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (GetProxMatricula)", 1)
                    GoTo Sair_Proc
                End If
            End With

            ' Any row means the number is already taken in this scope. The method reports 686,
            ' closes the recordset and returns -1 without inserting anything.
            If Not rs.EOF Then 'a matrícula já existe
                Call oErro.CR_ExibeErros(686, "", vbCritical, "CRCadPes (GetProxMatricula)", 1)
                rs.Close()
                GoTo Sair_Proc
            End If

            Matricula = pNovaMatricula

        Else 'calcula a próxima matrícula

            ' Uses the same scope filters as the manual path, minus the number test, so the
            ' maximum is taken only over the matching rows.
            If mvarCodEspAgrupMatr = "" Then
                Sql = "SELECT Max(mteNroMatrExterno) as M FROM MATRICULA_EXTERNA"
            Else
                Sql = "SELECT Max(mteNroMatrExterno) as M FROM MATRICULA_EXTERNA, PESSOA_PESS, TIPO_PESSOA"
            End If

            If Not mvarControleMatrGlobal Then 'controle da matrícula por empresa
                Sql = Sql & " WHERE mteCodEmpresa=$[" & Me.mvarCodEmpresa
                Sql = Sql & "] AND mteNroFilialChave=%" & Me.mvarNroFilialChave & " AND "
            Else
                Sql = Sql & " WHERE"
            End If

            If Not mvarCodEspAgrupMatr = "" Then
                Sql = Sql & " mteCodPessoa = pesCodPessoa"
                Sql = Sql & " AND pesTipoPessoa = tppCodTipoPessoa AND "
            End If

            If Me.mvarMatrPorAgrupamento = True Then  'matrícula por agrupamento de matrículas
                If mvarCodEspAgrupMatr = "" Then
                    Sql = Sql & " mteCodAgrupMatr=$[" & Me.mvarCodAgrupMatr & "] AND "
                Else
                    Sql = Sql & " tppCodEspAgrupMatr=$[" & Me.mvarCodEspAgrupMatr & "] AND "
                End If
            End If
            If mvarAprovAdmissao = 1 Then
                If mvarCandidato = 1 Then
                    Sql = Sql & " mteCandidato=%" & mvarCandidato
                Else
                    Sql = Sql & " mteCandidato <> %1"
                End If
            Else
                Sql = Sql & " mteCandidato=%" & mvarCandidato
            End If

            With oSql
                If .CR_Traduz(Sql, False) Then
                    rs = Me.mvarCn.Execute(.CR_SQLGerado, , 0)
                Else
                    Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (GetProxMatricula)", 1)
                    GoTo Sair_Proc
                End If
            End With

            ' Max over no matching rows still yields one row holding Null, so both cases start at
            ' 1. Example: a highest matrícula of 57 in the scope gives 58.
            If rs.EOF Then
                Matricula = 1
            Else
                If VB6VariantMethods.IsNull6(rs.Fields("m").Value) Then
                    Matricula = 1
                Else
                    Matricula = rs.Fields("m").Value + 1
                End If
            End If
        End If

        ' Reached on both paths with rs still open. The collision case closed rs itself and left
        ' earlier.
        rs.Close()
        rs = Nothing

        'obtém um numerador único para ser usado como o código de pessoa
        mvarCodPessoa = fGeraUID()
        ' A negative code means fGeraUID failed, and nothing has been inserted yet. Its
        ' CONTROLE_GLOBAL update runs before the BeginTrans below, so RollbackTrans in this method
        ' does not cover it.
        If mvarCodPessoa < 0 Then GoTo Sair_Proc

        ' All inserts below share this transaction. TRAN_Inicializada tells Erro_Proc whether a
        ' rollback is due.
        Me.mvarCn.BeginTrans()
        TRAN_Inicializada = True

        'insere na tabela de matrículas
        Sql = "INSERT INTO MATRICULA_EXTERNA "
        ' The column list and the VALUES parts appended below must keep the same order: ten
        ' columns and ten values.
        Sql = Sql & "(mteCodEmpresa,mteNroFilialChave,mteCodAgrupMatr,"
        Sql = Sql & "mteCandidato,mteNroMatrExterno,mteCodPessoa,"
        Sql = Sql & "mteNomeExtenso,mteNroFilial,mteUltSituacao,"
        Sql = Sql & "mteReserva) VALUES ("
        Sql = Sql & " $[" & Me.mvarCodEmpresa
        Sql = Sql & "],%" & Me.mvarNroFilialChave
        Sql = Sql & ",$[" & Me.mvarCodAgrupMatr
        ' In admission-approval mode a non-candidate is stored with mvarCandidatoEspecif.
        ' sMoveDadosPES fills that member from PESCandidato only when mvarAprovAdmissao is 1. In
        ' every other case mvarCandidato is stored.
        If mvarAprovAdmissao = 1 And mvarCandidato = 0 Then
            Sql = Sql & "],%" & mvarCandidatoEspecif
        Else
            Sql = Sql & "],%" & Me.mvarCandidato
        End If
        Sql = Sql & ",%" & Matricula
        Sql = Sql & ",%" & Me.mvarCodPessoa
        Sql = Sql & ",$[" & Me.mvarNomeExtenso
        Sql = Sql & "],%" & Me.mvarNroFilial
        ' mteUltSituacao always starts as the text 1, and mteReserva as NULL.
        Sql = Sql & ",$[1],NULL)"

        With oSql
            If .CR_Traduz(Sql, False) Then
                Me.mvarCn.Execute(.CR_SQLGerado)
            Else
                Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (GetProxMatricula)", 1)
                GoTo Erro_DB
            End If
        End With

        '.................................... PESSOA_PESS ...............................
        Sql = "INSERT INTO PESSOA_PESS (" &
                "pesCodPessoa," &
                "pesNomeExtenso," &
                "pesTipoPessoa," &
                "pesNroFilial, " &
                "pesMatrExterna, " &
                "pesCandidato)"
        Sql = Sql & " VALUES (%" & Me.mvarCodPessoa
        Sql = Sql & ",$[" & Me.mvarNomeExtenso
        Sql = Sql & "], $[" & Me.mpesTipoPessoa
        Sql = Sql & "], %" & Me.mvarNroFilial
        ' pesMatrExterna receives the same Matricula, and pesCodPessoa the same person code, that
        ' were written to MATRICULA_EXTERNA.
        Sql = Sql & ",%" & Matricula
        ' Same candidate rule as the MATRICULA_EXTERNA insert, so both tables receive the same
        ' value.
        If mvarAprovAdmissao = 1 And mvarCandidato = 0 Then 'inclusão de pessoa
            Sql = Sql & ",%" & mvarCandidatoEspecif & ")"
        Else
            Sql = Sql & ",%" & Me.mvarCandidato & ")"
        End If

        With oSql
            If .CR_Traduz(Sql, False) Then
                Me.mvarCn.Execute(.CR_SQLGerado)
            Else
                Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (GetProxMatricula)", 1)
                GoTo Erro_DB
            End If
        End With

        '.................................... PESSOA_FISICA ou PESSOA_JURIDICA
        If Me.mvarPessoaFisica Then
            ' Exactly one of PESSOA_FISICA or PESSOA_JURIDICA receives a key-only row, chosen by
            ' mvarPessoaFisica.
            Sql = "INSERT INTO PESSOA_FISICA (pfiCodPessoa) VALUES (%" & Me.mvarCodPessoa & ")"
        Else
            Sql = "INSERT INTO PESSOA_JURIDICA (pjuCodPessoa) VALUES (%" & Me.mvarCodPessoa & ")"
        End If

        With oSql
            If .CR_Traduz(Sql, False) Then
                Me.mvarCn.Execute(.CR_SQLGerado)
            Else
                Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (GetProxMatricula)", 1)
                GoTo Erro_DB
            End If
        End With

        '.................................... PESSOA_FUNC
        Sql = "INSERT INTO PESSOA_FUNC (pfuCodPessoa) VALUES (%" & Me.mvarCodPessoa & ")"

        With oSql
            If .CR_Traduz(Sql, False) Then
                Me.mvarCn.Execute(.CR_SQLGerado)
            Else
                Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (GetProxMatricula)", 1)
                GoTo Erro_DB
            End If
        End With

        '.................................... PESSOA_FIS_FUNC
        If Me.mvarPessoaFisica Then
            ' Only a pessoa física gets a PESSOA_FIS_FUNC row here. CR_EditaDadosFuncionais adds a
            ' key-only row later if it finds PESSOA_FUNC without one.
            Sql = "INSERT INTO PESSOA_FIS_FUNC"
            Sql = Sql & "(pffCodPessoa) VALUES (%" & Me.mvarCodPessoa & ")"

            With oSql
                If .CR_Traduz(Sql, False) Then
                    Me.mvarCn.Execute(.CR_SQLGerado)
                Else
                    Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "CRCadPes (GetProxMatricula)", 1)
                    GoTo Erro_DB
                End If
            End With
        End If

        ' The flag is cleared right after the commit so that a later error does not try to roll
        ' back a finished transaction.
        mvarCn.CommitTrans()
        TRAN_Inicializada = False

        ' This is the only line that sets a positive result, and it runs only after the commit.
        CR_GetProxMatricula = Matricula

' Common exit for success and failure. By this point the result already holds either Matricula or
' -1.
Sair_Proc:
        rs = Nothing
        Exit Function

' Runtime errors, including ADO failures while executing, land here. The transaction is rolled
' back only if it was opened.
Erro_Proc:
        CR_GetProxMatricula = -1

        Call oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (GetProxMatricula)", 0)

        If TRAN_Inicializada Then mvarCn.RollbackTrans()
        TRAN_Inicializada = False

        Resume Sair_Proc

' Translation failures after BeginTrans come here. The transaction is always open at this point,
' so the rollback is unconditional.
Erro_DB:
        TRAN_Inicializada = False
        mvarCn.RollbackTrans()
        GoTo Sair_Proc
    End Function

    '??????????????????????????????????????????????????????
    'Conecta - rev 31/10/2006
    '??????????????????????????????????????????????????????
    'retorna: True\False
    '??????????????????????????????????????????????????????
    Public Function CR_Conecta() As Boolean

        On Error GoTo Erro_Inicializa

        ' Cleared first so that a failed or refused connection leaves the object marked as not
        ' initialized. CR_GetProxMatricula and CR_EditaDadosFuncionais refuse that state with
        ' error 1005.
        mvarInicializado = False

        ' Trim makes a connection string of only spaces count as empty. Errors 1023 and 1003
        ' return False without opening anything.
        If Trim(Me.mvarConectStr) = "" Then
            Call oErro.CR_ExibeErros(1023, "", vbCritical, "CRCadPes (Inicialização)", 1)
        ElseIf Me.mvarDBClasse = -1 Then
            'a propriedade DBClasse não foi definida
            Call oErro.CR_ExibeErros(1003, "", vbCritical, "CRCadPes (Inicialização)", 1)
        Else

            ' Each call creates a new Connection and replaces the one held in mvarCn.
            Me.mvarCn = New Connection                                     'cria uma conexão ao SGBD
            With Me.mvarCn
                ' ADO measures ConnectionTimeout in seconds, so opening may wait up to 300
                ' seconds.
                .ConnectionTimeout = 300
                ' Client-side cursors are set before Open so that they apply to the recordsets
                ' this connection returns.
                .CursorLocation = CursorLocationEnum.adUseClient
                .Open(Me.mvarConectStr)                                    'conecta
                ' Sets the session date order to day, month, year for these two database classes,
                ' so date text sent on this connection is read in that order.
                If Me.mvarDBClasse = 1 Then                                'ORACLE
                    Me.mvarCn.Execute("ALTER SESSION SET NLS_DATE_FORMAT='DD/MM/YYYY'")
                End If
                If Me.mvarDBClasse = 3 Then                                'POSTGRES
                    Me.mvarCn.Execute("SET DateStyle='European'")
                End If
                ' A new CRSql80.CRSql instance is created on each successful open and given the
                ' same DBClasse as the connection, with an empty schema.
                oSql = New CRSql80.CRSql                                                'cria uma conexão para o CRSql80
                With oSql
                    .CR_DBClasse = Me.mvarDBClasse
                    .CR_DBEsquema = ""
                End With
            End With

            ' Reached only when Open and the session settings succeeded. Any error jumps to
            ' Erro_Inicializa first.
            mvarInicializado = True
        End If

Sair_Inicializa:
        ' Returns the flag itself, so the result always matches the state that later methods
        ' check.
        CR_Conecta = mvarInicializado
        Exit Function

Erro_Inicializa:
        ' An ADO error while opening or setting the session is shown and leaves the object
        ' uninitialized. mvarCn still holds the new Connection object.
        Call oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes: Inicialização", 0)
        mvarInicializado = False
        Resume Sair_Inicializa

    End Function

End Class
