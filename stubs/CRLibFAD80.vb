' Stand-in for CRLibFAD80, the data-access function library: reads a module option from the table
' MODULO_OPCAO of the database at CR_StrConexao, through Npgsql.
Imports Npgsql

Namespace CRLibFAD80

    Public Class CRFncAccessoDados
        Public Property CR_ClasseBD As Short
        Public Property CR_StrConexao As String = ""

        ''' <summary>True, with the value in pValor, when the module has the option; False otherwise.</summary>
        Public Function CR_fGetOpcaoModulo(ByVal pModulo As Short, ByVal pOpcao As Short, ByRef pValor As String) As Boolean
            Using cn As New NpgsqlConnection(CR_StrConexao)
                cn.Open()
                Using cmd As New NpgsqlCommand("SELECT mopValor FROM MODULO_OPCAO WHERE mopCodModulo = @modulo AND mopCodOpcao = @opcao", cn)
                    cmd.Parameters.AddWithValue("modulo", pModulo)
                    cmd.Parameters.AddWithValue("opcao", pOpcao)
                    Dim valor As Object = cmd.ExecuteScalar()
                    If valor Is Nothing Then Return False
                    pValor = "" & valor
                    Return True
                End Using
            End Using
        End Function
    End Class

End Namespace
