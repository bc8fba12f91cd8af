Imports i2.Notebook.GraphPack

Public Class GdpPublicEnums

	Public Enum GdpAngleLabel
		Small
		Flat
		Large
	End Enum

	Public Enum GdpHierarchyOrientation
		LeftToRight
		TopToBottom
		RightToLeft
		BottomToTop
	End Enum

	''' <summary>
	''' Unlike the other enums here, these two members carry explicit values, -1 and 1.
	''' </summary>
	Public Enum GdpHierarchyDirection
		Downward = -1
		Upward = 1
	End Enum

	''' <summary>
	''' Which half of a node's extent GdpLayout.NodeHeight and NodeWidth read: 1 the top (left)
	''' half, 2 the bottom (right) half.
	''' </summary>
	Public Enum GdpCoordinate
		enmTop = 1
		enmBottom = 2
		enmLeft = 1
		enmRight = 2
	End Enum

	Public Enum GdpLayerJustification
		Top
		Middle
		Bottom
	End Enum

End Class
