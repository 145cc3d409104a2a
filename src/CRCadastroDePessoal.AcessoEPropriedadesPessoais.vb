' Loads a person's access and approver settings, checks a candidate password against that person's
' stored password history, and writes and trims that history. The class also exposes plain
' properties over its module fields. Every query is built as text with markers (% before numbers,
' @ before dates formatted dd/mm/yyyy, $[ ] around password text) and passed to oSql.CR_Traduz,
' and only the resulting CR_SQLGerado is executed on mvarCn. The query methods depend on state set
' beforehand: mvarInicializado must be true, and the history methods also need mvarDBClasse and
' mvarConectStr, set through CR_iDBClasse and CR_iDBConectStr. Failures are reported through oErro
' and end at the Saida label.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Public Class CRCadastroDePessoal
    Implements System.IDisposable
#Region "-------- Consulta de Acesso / Senhas ----------"
    ''' <summary>
    ''' Fills a new CRPessoaAcesso from two queries, the login data and then the approver flags. On
    ''' the guard exits below the function result is never assigned, so the caller gets Nothing. A
    ''' failed translation or a runtime error goes through Saida instead and returns the object with
    ''' whatever fields were filled before the failure.
    ''' </summary>
    Public Function CR_BuscaAcesso(ByVal pIUP As Integer) As CRPessoaAcesso
        On Error GoTo TrataErro

        Dim lsSQL As String
        Dim rsAux As Recordset
        Dim objAcesso As New CRPessoaAcesso

        lsSQL = ""

        ' mvarInicializado is the class-wide readiness flag; without it mvarCn and oSql are not
        ' relied on, and the method reports error 1005 and returns Nothing.
        If Not mvarInicializado Then
            Call oErro.CR_ExibeErros(1005, "", vbCritical, "CRCadPes (BuscaAcesso)", 1)
            Exit Function
        End If

        ' Person codes start at 1, so zero or a negative code is rejected with error 1034 before
        ' any query runs.
        If pIUP < 1 Then
            Call oErro.CR_ExibeErros(1034, "", vbCritical, "CRCadPes (BuscaAcesso)", 1)
            Exit Function
        End If

        ' The LEFT JOIN keeps an access row even when PESSOA_PESS has no matching person; in that
        ' case the pes fields come back Null, and the "" & conversions below turn them into empty
        ' strings.
        lsSQL = "SELECT * FROM (PESSOA_ACESSO PA LEFT JOIN PESSOA_PESS PP"
        lsSQL = lsSQL & " ON PA.CodPessoa = PP.pesCodPessoa)"
        lsSQL = lsSQL & " WHERE CodPessoa = %" & pIUP
        With oSql
            ' When CR_Traduz cannot translate the text, the message shows both CR_MsgErro and the
            ' generated SQL, so the faulty statement can be seen, and the method stops without
            ' reading any rows.
            If .CR_Traduz(lsSQL, False) Then
                rsAux = mvarCn.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (BuscaAcesso)", 1)
                GoTo Saida
            End If
        End With

        ' Only the first row is read; if no access row exists, the login fields keep the defaults
        ' of a new CRPessoaAcesso.
        If Not rsAux.EOF Then
            With objAcesso
                ' Concatenating with "" turns a Null field into an empty string instead of raising
                ' an error on assignment.
                .UserID = "" & rsAux.Fields("pesUserID").Value
                .UserPWD = "" & rsAux.Fields("pesUserPwd").Value
                ' A Null validity type falls back to 1, so the returned object always carries a
                ' type even when the column was never filled.
                If VB6VariantMethods.IsNull6(rsAux.Fields("TipoValidade").Value) Then
                    .TipoValidade = 1
                Else
                    .TipoValidade = rsAux.Fields("TipoValidade").Value
                End If
                ' Prefixing with 0 & makes a Null field the text "0" and a value such as 30 the
                ' text "030", so the assignment never receives Null.
                .PrazoValidade = 0 & rsAux.Fields("PrazoValidade").Value
                .TrocaSenhaProximoAcesso = 0 & rsAux.Fields("TrocaSenhaProximoAcesso").Value
            End With
        End If

        ' The approver flags come from a separate table, and the same recordset variable is reused
        ' for the result.
        lsSQL = "SELECT A.*"
        lsSQL = lsSQL & " FROM CES_QL_APROVADOR A"
        lsSQL = lsSQL & " WHERE A.CodPessoa = %" & pIUP
        With oSql
            If .CR_Traduz(lsSQL, False) Then
                rsAux = mvarCn.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (BuscaAcesso)", 1)
                GoTo Saida
            End If
        End With

        ' A person with no approver row keeps the defaults of a new CRPessoaAcesso for both flags;
        ' when a row exists, a Null flag becomes 0 below.
        If Not rsAux.EOF Then
            With objAcesso
                If Not IsDBNull(rsAux.Fields("AprovaVaga").Value) Then
                    .AprovaVaga = rsAux.Fields("AprovaVaga").Value
                Else
                    .AprovaVaga = 0
                End If
                If Not IsDBNull(rsAux.Fields("AprovaAumentoQuadro").Value) Then
                    .AprovaAumentoQuadro = rsAux.Fields("AprovaAumentoQuadro").Value
                Else
                    .AprovaAumentoQuadro = 0
                End If
            End With
        End If

