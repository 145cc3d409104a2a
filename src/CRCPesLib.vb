Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic

Module CRCPesLib

    ' VARIAVEIS GLOBAIS *****************************************************

    Public CgcFormat As String = ""
    Public CgcMask As String = ""
    Public CEIFormat As String = ""
    Public CeiMask As String = ""
    Public CPFFormat As String = ""
    Public CpfMask As String = ""
    Public InscrEstFormat As String = ""
    Public InscrEstmask As String = ""
    Public InscrMunFormat As String = ""
    Public InscrMunmask As String = ""
    Public DocIdentFormat As String = ""
    Public DocIdentmask As String = ""
    Public NroPisFormat As String = ""
    Public NroPismask As String = ""

    ''' <summary>
    ''' The strings above start empty. These objects are shared by all CRCadastroDePessoal
    ''' instances, and the termination of the last live instance sets oErro and oSql to Nothing:
    ''' the next new instance makes oErro again, and CR_Conecta makes oSql again.
    ''' </summary>
    Public oSql As New CRSql80.CRSql
    Public oDll As New CRLib80.CRBiblioteca
    Public oErro As New CRErro80.CRGerenciadorDeErros
End Module
