' Contract mapping a graph to a GmpNodeMap built by DoRankAssignment.
Option Strict Off
Option Explicit On
Imports i2.Notebook.GraphPack
Public Interface _IGdpRankAssignmentModule
	Function DoRankAssignment(ByRef Graph As GmpGraph) As GmpNodeMap
End Interface