' Shared exit for the normal path, translation failures and trapped errors: it drops the recordset
' reference and hands back objAcesso in whatever state it reached.
Saida:
        rsAux = Nothing
        CR_BuscaAcesso = objAcesso
        Exit Function
' Any runtime error is shown with its number and description, then Resume Saida continues at the
' exit, so the method returns its object instead of passing the error to the caller.
TrataErro:
        Call oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (BuscaAcesso)", 0)
        Resume Saida
    End Function

    ''' <summary>
    ''' Returns True only when one of the person's stored previous passwords matches pSenha
    ''' according to CR_f77ComparaSenhas. It returns False in every other case: not initialized,
    ''' code below 1, history option 0, translation failure, no match, or a runtime error.
    ''' </summary>
    Public Function CR_SenhaJaFoiUsada(ByVal pIUP As Integer, ByVal pSenha As String) As Boolean
        On Error GoTo TrataErro

        Dim lsSQL As String
        Dim rsAux As Recordset
        Dim bJaUsada As Boolean
        Dim objFAD As New CRLibFAD80.CRFncAccessoDados
        Dim objFuncao As New CRLib80.CRBiblioteca
        Dim iTotMaxSalvo As Short
        Dim sOpcao As String

        lsSQL = ""
        bJaUsada = False
        sOpcao = ""

        If Not mvarInicializado Then
            Call oErro.CR_ExibeErros(1005, "", vbCritical, "CRCadPes (BuscaAcesso)", 1)
            GoTo Saida
        End If

        If pIUP < 1 Then
            Call oErro.CR_ExibeErros(1034, "", vbCritical, "CRCadPes (BuscaAcesso)", 1)
            GoTo Saida
        End If

        ' The history size comes from module option (9, 2) through a CRFncAccessoDados object
        ' built from the class's database type and connection string. Val turns "5" into 5 and
        ' non-numeric text into 0, and 0 leaves the check switched off.
        iTotMaxSalvo = 0
        With objFAD
            .CR_ClasseBD = mvarDBClasse
            .CR_StrConexao = mvarConectStr
            If .CR_fGetOpcaoModulo(9, 2, sOpcao) Then iTotMaxSalvo = Val(sOpcao)
        End With

        ' With the option at 0, no history is kept, so the password counts as unused without any
        ' query.
        If iTotMaxSalvo = 0 Then GoTo Saida

        ' All stored rows for the person are compared here; the limit itself is applied when
        ' sSalvaHistSenha prunes old rows, not in this query.
        lsSQL = "SELECT SenhaAnterior "
        lsSQL = lsSQL & " FROM PESSOA_HIST_SENHA"
        lsSQL = lsSQL & " WHERE CodPessoa=%" & pIUP
        With oSql
            If .CR_Traduz(lsSQL, False) Then
                rsAux = mvarCn.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "CRCadPes (BuscaAcesso)", 1)
                GoTo Saida
            End If
        End With

        ' Linear scan that stops at the first match. The comparison is left to
        ' CR_f77ComparaSenhas, so the raw stored value and pSenha are passed as they are.
        Do While Not rsAux.EOF
            If objFuncao.CR_f77ComparaSenhas(rsAux.Fields("SenhaAnterior").Value, pSenha) Then
                bJaUsada = True
                Exit Do
            End If
            rsAux.MoveNext()
        Loop

Saida:
        rsAux = Nothing
        CR_SenhaJaFoiUsada = bJaUsada
        Exit Function
TrataErro:
        Call oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRCadPes (BuscaAcesso)", 0)
        ' On error the answer is forced to False, so a failed check never blocks a password change
        ' as reused.
        bJaUsada = False
        Resume Saida
    End Function

    ''' <summary>
    ''' Records pSenha as today's entry in PESSOA_HIST_SENHA and then deletes the oldest entries
    ''' beyond the configured limit. Because a row is keyed by person and date, the table holds at
    ''' most one row per person per day, and a second change on the same day overwrites the first.
    ''' </summary>
    Private Sub sSalvaHistSenha(ByVal pIUP As Integer, ByVal pSenha As String)
        On Error GoTo TrataErro

        Dim objFAD As New CRLibFAD80.CRFncAccessoDados
        Dim lsSQL As String
        Dim rsAux As Recordset
        Dim sOpcao As String
        Dim iLimite As Short
        Dim iTotReg As Short
        Dim bExcederamAoTotal As Boolean
        Dim sDataBase As String

        lsSQL = ""
        sOpcao = ""
        iLimite = 0
        sDataBase = ""

        With objFAD
            .CR_ClasseBD = mvarDBClasse
            .CR_StrConexao = mvarConectStr
            ' Same module option as CR_SenhaJaFoiUsada: 0 or non-numeric text means no history, so
            ' nothing is written; 99 keeps every row; any other value is the number of rows to
            ' retain.
            If .CR_fGetOpcaoModulo(9, 2, sOpcao) Then iLimite = Val(sOpcao)
        End With

        If iLimite = 0 Then Exit Sub

        ' Checks for a row already stored today, using the current date formatted dd/mm/yyyy, to
        ' decide between insert and update.
        lsSQL = "SELECT * FROM PESSOA_HIST_SENHA "
        lsSQL = lsSQL & " WHERE CodPessoa=%" & pIUP
        lsSQL = lsSQL & " AND DataAlteracao=@" & VB6Methods.Format6(VB.Now, "dd/mm/yyyy", 0, 0)
        With oSql
            If .CR_Traduz(lsSQL, False) Then
                rsAux = mvarCn.Execute(.CR_SQLGerado, , 0)
            Else
                oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "(SalvaHistSenha)", 1)
                GoTo Saida
            End If
        End With

        ' The INSERT has no column list, so its three values follow the table's own column order:
        ' person code, date, password.
        If rsAux.EOF Then
            lsSQL = "INSERT INTO PESSOA_HIST_SENHA VALUES("
            lsSQL = lsSQL & "%" & pIUP
            lsSQL = lsSQL & ",@" & VB6Methods.Format6(VB.Now, "dd/mm/yyyy", 0, 0)
            lsSQL = lsSQL & ",$[" & pSenha & "])"
        Else
            lsSQL = "UPDATE PESSOA_HIST_SENHA "
            lsSQL = lsSQL & " SET SenhaAnterior=$[" & pSenha
            lsSQL = lsSQL & "] WHERE CodPessoa=%" & pIUP
            lsSQL = lsSQL & " AND DataAlteracao=@" & VB6Methods.Format6(VB.Now, "dd/mm/yyyy", 0, 0)
        End If
        ' The lookup recordset is closed before the write runs on the same connection.
        rsAux.Close()
        With oSql
            If .CR_Traduz(lsSQL, False) Then
                mvarCn.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
            Else
                oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "(SalvaHistSenha)", 1)
                GoTo Saida
            End If
        End With

        ' A limit of 99 skips pruning, so every stored password is kept.
        If Not iLimite = 99 Then
            lsSQL = "SELECT * FROM PESSOA_HIST_SENHA "
            lsSQL = lsSQL & " WHERE CodPessoa=%" & pIUP
            lsSQL = lsSQL & " ORDER BY DataAlteracao DESC"
            With oSql
                If .CR_Traduz(lsSQL, False) Then
                    rsAux = mvarCn.Execute(.CR_SQLGerado, , 0)
                Else
                    oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "(SalvaHistSenha)", 1)
                    GoTo Saida
                End If
            End With

            ' Counts rows from newest to oldest until the count passes the limit, then records the
            ' date of that first surplus row.
            iTotReg = 0
            bExcederamAoTotal = False
            sDataBase = ""
            Do While Not rsAux.EOF
                iTotReg = iTotReg + 1
                ' The (iLimite + 1)th newest row is the first one over the limit. With a limit of
                ' 3 and rows dated on days 14, 13, 12, 11 and 10, the count reaches 4 on day 11,
                ' so sDataBase becomes day 11.
                If iTotReg > iLimite Then
                    bExcederamAoTotal = True
                    sDataBase = VB6Methods.Format6(rsAux.Fields("DataAlteracao").Value, "dd/mm/yyyy", 0, 0)
                    Exit Do
                End If
                rsAux.MoveNext()
                Call VB6Methods.DoEvents6()
            Loop
            rsAux.Close()

            ' Deleting every row dated on or before sDataBase removes exactly the surplus rows
            ' because there is one row per day. In the example, days 11 and 10 go and days 14, 13
            ' and 12 remain. If the count never passed the limit, nothing is deleted.
            If bExcederamAoTotal Then
                lsSQL = "DELETE FROM PESSOA_HIST_SENHA"
                lsSQL = lsSQL & " WHERE CodPessoa=%" & pIUP
                lsSQL = lsSQL & " AND DataAlteracao <= @" & sDataBase
                With oSql
                    If .CR_Traduz(lsSQL, False) Then
                        mvarCn.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
                    Else
                        oErro.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "(SalvaHistSenha)", 1)
                        GoTo Saida
                    End If
                End With
            End If
        End If

