' Contract taking a plane graph copy and a list of edges to insert.
Option Strict Off
Option Explicit On
Imports i2.Notebook.GraphPack
Public Interface _IGdpEdgeInsertionModule
	Sub DoCommand(ByRef CopyGraph As GdpPlaneGraphCopy, ByRef InsertionEdges As GmpEdgeList)
End Interface
