''' <summary>
''' Holds display text, an extended text, a tag string and an integer index for one entry. It has no
''' behaviour of its own, so callers fill and read every property themselves, and unassigned strings
''' stay Nothing.
''' </summary>
Public Class clsItemCombo

	Private lcl_Texto As String
	Public Property Texto() As String
		Get
			Return lcl_Texto
		End Get
		Set
			lcl_Texto = Value
		End Set
	End Property


	Private lcl_Extendido As String
	Public Property Extendido() As String
		Get
			Return lcl_Extendido
		End Get
		Set
			lcl_Extendido = Value
		End Set
	End Property


	Private lcl_Tag As String
	Public Property Tag() As String
		Get
			Return lcl_Tag
		End Get
		Set
			lcl_Tag = Value
		End Set
	End Property


	Private lcl_Indice As Integer
	Public Property Indice() As Integer
		Get
			Return lcl_Indice
		End Get
		Set
			lcl_Indice = Value
		End Set
	End Property

End Class
