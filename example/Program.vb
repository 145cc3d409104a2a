' A caller's part: connect, set the company, create an individual, save a few personal fields,
' then load them on a new instance and print them.
Imports CRCadPes80
Imports Npgsql

''' <summary>
''' Creates one individual with a first CRCadastroDePessoal instance and reads it back with a second
''' instance. The connection string comes from the first argument or the CRCADPES_CONNSTR
''' environment variable. The program returns 1 if connecting, getting a registration number or
''' saving fails, and otherwise returns the reader's CR_oRetorno.
''' </summary>
Module Program
    Function Main(ByVal args As String()) As Integer
        Dim conexao As String = If(args.Length > 0, args(0), Environment.GetEnvironmentVariable("CRCADPES_CONNSTR"))

        ' The company must have its EMPRESA_DESCRITOR row, as set up by the system.
        Using cn As New NpgsqlConnection(conexao)
            cn.Open()
            ' The row must exist before CR_EEMCodEmpresa is set, because that setter blanks the
            ' code when fSetaEmpDescritor fails; ON CONFLICT DO NOTHING lets reruns pass.
            Using cmd As New NpgsqlCommand("INSERT INTO EMPRESA_DESCRITOR VALUES (@e, @e, @e) ON CONFLICT DO NOTHING", cn)
                cmd.Parameters.AddWithValue("e", "EXEMPLO")
                cmd.ExecuteNonQuery()
            End Using
        End Using

        Dim cad As New CRCadastroDePessoal
        cad.CR_iDBConectStr = conexao
        cad.CR_iDBClasse = 3
        If Not cad.CR_Conecta() Then Return 1
        cad.CR_EEMCodEmpresa = "EXEMPLO"
        cad.CR_iPessoaFisica = True
        cad.CR_EEMNomeExtenso = "MARIA DA SILVA"
        Dim matricula As Integer = cad.CR_GetProxMatricula(True, 0)
        If matricula < 1 Then Return 1
        cad.CR_PFINomeMae = "ANA DA SILVA"
        ' The property is typed Object, so this string is stored as given, with no date
        ' conversion.
        cad.CR_PFIDataNascimento = "15/03/1985"
        cad.CR_PFIFisAltura = 1.68
        cad.CR_PESEndCidade = "Porto Alegre"
        cad.CR_EditaDadosPessoais()
        If cad.CR_oRetorno <> 0 Then Return 1

        Dim leitura As New CRCadastroDePessoal
        leitura.CR_iDBConectStr = conexao
        leitura.CR_iDBClasse = 3
        leitura.CR_Conecta()
        leitura.CR_EEMCodEmpresa = "EXEMPLO"
        leitura.CR_iPessoaFisica = True
        ' The reader finds the record by the person code the writer holds after saving.
        leitura.CR_EEMCodPessoa = cad.CR_EEMCodPessoa
        leitura.CR_BuscaDadosPessoais()
        Console.WriteLine("Registration " & matricula & ", person " & leitura.CR_EEMCodPessoa & ": " & leitura.CR_EEMNomeExtenso)
        Console.WriteLine("Mother: " & leitura.CR_PFINomeMae & ", born " & leitura.CR_PFIDataNascimento & ", height " & leitura.CR_PFIFisAltura & ", city " & leitura.CR_PESEndCidade)
        Return leitura.CR_oRetorno
    End Function
End Module
