''' <summary>
''' Has no members; its private constructor prevents creating instances.
''' </summary>
Public NotInheritable Class StaticHelpers
	Private Sub New()
	End Sub
End Class
