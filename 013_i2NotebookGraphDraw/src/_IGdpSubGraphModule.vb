' Contract that takes a graph and returns a GmpEdgeList from DoSubGraph.
Option Strict Off
Option Explicit On
Imports i2.Notebook.GraphPack
Public Interface _IGdpSubGraphModule
    Function DoSubGraph(ByRef Graph As GmpGraph) As GmpEdgeList

End Interface
