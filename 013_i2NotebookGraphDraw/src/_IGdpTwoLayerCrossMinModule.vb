' Initialise takes the hierarchy; DoCommand then works on one free layer, with a fixed direction,
' per call.
Option Strict Off
Option Explicit On
Public Interface _IGdpTwoLayerCrossMinModule

    Sub Initialise(ByRef Hierarchy As GdpHierarchy)
    Sub DoCommand(ByRef FreeLayer As GdpLayer, ByRef FixedDir As GdpPublicEnums.GdpHierarchyDirection)
    Sub Clear()

End Interface
