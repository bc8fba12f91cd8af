' Initialise takes the hierarchy, so the parameterless DoOrderAssignment relies on state kept
' between calls.
Option Strict Off
Option Explicit On
Public Interface _IGdpOrderAssignmentModule
	
	Sub Initialise(ByRef Hierarchy As GdpHierarchy)
	Sub DoOrderAssignment()
	Sub Clear()

End Interface
