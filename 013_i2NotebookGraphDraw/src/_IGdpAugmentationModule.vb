' Contract for a step that takes a graph and reports edges through NewEdges.
Option Strict Off
Option Explicit On
Imports i2.Notebook.GraphPack
Public Interface _IGdpAugmentationModule
	Sub DoCommand(ByRef Graph As GmpGraph, ByRef NewEdges As GmpEdgeList)
End Interface
