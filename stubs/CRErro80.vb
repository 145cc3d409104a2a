' Stand-in for CRErro80, the error manager that shows the library's errors: here each error is one
' line on standard error, since a library run on this machine has no screen to show it on.
Namespace CRErro80

    Public Enum enumTipoErro
        cr_fatalReturn = 16
    End Enum

    Public Class CRGerenciadorDeErros
        ''' <summary>
        ''' Writes "source: error code: text" to standard error. pEstilo is the message-box style
        ''' and pTipo tells a catalogue code (1) from a runtime error (0); neither changes the line.
        ''' Returns 1, the OK button.
        ''' </summary>
        Public Function CR_ExibeErros(ByVal pCodigo As Integer, ByVal pTexto As String, ByVal pEstilo As Integer, ByVal pOrigem As String, ByVal pTipo As Short) As Short
            Console.Error.WriteLine(pOrigem & ": error " & pCodigo & ": " & pTexto)
            Return 1
        End Function
    End Class

End Namespace
