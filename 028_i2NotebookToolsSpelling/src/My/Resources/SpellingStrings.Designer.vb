Namespace My.Resources

	<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
	 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")> _
	Friend Class SpellingStrings

		Private Shared resourceMan As Global.System.Resources.ResourceManager

		Private Shared resourceCulture As Global.System.Globalization.CultureInfo

		Friend Sub New()
		End Sub

		'<summary>
		'  Returns the cached ResourceManager instance used by this class.
		'</summary>
		<Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
		Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
			Get
				If Object.ReferenceEquals(resourceMan, Nothing) Then
					Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("i2.Notebook.Tools.Spelling.SpellingStrings", GetType(SpellingStrings).Assembly)
					resourceMan = temp
				End If
				Return resourceMan
			End Get
		End Property

		Friend Shared ReadOnly Property UntranslatedComponentName() As String
			Get
				Return ResourceManager.GetString("UntranslatedComponentName", resourceCulture)
			End Get
		End Property
	End Class
End Namespace
