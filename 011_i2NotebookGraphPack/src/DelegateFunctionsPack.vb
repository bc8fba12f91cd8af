Option Strict Off
Option Explicit On

'DO NOT CHANGE THIS DECLARATARION
Public Delegate Function CustomCompare(ByVal varPointA As Object, ByVal varPointB As Object) As Integer
