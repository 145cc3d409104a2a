' Copies the current row of the shared recordset mvarDset into the legal-entity fields. When
' mvarCustomID is "CST0192" it also copies the international person fields. The outcome is
' reported in mvarRetorno: 0 when the row was loaded, 1 when there is no recordset or no row, and
' 2 on any error. A shared instance counter lets the module-wide oErro and oSql be cleared only
' when the last instance terminates. A column-existence test treats any query error as the column
' being absent.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6VariantMethods

Partial Public Class CRCadastroDePessoal
	Implements IDisposable
	
	Private Sub sMoveDadosPJU()
		
		On Error GoTo Trata_Erro
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
		Else
			' A recordset at EOF has no current row, so reading Fields here would raise an error;
			' returning 1 keeps "no data" apart from the error code 2.
			If mvarDset.EOF Then
				mvarRetorno = 1
			Else
				' PESSOA JURÍDICA
				If IsNull6(mvarDset.Fields("PJUTipoPJuridica").Value) Then
					' A Null entity type maps to 0, while the text columns below map Null to an
					' empty string.
					mpjuTipoPJuridica = 0
				Else
					mpjuTipoPJuridica = mvarDset.Fields("PJUTipoPJuridica").Value
				End If
				If IsNull6(mvarDset.Fields("PJUCGCCompleto").Value) Then
					mpjuCGCCompleto = ""
				Else
					mpjuCGCCompleto = mvarDset.Fields("PJUCGCCompleto").Value
				End If
				If IsNull6(mvarDset.Fields("PJUCEINumero").Value) Then
					mpjuCEINumero = ""
				Else
					mpjuCEINumero = mvarDset.Fields("PJUCEINumero").Value
				End If
				If IsNull6(mvarDset.Fields("PJUCPFNumeroDigito").Value) Then
					mpjuCPFNumeroDigito = ""
				Else
					mpjuCPFNumeroDigito = mvarDset.Fields("PJUCPFNumeroDigito").Value
				End If
				If IsNull6(mvarDset.Fields("PJUInscrEstadual").Value) Then
					mpjuInscrEstadual = ""
				Else
					mpjuInscrEstadual = mvarDset.Fields("PJUInscrEstadual").Value
				End If
				If IsNull6(mvarDset.Fields("PJUInscrMunicipal").Value) Then
					mpjuInscrMunicipal = ""
				Else
					mpjuInscrMunicipal = mvarDset.Fields("PJUInscrMunicipal").Value
				End If
				If IsNull6(mvarDset.Fields("PJUEspecialidade").Value) Then
					mpjuEspecialidade = ""
				Else
					mpjuEspecialidade = mvarDset.Fields("PJUEspecialidade").Value
				End If
				If IsNull6(mvarDset.Fields("PJUNomeContato").Value) Then
					mpjuNomeContato = ""
				Else
					mpjuNomeContato = mvarDset.Fields("PJUNomeContato").Value
				End If
				' No IsNull6 check is needed here, because concatenating with an empty string
				' turns a Null column into an empty string.
				mpfiDenomEspecialidade = "" & mvarDset.Fields("ESP").Value
				mvarRetorno = 0

				' The PFI columns are read only for this custom ID. For any other ID the mpfi
				' fields keep whatever values they already had, except mpfiDenomEspecialidade,
				' which is set above.
				If mvarCustomID = "CST0192" Then
					' PESSOA FÍSICA INTERNACIONAL
					If IsNull6(mvarDset.Fields("PFINomeMae").Value) Then
						mpfiNomeMae = ""
					Else
						mpfiNomeMae = mvarDset.Fields("PFINomeMae").Value
					End If
					If IsNull6(mvarDset.Fields("PFIDataNascim").Value) Then
						mpfiDataNascim = ""
					Else
						mpfiDataNascim = mvarDset.Fields("PFIDataNascim").Value
					End If
					If IsNull6(mvarDset.Fields("PFILocalNascim").Value) Then
						mpfiLocalNascim = ""
					Else
						mpfiLocalNascim = mvarDset.Fields("PFILocalNascim").Value
					End If
					If IsNull6(mvarDset.Fields("PFIEstadoNascim").Value) Then
						mpfiEstadoNascim = ""
					Else
						mpfiEstadoNascim = mvarDset.Fields("PFIEstadoNascim").Value
					End If
	
					If IsNull6(mvarDset.Fields("PFIDINumero").Value) Then
						mpfiDINumero = ""
					Else
						mpfiDINumero = mvarDset.Fields("PFIDINumero").Value
					End If
					If IsNull6(mvarDset.Fields("PFIDIDtEmissao").Value) Then
						mpfiDIDtEmissao = ""
					Else
						mpfiDIDtEmissao = mvarDset.Fields("PFIDIDtEmissao").Value
					End If
					If IsNull6(mvarDset.Fields("PFIDIOrgaoEmissor").Value) Then
						mpfiDIOrgaoEmissor = ""
					Else
						mpfiDIOrgaoEmissor = mvarDset.Fields("PFIDIOrgaoEmissor").Value
					End If
					If IsNull6(mvarDset.Fields("PFIDIEstado").Value) Then
						mpfiDIEstado = ""
					Else
						mpfiDIEstado = mvarDset.Fields("PFIDIEstado").Value
					End If
					
					If IsNull6(mvarDset.Fields("pfiESNascCodMunicipio").Value) Then
						mpfiESNascCodMunicipio = ""
					Else
						mpfiESNascCodMunicipio = mvarDset.Fields("pfiESNascCodMunicipio").Value
					End If
					If IsNull6(mvarDset.Fields("pfiESNascCodPaisNascto").Value) Then
						mpfiESNascCodPaisNascto = ""
					Else
						mpfiESNascCodPaisNascto = mvarDset.Fields("pfiESNascCodPaisNascto").Value
					End If
				End If
				mvarRetorno = 0
			End If
		End If

		Exit Sub
		
