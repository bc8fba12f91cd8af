' Contract that lays out a hierarchy into a GdpLayout passed by reference.
Option Strict Off
Option Explicit On
Public Interface _IGdpHierarchyLayoutModule
	Sub DoLayout(ByRef Hierarchy As GdpHierarchy, ByRef Layout As GdpLayout)
End Interface
