''' <summary>
''' Selects between personal data (0) and functional data (1).
''' </summary>
<VBLibrary.VB6ObjectAttribute("CRCadPes77.crEnumCADPESDados")>
Public Enum crEnumCADPESDados
    cr0DadosPessoais = 0
    cr1DadosFuncionais = 1
End Enum
