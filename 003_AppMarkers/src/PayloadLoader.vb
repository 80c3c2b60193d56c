''' <summary>
''' Cargador de las cadenas ocultas del código. Su contenido (el payload) no está entre las
''' fuentes de este proyecto, así que no hay cadena que leer: cada identificador da una
''' cadena vacía.
''' </summary>
Friend NotInheritable Class PayloadLoader
	Private Sub New()
	End Sub
	Friend Shared Function GetString(ByVal id As Integer) As String
		Return String.Empty
	End Function
End Class
