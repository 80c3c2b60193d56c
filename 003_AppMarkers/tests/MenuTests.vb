''' <summary>
''' Checks that MenuEntry fills its item's text and tag, that every new MenuGroup gets a distinct
''' identifier, and that MenuItem's Tipo maps 1 to SubMenu and 7 to Normal.
''' </summary>
Public Class MenuTests
	<Fact>
	Public Sub MenuEntryBuildsItsItem()
		Dim entrada As New MenuEntry("Insertar", 12)
		Assert.Equal("Insertar", entrada.Elemento.Text)
		Assert.Equal(12, entrada.Elemento.Tag)
		Assert.Equal("Insertar", entrada.Texto)
	End Sub

	<Fact>
	Public Sub EachGroupGetsANewIdentifier()
		' Identificador is non-public, so the test reads it through reflection.
		Dim identificador As PropertyInfo = GetType(MenuGroup).GetProperty("Identificador", BindingFlags.NonPublic Or BindingFlags.Instance)
		Assert.NotEqual(identificador.GetValue(New MenuGroup()), identificador.GetValue(New MenuGroup()))
	End Sub

	<Fact>
	Public Sub ObtenerTipoMapsAKnownKindAndAnyOtherToNormal()
		Assert.Equal(CInt(MenuFlagsHelper.MenuItemKind.SubMenu), New MenuItem("Bloques", 1, 3).Tipo)
		Assert.Equal(CInt(MenuFlagsHelper.MenuItemKind.Normal), New MenuItem("Bloques", 7, 3).Tipo)
	End Sub
End Class
