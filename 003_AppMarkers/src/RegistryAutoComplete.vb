' Builds an autocomplete list of directory strings from numbered value pairs under a current-user
' registry key. The constructor resets state, opens or creates the key and reads the entry count,
' then loads each index whose text value and DWORD value both exist with the right kinds. Entries
' that differ only in letter case are merged into one HistoryEntry with summed counts, and each
' merged text goes into both Directorios and the autocomplete collection.
Partial Public NotInheritable Class RegistryAutoComplete

	Private __registro_actual As Int32
	Private __proyectos As Dictionary(Of String, HistoryEntry)
	Private __proyecto_actual As String
	Private __registro_directorio As Microsoft.Win32.RegistryKey
	Private __directorio_actual As String
	Private __campo As String
	Private __directorios As List(Of String)
	Private __directorios_matriz As Windows.Forms.AutoCompleteStringCollection
	Private __directorios_indices As List(Of String)

	Public Sub New(ByVal valores As String, ByVal indice As String, ByVal directorio As String, ByVal campo As String)
		Me.RecuperarDirectorios()
		MyClass.__registro_directorio = Me.AbrirClaveLectura(valores, indice, directorio, campo)
		MyClass.__directorios_indices = MyClass.__registro_directorio.GetValueNames().ToList()
		Dim vindice As Int32 = 0
		Dim vclave_directorio, vclave_numero As String
		Dim virp, vexistente As HistoryEntry
		' Runs from 0 to count minus 1, so a count of zero or below loads nothing.
		For vindice = 0 To MyClass.__registro_actual - 1
			' Both value names are formatted from the same format string, using their own prefix
			' and the same index, which keeps each text entry paired with its count.
			vclave_directorio = String.Format(PayloadLoader.GetString(6925), MyClass.__directorio_actual, vindice)
			vclave_numero = String.Format(PayloadLoader.GetString(6925), MyClass.__campo, vindice)
			If MyClass.__directorios_indices.Contains(vclave_directorio) Then
				If MyClass.__directorios_indices.Contains(vclave_numero) Then
					' Pairs with the wrong value kind are skipped silently rather than converted.
					If MyClass.__registro_directorio.GetValueKind(vclave_directorio) = Microsoft.Win32.RegistryValueKind.String Then
						If MyClass.__registro_directorio.GetValueKind(vclave_numero) = Microsoft.Win32.RegistryValueKind.DWord Then
							virp = New HistoryEntry(CStr(Me.__registro_directorio.GetValue(vclave_directorio)), CInt(Me.__registro_directorio.GetValue(vclave_numero)))
							' The key is the lowercased text, so texts differing only in case
							' merge, and the first casing seen is kept. Example: "Obra" with count
							' 2 then "OBRA" with count 3 leaves one entry "Obra" with count 5.
							If MyClass.__proyectos.ContainsKey(virp.SortKey) Then
								vexistente = MyClass.__proyectos(virp.SortKey)
								vexistente.Count += virp.Count
								' HistoryEntry is a structure, so vexistente is a copy; without
								' writing it back, the summed count would be lost.
								MyClass.__proyectos(virp.SortKey) = vexistente
							Else
								MyClass.__proyectos.Add(virp.SortKey, virp)
							End If
						End If
					End If
				End If
			End If
		Next

		Dim vkv As KeyValuePair(Of String, HistoryEntry)

		' Count is not used for ordering; texts are added in dictionary enumeration order.
		For Each vkv In MyClass.__proyectos
			Me.Directorios.Add(vkv.Value.Value)
			Me.__directorios_matriz.Add(vkv.Value.Value)
		Next
	End Sub
	''' <summary>Crea las colecciones y deja vacío el resto del estado</summary>
	Private Sub RecuperarDirectorios()
		MyClass.__proyectos = New Dictionary(Of String, HistoryEntry)
		MyClass.__directorios = New List(Of String)
		MyClass.__directorios_matriz = New Windows.Forms.AutoCompleteStringCollection
		MyClass.__directorios_indices = Nothing
		MyClass.__registro_actual = 0
		MyClass.__proyecto_actual = Nothing
		MyClass.__registro_directorio = Nothing
		MyClass.__directorio_actual = Nothing
		MyClass.__campo = Nothing
	End Sub
	''' <summary>
	''' Abre HKEY_CURRENT_USER\valores, creándola si no existe, y lee de indice el número de
	''' entradas (0 si no está). directorio y campo son los prefijos de los nombres de valor.
	''' </summary>
	Private Function AbrirClaveLectura(ByVal valores As String, ByVal indice As String, ByVal directorio As String, ByVal campo As String) As Microsoft.Win32.RegistryKey
		Dim vclave As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(valores)
		' CInt converts whatever the count value holds, so a non-numeric stored value makes it
		' throw.
		MyClass.__registro_actual = CInt(vclave.GetValue(indice, 0))
		MyClass.__directorio_actual = directorio
		MyClass.__campo = campo
		Return vclave
	End Function
	Public ReadOnly Property AutoCompleteStringCollection() As Windows.Forms.AutoCompleteStringCollection
		Get
			Return MyClass.__directorios_matriz
		End Get
	End Property
	Public ReadOnly Property Directorios() As List(Of String)
		Get
			Return Me.__directorios
		End Get
	End Property
	Friend Structure HistoryEntry
		Public SortKey As String
		Public Value As String
		Public Count As Int32
		Public Sub New(ByVal pclave As String, ByVal pnumero As Int32)
			Me.SortKey = pclave.ToLower()
			Me.Value = pclave
			Me.Count = pnumero
		End Sub
	End Structure
End Class