Trata_Erro: 
		' The error goes through the shared oErro with the fatal-return type, and mvarRetorno is
		' set to 2 so callers can tell an error from a missing row.
		CRCPesLib.oErro.CR_ExibeErros(Err.Number, Err.Description, CRErro80.enumTipoErro.cr_fatalReturn, "CRCadPes (MoveDadosPJU)", 0)
		mvarRetorno = 2
		
	End Sub
	
	' Instances made and not yet terminated. Only the last one's termination clears the shared
	' oErro and oSql.
	Private Shared mvarInstancias As Integer
	
	Private Sub Class_Initialize_VB6()
		VisualBasic6_Support.EnsureVB6LibraryInitialization()
		' The counter is shared by every instance, so it counts all instances that are still live.
		mvarInstancias = mvarInstancias + 1
		' The last instance's termination may have cleared the shared oErro: make it again, as
		' CR_Conecta makes oSql again.
		If CRCPesLib.oErro Is Nothing Then CRCPesLib.oErro = New CRErro80.CRGerenciadorDeErros
	End Sub
	
	
	Private Sub Class_Terminate_VB6()
		
		' Libera e Encerra todos os Objetos
		On Error Resume Next
		VBLibrary.VB6ArrayMethods.Erase6(mvarOcorrVerif)
        If Not IsNothing(mvarCn) Then
      ' State is nonzero unless the connection is closed, so Close runs only on a connection that
      ' is open.
      If mvarCn.State Then
        mvarCn.Close()
      End If
    End If
		mvarCn = Nothing
		mvarDset = Nothing
		mvarDPFU = Nothing
		' These are module-wide objects shared by every instance, so they are cleared only when no
		' other instance is left to use them.
		mvarInstancias = mvarInstancias - 1
		' For example, after two instances are made and one is disposed, the counter goes from 2
		' to 1 and both objects stay; disposing the second brings it to 0 and clears both.
		If mvarInstancias = 0 Then
			CRCPesLib.oErro = Nothing
			CRCPesLib.oSql = Nothing
		End If
		
	End Sub
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub
	
	Public Sub Dispose() Implements IDisposable.Dispose
		' NOTE: Do not change this code.
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' The disposing flag is ignored, so termination runs the same way on every call.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
	
	''' <summary>
	''' Returns True only when the object is initialized and selecting the column from the table
	''' runs without error. Any failure, such as a missing column or table, jumps to Trata_Erro,
	''' which returns False. When the object is not initialized, the default False is returned.
	''' </summary>
	Private Function CR_f77ExisteColunaTabela(ByVal pTabela As String, ByVal pColuna As String) As Boolean
		
		Dim RS As Recordset
		Dim SQL As String
		
		On Error GoTo Trata_Erro
		If mvarInicializado Then
			
			SQL = "SELECT " & pColuna & " FROM " & pTabela
			
			RS = mvarCn.Execute(SQL, , 0)
			CR_f77ExisteColunaTabela = True
			
		End If
		
Trata_Sai: 
		
		' RS stays Nothing when Execute failed, so it is closed only if a recordset was actually
		' returned.
		If Not RS Is Nothing Then
			RS.Close()
		End If
		RS = Nothing
		Exit Function
		
Trata_Erro: 
		CR_f77ExisteColunaTabela = False
		' Resuming at Trata_Sai sends the error path through the same cleanup as the success path.
		Resume Trata_Sai
		
	End Function
	
End Class
