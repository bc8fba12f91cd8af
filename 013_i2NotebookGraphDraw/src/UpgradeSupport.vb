' Default instances of GdpSingletons and GmpSingletons, created when the module initializes and
' shared by every user of these fields.
Option Strict Off
Option Explicit On

Friend Module UpgradeSupport
	Friend GdpSingletons_definst As GdpSingletons = New GdpSingletons
	Friend i2GraphPackGmpSingletons_definst As i2.Notebook.GraphPack.GmpSingletons = New i2.Notebook.GraphPack.GmpSingletons
End Module
