' Holds one person's access settings as plain get/set properties with no checks. These are the
' user ID, password, validity type and period, the next-access password change flag, and two
' approval values. The constructor sets the three strings to empty text, and the numeric fields
' start at zero.
Option Strict Off
Option Explicit On
<System.Runtime.InteropServices.ProgId("CRCadPes77.CRPessoaAcesso")>
<VBLibrary.VB6ObjectAttribute("CRCadPes77.CRPessoaAcesso")>
Public Class CRPessoaAcesso

	Private mUserID As String
	Private mUserPWD As String
	Private mTipoValidade As Short
	Private mPrazoValidade As Short
	Private mDataAlteracao As String
	Private mTrocaSenha As Short
	Private mAprovaVaga As Integer
	Private mAprovaAQ As Integer

    ''' <summary>
    ''' The strings start as empty text rather than Nothing, so the getters return empty text before
    ''' any value is set.
    ''' </summary>
    Public Sub New()
        mUserID = ""
        mUserPWD = ""
        mDataAlteracao = ""
    End Sub

	Public Property UserID() As String
		Get
			UserID = mUserID
		End Get
		
		Set(ByVal Value As String)
			mUserID = Value
		End Set
	End Property
	
	Public Property UserPWD() As String
		Get
			UserPWD = mUserPWD
		End Get
		
		Set(ByVal Value As String)
			mUserPWD = Value
		End Set
	End Property
	
	Public Property TipoValidade() As Short
		Get
			TipoValidade = mTipoValidade
		End Get
		
		Set(ByVal Value As Short)
			mTipoValidade = Value
		End Set
	End Property
	
	Public Property PrazoValidade() As Short
		Get
			PrazoValidade = mPrazoValidade
		End Get
		
		Set(ByVal Value As Short)
			mPrazoValidade = Value
		End Set
	End Property
	
	''' <summary>
	''' The property name differs from the name of its backing field, mTrocaSenha.
	''' </summary>
	Public Property TrocaSenhaProximoAcesso() As Short
		Get
			TrocaSenhaProximoAcesso = mTrocaSenha
		End Get
		
		Set(ByVal Value As Short)
			mTrocaSenha = Value
		End Set
	End Property
	
	Public Property AprovaVaga() As Integer
		Get
			AprovaVaga = mAprovaVaga
		End Get
		
		Set(ByVal Value As Integer)
			mAprovaVaga = Value
		End Set
	End Property
	
	''' <summary>
	''' Exposes the field mAprovaAQ under a longer name.
	''' </summary>
	Public Property AprovaAumentoQuadro() As Integer
		Get
			AprovaAumentoQuadro = mAprovaAQ
		End Get
		
		Set(ByVal Value As Integer)
			mAprovaAQ = Value
		End Set
	End Property
	
End Class
