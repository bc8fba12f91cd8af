Imports System.Runtime.InteropServices

<ProgIdAttribute("Range_NET.Range")>
<ComVisibleAttribute(True)>
<ClassInterfaceAttribute(ClassInterfaceType.None)>
Public Class Range
	Implements IRange
	''' <summary>
	''' The public fields and the m_Min/m_Max properties read and write the same storage, so either
	''' route changes the range.
	''' </summary>
	Public m_minInternal As Integer
	Public m_maxInternal As Integer

	Public Property m_Min() As Integer Implements IRange.m_Min
		Get
			Return m_minInternal
		End Get
		Set
			m_minInternal = Value
		End Set
	End Property
	Public Property m_Max() As Integer Implements IRange.m_Max
		Get
			Return m_maxInternal
		End Get
		Set
			m_maxInternal = Value
		End Set
	End Property

	Public Function EntirelyBefore(ByRef objRange As Range) As Boolean Implements IRange.EntirelyBefore
		' The test is strict, so ranges that only touch, such as [0,5] and [5,9], are not entirely
		' before each other and RangeList merges them.
		Return m_Max < objRange.m_Min
	End Function

	Public Function EntirelyAfter(ByRef objRange As Range) As Boolean Implements IRange.EntirelyAfter
		Return m_minInternal > objRange.m_Max
	End Function

	Public Sub MergeWith(ByRef objRange As Range) Implements IRange.MergeWith
		' The result is the hull of both ranges, e.g. [3,8] merged with [1,5] gives [1,8]; for
		' disjoint ranges the gap between them is swallowed too.
		If objRange.m_Min < m_minInternal Then m_minInternal = objRange.m_Min
		If objRange.m_Max > m_Max Then m_Max = objRange.m_Max
	End Sub
End Class