' Shared exit for success, translation failures and trapped errors; nothing is returned, so
' callers learn of problems only through the oErro messages.
Saida:
        rsAux = Nothing
        Exit Sub
TrataErro:
        oErro.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "(SalvaHistSenha)", 0)
        Resume Saida
    End Sub
#End Region
#Region "-------- Prorrogação Contrato / Deficiência"

    ''' <summary>
    ''' Typed Object, so the setter stores whatever value is given, date or not, without conversion.
    ''' </summary>
    Public Property CR_PFUDtTermProrrogContr As Object
        Get
            Return mpfuDtTermProrrogContr
        End Get
        Set(value As Object)
            mpfuDtTermProrrogContr = value
        End Set
    End Property

    ''' <summary>
    ''' Has no setter; callers can only read the value held in mpfiDenomTipoDefic.
    ''' </summary>
    Public ReadOnly Property CR_PFIDenomTipoDefic As String
        Get
            Return mpfiDenomTipoDefic
        End Get
    End Property

    Public Property CR_PFITipoDeficiencia() As String
        Get
            CR_PFITipoDeficiencia = mpfiTipoDeficiencia
        End Get
        Set(ByVal Value As String)
            mpfiTipoDeficiencia = Value
        End Set
    End Property

    ''' <summary>
    ''' Short-typed fields in this region are stored as given, with no range check.
    ''' </summary>
    Public Property CR_PFINroCamisa() As Short
        Get
            CR_PFINroCamisa = mPFINroCamisa
        End Get
        Set(ByVal Value As Short)
            mPFINroCamisa = Value
        End Set
    End Property

    Public Property CR_PFIFumante As Short
        Get
            Return mpfiFumante
        End Get
        Set(value As Short)
            mpfiFumante = value
        End Set
    End Property
#End Region


#Region "-------- Admin Portal"


    ''' <summary>
    ''' Plain get/set pairs over Short fields; no value is validated or normalized on the way in or
    ''' out.
    ''' </summary>
    Public Property CR_PESAdminPortalWeb() As Short
        Get
            Return mpesAdminPortalWeb
        End Get
        Set(ByVal Value As Short)
            mpesAdminPortalWeb = Value
        End Set
    End Property

    Public Property CR_PESAdminDASH() As Short
        Get
            Return mpesAdminDASH
        End Get
        Set(ByVal Value As Short)
            mpesAdminDASH = Value
        End Set
    End Property

    Public Property CR_PESAdminTrabConosco() As Short
        Get
            Return mpesAdminTrabConosco
        End Get
        Set(ByVal Value As Short)
            mpesAdminTrabConosco = Value
        End Set
    End Property

    Public Property CR_PESESResidExterior() As Short
        Get
            Return mpesESResidExterior
        End Get
        Set(ByVal Value As Short)
            mpesESResidExterior = Value
        End Set
    End Property


#End Region
#Region "-------- Contato Emergência"

    ''' <summary>
    ''' Emergency contact strings are stored and returned unchanged, with no trimming or format
    ''' check.
    ''' </summary>
    Public Property CR_PESCEmergNome() As String
        Get
            CR_PESCEmergNome = mpesCEmergNome
        End Get
        Set(ByVal Value As String)
            mpesCEmergNome = Value
        End Set
    End Property

    Public Property CR_PESCEmergGrauParent() As String
        Get
            CR_PESCEmergGrauParent = mpesCEmergGrauParent
        End Get
        Set(ByVal Value As String)
            mpesCEmergGrauParent = Value
        End Set
    End Property

    Public Property CR_PESCEmergTelefone() As String
        Get
            CR_PESCEmergTelefone = mpesCEmergTelefone
        End Get
        Set(ByVal Value As String)
            mpesCEmergTelefone = Value
        End Set
    End Property

#End Region

#Region "-------- Funcionário / Externo"

    ''' <summary>
    ''' Write-only: callers can set the value but cannot read it back through this property.
    ''' </summary>
    Public WriteOnly Property CR_EEMCodEspAgrupMatr() As String
        Set(ByVal Value As String)
            mvarCodEspAgrupMatr = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only setting held in mvarTmpPath; no check is made here that the folder exists.
    ''' </summary>
    Public WriteOnly Property CR_iDirTemp() As String
        Set(ByVal Value As String)
            mvarTmpPath = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only: callers can read the value held in mvarRetorno but cannot set it through this
    ''' property.
    ''' </summary>
    Public ReadOnly Property CR_oRetorno() As Short
        Get
            CR_oRetorno = mvarRetorno
        End Get
    End Property

    Public WriteOnly Property CR_iPessoaFisica() As Boolean
        Set(ByVal Value As Boolean)
            mvarPessoaFisica = Value
        End Set
    End Property

    Public WriteOnly Property CR_iCadastroNormal() As Boolean
        Set(ByVal Value As Boolean)
            mvarCadastroNormal = Value
        End Set
    End Property

    ''' <summary>
    ''' The connection string stored here is the one handed to CRFncAccessoDados in
    ''' CR_SenhaJaFoiUsada and sSalvaHistSenha, so it must be set before either runs.
    ''' </summary>
    Public WriteOnly Property CR_iDBConectStr() As String
        Set(ByVal Value As String)
            mvarConectStr = Value
        End Set
    End Property

    ''' <summary>
    ''' The database type stored here goes with the connection string to CRFncAccessoDados when the
    ''' history option is read.
    ''' </summary>
    Public WriteOnly Property CR_iDBClasse() As Short
        Set(ByVal Value As Short)
            mvarDBClasse = Value
        End Set
    End Property

    Public WriteOnly Property CR_iAprovAdmissao() As Short
        Set(ByVal Value As Short)
            mvarAprovAdmissao = Value
        End Set
    End Property

    Public WriteOnly Property CR_iMatriculasGlobais() As Boolean
        Set(ByVal Value As Boolean)
            mvarControleMatrGlobal = Value
        End Set
    End Property

    Public WriteOnly Property CR_iMatricPorAgrupamento() As Boolean
        Set(ByVal Value As Boolean)
            mvarMatrPorAgrupamento = Value
        End Set
    End Property

    Public Property CR_EEMCodPessoa() As Integer
        Get
            CR_EEMCodPessoa = mvarCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mvarCodPessoa = Value
        End Set
    End Property

    Public Property CR_EEMNroMatricula() As Integer
        Get
            CR_EEMNroMatricula = mvarMatrExterna
        End Get
        Set(ByVal Value As Integer)
            mvarMatrExterna = Value
        End Set
    End Property

    Public Property CR_EEMNroFilial() As Short
        Get
            CR_EEMNroFilial = mvarNroFilial
        End Get
        Set(ByVal Value As Short)
            mvarNroFilial = Value
        End Set
    End Property

    Public Property CR_EEMNroFilialChave() As Short
        Get
            CR_EEMNroFilialChave = mvarNroFilialChave
        End Get
        Set(ByVal Value As Short)
            mvarNroFilialChave = Value
        End Set
    End Property

    Public Property CR_EEMNomeExtenso() As String
        Get
            CR_EEMNomeExtenso = mvarNomeExtenso
        End Get
        Set(ByVal Value As String)
            mvarNomeExtenso = Value
        End Set
    End Property

    ''' <summary>
    ''' The new code is stored first, then fSetaEmpDescritor is called. When it returns False the
    ''' code is reset to an empty string, so a rejected code is never kept and the getter returns
    ''' "".
    ''' </summary>
    Public Property CR_EEMCodEmpresa() As String
        Get
            CR_EEMCodEmpresa = mvarCodEmpresa
        End Get
        Set(ByVal Value As String)
            mvarCodEmpresa = Value
            If Not fSetaEmpDescritor() Then mvarCodEmpresa = ""
        End Set
    End Property

    Public Property CR_EEMCandidato() As Short
        Get
            CR_EEMCandidato = mvarCandidato
        End Get
        Set(ByVal Value As Short)
            mvarCandidato = Value
        End Set
    End Property

    Public Property CR_EEMCandidatoEspecif() As Short
        Get
            CR_EEMCandidatoEspecif = mvarCandidatoEspecif
        End Get
        Set(ByVal Value As Short)
            mvarCandidatoEspecif = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only: callers can set the value but cannot read it back through this property.
    ''' </summary>
    Public WriteOnly Property CR_EEMCustomID() As String
        Set(ByVal Value As String)
            mvarCustomID = Value
        End Set
    End Property

    Public Property CR_EEMCodAgrupMatr() As String
        Get
            CR_EEMCodAgrupMatr = mvarCodAgrupMatr
        End Get
        Set(ByVal Value As String)
            mvarCodAgrupMatr = Value
        End Set
    End Property

    Public Property CR_EEMUltimaSituacao() As String
        Get
            CR_EEMUltimaSituacao = mvarUltSituacao
        End Get
        Set(ByVal Value As String)
            mvarUltSituacao = Value
        End Set
    End Property
#End Region
#Region "--------------Endereço Residencial------------------------------"
    ''' <summary>
    ''' The personal and address properties from here on store strings as given, with no trimming,
    ''' case change or format check.
    ''' </summary>
    Public Property CR_PESNomeReduzido() As String
        Get
            CR_PESNomeReduzido = mpesNomeReduzido
        End Get
        Set(ByVal Value As String)
            mpesNomeReduzido = Value
        End Set
    End Property

    Public Property CR_PESEndRua() As String
        Get
            CR_PESEndRua = mpesEndRua
        End Get
        Set(ByVal Value As String)
            mpesEndRua = Value
        End Set
    End Property

    Public Property CR_PESEndNumero() As String
        Get
            CR_PESEndNumero = mpesEndNumero
        End Get
        Set(ByVal Value As String)
            mpesEndNumero = Value
        End Set
    End Property

    Public Property CR_PESEndComplem() As String
        Get
            CR_PESEndComplem = mpesEndComplem
        End Get
        Set(ByVal Value As String)
            mpesEndComplem = Value
        End Set
    End Property

    Public Property CR_PESEndBairro() As String
        Get
            CR_PESEndBairro = mpesEndBairro
        End Get
        Set(ByVal Value As String)
            mpesEndBairro = Value
        End Set
    End Property

    Public Property CR_PESEndCidade() As String
        Get
            CR_PESEndCidade = mpesEndCidade
        End Get
        Set(ByVal Value As String)
            mpesEndCidade = Value
        End Set
    End Property

    Public Property CR_PESEndEstado() As String
        Get
            CR_PESEndEstado = mpesEndEstado
        End Get
        Set(ByVal Value As String)
            mpesEndEstado = Value
        End Set
    End Property

    Public Property CR_PESEndCEP() As String
        Get
            CR_PESEndCEP = mpesEndCEP
        End Get
        Set(ByVal Value As String)
            mpesEndCEP = Value
        End Set
    End Property

    Public Property CR_PESTelefone() As String
        Get
            CR_PESTelefone = mpesTelefone
        End Get
        Set(ByVal Value As String)
            mpesTelefone = Value
        End Set
    End Property

    Public Property CR_PESRamal() As String
        Get
            CR_PESRamal = mpesRamal
        End Get
        Set(ByVal Value As String)
            mpesRamal = Value
        End Set
    End Property

    ''' <summary>
    ''' These exterior-address fields are write-only, so callers can set them but cannot read them
    ''' back through the class's public properties.
    ''' </summary>
    Public WriteOnly Property CR_PESESESExtTpLogradouro() As String
        Set(ByVal Value As String)
            mpesESExtTpLogradouro = Value
        End Set
    End Property

    Public WriteOnly Property CR_PESESESExtDescLogradouro() As String
        Set(ByVal Value As String)
            mpesESExtDescLogradouro = Value
        End Set
    End Property

    Public WriteOnly Property CR_PESESESExtComplemento() As String
        Set(ByVal Value As String)
            mpesESExtComplemento = Value
        End Set
    End Property

    Public WriteOnly Property CR_PESESESExtBairro() As String
        Set(ByVal Value As String)
            mpesESExtBairro = Value
        End Set
    End Property

    Public WriteOnly Property CR_PESESESExtNomeCidade() As String
        Set(ByVal Value As String)
            mpesESExtNomeCidade = Value
        End Set
    End Property

    Public WriteOnly Property CR_PESESESExtCodPostal() As String
        Set(ByVal Value As String)
            mpesESExtCodPostal = Value
        End Set
    End Property

    Public Property CR_PESFax() As String
        Get
            CR_PESFax = mpesFax
        End Get
        Set(ByVal Value As String)
            mpesFax = Value
        End Set
    End Property

    Public Property CR_PESEmail() As String
        Get
            CR_PESEmail = mpesEmail
        End Get
        Set(ByVal Value As String)
            mpesEmail = Value
        End Set
    End Property

    Public Property CR_PESEmailPessoal() As String
        Get
            CR_PESEmailPessoal = mpesEmailPessoal
        End Get
        Set(ByVal Value As String)
            mpesEmailPessoal = Value
        End Set
    End Property

    Public Property CR_PESTipoPessoa() As String
        Get
            CR_PESTipoPessoa = mpesTipoPessoa
        End Get
        Set(ByVal Value As String)
            mpesTipoPessoa = Value
        End Set
    End Property

    Public Property CR_PESConfidencial() As Short
        Get
            CR_PESConfidencial = mpesConfidencial
        End Get
        Set(ByVal Value As Short)
            mpesConfidencial = Value
        End Set
    End Property

    Public Property CR_PESUserID() As String
        Get
            CR_PESUserID = mpesUserID
        End Get
        Set(ByVal Value As String)
            mpesUserID = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the password text exactly as set, separate from the UserPWD that CR_BuscaAcesso fills
    ''' on CRPessoaAcesso.
    ''' </summary>
    Public Property CR_PESUserPwd() As String
        Get
            CR_PESUserPwd = mpesUserPwd
        End Get
        Set(ByVal Value As String)
            mpesUserPwd = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter upper-cases the value, so "abc" is stored and later returned as "ABC"; any
    ''' comparison with the getter's value must expect upper case.
    ''' </summary>
    Public Property CR_PESLogin() As String
        Get
            CR_PESLogin = mpesLogin
        End Get
        Set(ByVal Value As String)
            mpesLogin = UCase(Value)
        End Set
    End Property

    Public Property CR_PESTelCelularExtra() As String
        Get
            CR_PESTelCelularExtra = mpesTelCelularExtra
        End Get
        Set(ByVal Value As String)
            mpesTelCelularExtra = Value
        End Set
    End Property

    Public Property CR_PESTelComercial() As String
        Get
            CR_PESTelComercial = mpesTelComercial
        End Get
        Set(ByVal Value As String)
            mpesTelComercial = Value
        End Set
    End Property

    Public Property CR_PESTelCelular() As String
        Get
            CR_PESTelCelular = mpesTelCelular
        End Get
        Set(ByVal Value As String)
            mpesTelCelular = Value
        End Set
    End Property

    Public Property CR_PESLocalizacao() As String
        Get
            CR_PESLocalizacao = mpesLocalizacao
        End Get
        Set(ByVal Value As String)
            mpesLocalizacao = Value
        End Set
    End Property

    Public Property CR_PESOrdenador() As Short
        Get
            CR_PESOrdenador = mpesOrdenador
        End Get
        Set(ByVal Value As Short)
            mpesOrdenador = Value
        End Set
    End Property

    Public Property CR_pfiNomeSocial() As String
        Get
            CR_pfiNomeSocial = mpfiNomeSocial
        End Get
        Set(ByVal Value As String)
            mpfiNomeSocial = Value
        End Set
    End Property

    Public Property CR_PFINomeMae() As String
        Get
            CR_PFINomeMae = mpfiNomeMae
        End Get
        Set(ByVal Value As String)
            mpfiNomeMae = Value
        End Set
    End Property

    Public Property CR_PFIProfissaoMae() As String
        Get
            CR_PFIProfissaoMae = mpfiProfissaoMae
        End Get
        Set(ByVal Value As String)
            mpfiProfissaoMae = Value
        End Set
    End Property

    Public Property CR_PFINacionalMae() As String
        Get
            CR_PFINacionalMae = mpfiNacionalMae
        End Get
        Set(ByVal Value As String)
            mpfiNacionalMae = Value
        End Set
    End Property

    Public Property CR_PFINomePai() As String
        Get
            CR_PFINomePai = mpfiNomePai
        End Get
        Set(ByVal Value As String)
            mpfiNomePai = Value
        End Set
    End Property

    Public Property CR_PFIProfissaoPai() As String
        Get
            CR_PFIProfissaoPai = mpfiProfissaoPai
        End Get
        Set(ByVal Value As String)
            mpfiProfissaoPai = Value
        End Set
    End Property

    Public Property CR_PFINacionalPai() As String
        Get
            CR_PFINacionalPai = mpfiNacionalPai
        End Get
        Set(ByVal Value As String)
            mpfiNacionalPai = Value
        End Set
    End Property

    ''' <summary>
    ''' Dates in this class are typed Object, so the setter stores any value without conversion,
    ''' including non-date values.
    ''' </summary>
    Public Property CR_PFIDataNascimento() As Object
        Get
            CR_PFIDataNascimento = mpfiDataNascim
        End Get
        Set(ByVal Value As Object)
            mpfiDataNascim = Value
        End Set
    End Property

    Public Property CR_PFILocalNascimento() As String
        Get
            CR_PFILocalNascimento = mpfiLocalNascim
        End Get
        Set(ByVal Value As String)
            mpfiLocalNascim = Value
        End Set
    End Property

    Public Property CR_PFIEstadoNascimento() As String
        Get
            CR_PFIEstadoNascimento = mpfiEstadoNascim
        End Get
        Set(ByVal Value As String)
            mpfiEstadoNascim = Value
        End Set
    End Property

    Public Property CR_PFISexo() As String
        Get
            CR_PFISexo = mpfiSexo
        End Get
        Set(ByVal Value As String)
            mpfiSexo = Value
        End Set
    End Property

    Public Property CR_PFIEstadoCivil() As String
        Get
            CR_PFIEstadoCivil = mpfiEstadoCivil
        End Get
        Set(ByVal Value As String)
            mpfiEstadoCivil = Value
        End Set
    End Property

    Public Property CR_PFINacionalidade() As String
        Get
            CR_PFINacionalidade = mpfiNacionalidade
        End Get
        Set(ByVal Value As String)
            mpfiNacionalidade = Value
        End Set
    End Property

    Public Property CR_PFIDINumero() As String
        Get
            CR_PFIDINumero = mpfiDINumero
        End Get
        Set(ByVal Value As String)
            mpfiDINumero = Value
        End Set
    End Property

    Public Property CR_PFINroCartNacSaude() As String
        Get
            CR_PFINroCartNacSaude = mpfiNroCartNacSaude
        End Get
        Set(ByVal Value As String)
            mpfiNroCartNacSaude = Value
        End Set
    End Property

    Public Property CR_PFINroDeclNascVivo() As String
        Get
            CR_PFINroDeclNascVivo = mpfiNroDeclNascVivo
        End Get
        Set(ByVal Value As String)
            mpfiNroDeclNascVivo = Value
        End Set
    End Property

    Public Property CR_PFINroRegIdentCivil() As String
        Get
            CR_PFINroRegIdentCivil = mpfiNroRegIdentCivil
        End Get
        Set(ByVal Value As String)
            mpfiNroRegIdentCivil = Value
        End Set
    End Property

    Public Property CR_PFIDIDataEmissao() As Object
        Get
            CR_PFIDIDataEmissao = mpfiDIDtEmissao
        End Get
        Set(ByVal Value As Object)
            mpfiDIDtEmissao = Value
        End Set
    End Property

    Public Property CR_PFIDIOrgaoEmissor() As String
        Get
            CR_PFIDIOrgaoEmissor = mpfiDIOrgaoEmissor
        End Get
        Set(ByVal Value As String)
            mpfiDIOrgaoEmissor = Value
        End Set
    End Property

    Public Property CR_PFIDIEstado() As String
        Get
            CR_PFIDIEstado = mpfiDIEstado
        End Get
        Set(ByVal Value As String)
            mpfiDIEstado = Value
        End Set
    End Property

    ''' <summary>
    ''' The number and its check digit are kept together as one string; nothing here separates or
    ''' validates them.
    ''' </summary>
    Public Property CR_PFICPFNumeroDigito() As String
        Get
            CR_PFICPFNumeroDigito = mpfiCPFNumeroDigito
        End Get
        Set(ByVal Value As String)
            mpfiCPFNumeroDigito = Value
        End Set
    End Property

    Public Property CR_PFITENumero() As String
        Get
            CR_PFITENumero = mpfiTENumero
        End Get
        Set(ByVal Value As String)
            mpfiTENumero = Value
        End Set
    End Property

    Public Property CR_PFITEZona() As String
        Get
            CR_PFITEZona = mpfiTEZona
        End Get
        Set(ByVal Value As String)
            mpfiTEZona = Value
        End Set
    End Property

    Public Property CR_PFITESecao() As String
        Get
            CR_PFITESecao = mpfiTESecao
        End Get
        Set(ByVal Value As String)
            mpfiTESecao = Value
        End Set
    End Property

    Public Property CR_PFITEDataEmissao() As Object
        Get
            CR_PFITEDataEmissao = mpfiTEDtEmissao
        End Get
        Set(ByVal Value As Object)
            mpfiTEDtEmissao = Value
        End Set
    End Property

    Public Property CR_PFITEEstado() As String
        Get
            CR_PFITEEstado = mpfiTEEstado
        End Get
        Set(ByVal Value As String)
            mpfiTEEstado = Value
        End Set
    End Property

    Public Property CR_PFICMNumero() As String
        Get
            CR_PFICMNumero = mpfiCMNumero
        End Get
        Set(ByVal Value As String)
            mpfiCMNumero = Value
        End Set
    End Property

    Public Property CR_PFICMEspecie() As String
        Get
            CR_PFICMEspecie = mpfiCMEspecie
        End Get
        Set(ByVal Value As String)
            mpfiCMEspecie = Value
        End Set
    End Property

    Public Property CR_PFICMCategoria() As String
        Get
            CR_PFICMCategoria = mpfiCMCategoria
        End Get
        Set(ByVal Value As String)
            mpfiCMCategoria = Value
        End Set
    End Property

    Public Property CR_PFICMTipoDispensa() As String
        Get
            CR_PFICMTipoDispensa = mpfiCMTpDispensa
        End Get
        Set(ByVal Value As String)
            mpfiCMTpDispensa = Value
        End Set
    End Property

    Public Property CR_PFICMDataEmissao() As Object
        Get
            CR_PFICMDataEmissao = mpfiCMDtEmissao
        End Get
        Set(ByVal Value As Object)
            mpfiCMDtEmissao = Value
        End Set
    End Property

    Public Property CR_PFICMEstado() As String
        Get
            CR_PFICMEstado = mpfiCMEstado
        End Get
        Set(ByVal Value As String)
            mpfiCMEstado = Value
        End Set
    End Property

    Public Property CR_PFIProfissao() As String
        Get
            CR_PFIProfissao = mpfiProfissao
        End Get
        Set(ByVal Value As String)
            mpfiProfissao = Value
        End Set
    End Property

    Public Property CR_PFIProfNomeConselho() As String
        Get
            CR_PFIProfNomeConselho = mpfiProfisNomeConselho
        End Get
        Set(ByVal Value As String)
            mpfiProfisNomeConselho = Value
        End Set
    End Property

    Public Property CR_PFIProfRegiaoConselho() As String
        Get
            CR_PFIProfRegiaoConselho = mpfiProfisRegiaoConselho
        End Get
        Set(ByVal Value As String)
            mpfiProfisRegiaoConselho = Value
        End Set
    End Property

    Public Property CR_PFIProfSiglaConselho() As String
        Get
            CR_PFIProfSiglaConselho = mpfiProfisSiglaConselho
        End Get
        Set(ByVal Value As String)
            mpfiProfisSiglaConselho = Value
        End Set
    End Property

    Public Property CR_PFINroRegProfissional() As String
        Get
            CR_PFINroRegProfissional = mpfiNroRegProfis
        End Get
        Set(ByVal Value As String)
            mpfiNroRegProfis = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a single string with its check digit, with no validation in this property.
    ''' </summary>
    Public Property CR_PFIPISNumeroDigito() As String
        Get
            CR_PFIPISNumeroDigito = mpfiPISNumeroDigito
        End Get
        Set(ByVal Value As String)
            mpfiPISNumeroDigito = Value
        End Set
    End Property

    ''' <summary>
    ''' Typed Object like the other date properties, so the value is stored as given without
    ''' conversion.
    ''' </summary>
    Public Property CR_PFIPISDataCadastram() As Object
        Get
            CR_PFIPISDataCadastram = mpfiPISDtCadastram
        End Get
        Set(ByVal Value As Object)
            mpfiPISDtCadastram = Value
        End Set
    End Property

    Public Property CR_PFIPISCodBanco() As String
        Get
            CR_PFIPISCodBanco = mpfiPISCodBanco
        End Get
        Set(ByVal Value As String)
            mpfiPISCodBanco = Value
        End Set
    End Property

    Public Property CR_PFIPISDescrBanco() As String
        Get
            CR_PFIPISDescrBanco = mpfiPISDescrBanco
        End Get
        Set(ByVal Value As String)
            mpfiPISDescrBanco = Value
        End Set
    End Property

    Public Property CR_PFICTPSNumero() As String
        Get
            CR_PFICTPSNumero = mpfiCTPSNumero
        End Get
        Set(ByVal Value As String)
            mpfiCTPSNumero = Value
        End Set
    End Property

    Public Property CR_PFICTPSSerie() As String
        Get
            CR_PFICTPSSerie = mpfiCTPSSerie
        End Get
        Set(ByVal Value As String)
            mpfiCTPSSerie = Value
        End Set
    End Property

    Public Property CR_PFICTPSDataEmissao() As Object
        Get
            CR_PFICTPSDataEmissao = mpfiCTPSDtEmissao
        End Get
        Set(ByVal Value As Object)
            mpfiCTPSDtEmissao = Value
        End Set
    End Property

    Public Property CR_PFICTPSEstado() As String
        Get
            CR_PFICTPSEstado = mpfiCTPSEstado
        End Get
        Set(ByVal Value As String)
            mpfiCTPSEstado = Value
        End Set
    End Property

    Public Property CR_PFIGrauInstrucao() As String
        Get
            CR_PFIGrauInstrucao = mpfiGrauInstrucao
        End Get
        Set(ByVal Value As String)
            mpfiGrauInstrucao = Value
        End Set
    End Property

    Public Property CR_PFICNHNumero() As String
        Get
            CR_PFICNHNumero = mpfiCNHNumero
        End Get
        Set(ByVal Value As String)
            mpfiCNHNumero = Value
        End Set
    End Property

    Public Property CR_PFICNHCategoria() As String
        Get
            CR_PFICNHCategoria = mpfiCNHCategoria
        End Get
        Set(ByVal Value As String)
            mpfiCNHCategoria = Value
        End Set
    End Property

    ''' <summary>
    ''' Typed Object like the other dates, so the value is stored as given without conversion.
    ''' </summary>
    Public Property CR_PFICNHDataVencimento() As Object
        Get
            CR_PFICNHDataVencimento = mpfiCNHDtVencimento
        End Get
        Set(ByVal Value As Object)
            mpfiCNHDtVencimento = Value
        End Set
    End Property

#End Region


End Class
