' Contract that lays out a graph into a GdpLayout passed by reference.
Option Strict Off
Option Explicit On
Imports i2.Notebook.GraphPack
Public Interface _IGdpLayoutModule
	Sub DoLayout(ByRef Graph As GmpGraph, ByRef Layout As GdpLayout)
End Interface
