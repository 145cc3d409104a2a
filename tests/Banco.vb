' Helpers of the tests: the database named by CRCADPES_CONNSTR, instances connected as a caller
' connects them, and the errors that the error manager writes to standard error.
Imports System.IO
Imports Npgsql
Imports Xunit

' The CRCPesLib objects are shared by every instance, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Banco
    Public ReadOnly Conexao As String = Environment.GetEnvironmentVariable("CRCADPES_CONNSTR")

    ''' <summary>A company of the test's own, whose EMPRESA_DESCRITOR row names it as its lotação and cargo company.</summary>
    Public Function NovaEmpresa() As String
        Dim codigo As String = "T" & Guid.NewGuid().ToString("N").Substring(0, 12)
        Executa("INSERT INTO EMPRESA_DESCRITOR VALUES (@p0, @p0, @p0)", codigo)
        Return codigo
    End Function

    Public Function Conectado(Optional ByVal empresa As String = Nothing, Optional ByVal fisica As Boolean = True) As CRCadastroDePessoal
        Dim cad As New CRCadastroDePessoal
        cad.CR_iDBConectStr = Conexao
        cad.CR_iDBClasse = 3
        Assert.True(cad.CR_Conecta())
        cad.CR_iPessoaFisica = fisica
        If empresa IsNot Nothing Then cad.CR_EEMCodEmpresa = empresa
        Return cad
    End Function

    ''' <summary>A person created as a caller creates one; CR_EEMCodPessoa holds its code.</summary>
    Public Function NovaPessoa(ByVal empresa As String, ByVal nome As String, Optional ByVal fisica As Boolean = True) As CRCadastroDePessoal
        Dim cad As CRCadastroDePessoal = Conectado(empresa, fisica)
        cad.CR_EEMNomeExtenso = nome
        cad.CR_EEMNroMatricula = cad.CR_GetProxMatricula(True, 0)
        Assert.True(cad.CR_EEMNroMatricula > 0)
        Return cad
    End Function

    ''' <summary>Sets each property by its name.</summary>
    Public Sub Define(ByVal cad As CRCadastroDePessoal, ByVal valores As Dictionary(Of String, Object))
        For Each par As KeyValuePair(Of String, Object) In valores
            CallByName(cad, par.Key, CallType.Let, par.Value)
        Next
    End Sub

    ''' <summary>Each property gives its value back; a date set as dd/mm/yyyy text comes back as that date.</summary>
    Public Sub ConfereValores(ByVal lido As CRCadastroDePessoal, ByVal valores As Dictionary(Of String, Object))
        For Each par As KeyValuePair(Of String, Object) In valores
            Dim valor As Object = CallByName(lido, par.Key, CallType.Get)
            If TypeOf valor Is Date Then valor = Format(valor, "dd/MM/yyyy")
            Assert.Equal(par.Key & "=" & CStr(par.Value), par.Key & "=" & CStr(valor))
        Next
    End Sub

    Private Function Comando(ByVal cn As NpgsqlConnection, ByVal sql As String, ByVal valores As Object()) As NpgsqlCommand
        Dim cmd As New NpgsqlCommand(sql, cn)
        For i As Integer = 0 To valores.Length - 1
            cmd.Parameters.AddWithValue("p" & i, valores(i))
        Next
        Return cmd
    End Function

    Public Sub Executa(ByVal sql As String, ByVal ParamArray valores As Object())
        Using cn As New NpgsqlConnection(Conexao)
            cn.Open()
            Comando(cn, sql, valores).ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The first column of the first row, or Nothing when there is no row.</summary>
    Public Function Escalar(ByVal sql As String, ByVal ParamArray valores As Object()) As Object
        Using cn As New NpgsqlConnection(Conexao)
            cn.Open()
            Return Comando(cn, sql, valores).ExecuteScalar()
        End Using
    End Function

    Public Function Conta(ByVal tabela As String, ByVal coluna As String, ByVal codigo As Integer) As Long
        Return CLng(Escalar("SELECT count(*) FROM " & tabela & " WHERE " & coluna & " = @p0", codigo))
    End Function

    ''' <summary>What the error manager wrote to standard error while acao ran.</summary>
    Public Function Erros(ByVal acao As Action) As String
        Dim anterior As TextWriter = Console.Error
        Dim escrito As New StringWriter
        Console.SetError(escrito)
        Try
            acao()
        Finally
            Console.SetError(anterior)
        End Try
        Return escrito.ToString()
    End Function
End Module
