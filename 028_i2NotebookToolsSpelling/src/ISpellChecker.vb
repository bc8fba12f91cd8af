Imports System.Runtime.InteropServices

''' <summary>
''' The spell checker's own COM interface. Everything the host calls goes through the host's
''' interfaces, so it declares no members of its own.
''' </summary>
<ComVisible(True)> _
Public Interface ISpellChecker
End Interface
