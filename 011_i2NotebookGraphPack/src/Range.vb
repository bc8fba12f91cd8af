' Holds an integer interval. The tests use strict comparisons, so [1,3] and [3,5] count as
' overlapping, and MergeWith widens this range to cover both.
Option Strict Off
Option Explicit On

Public Class Range

    Public m_Min As Integer
    Public m_Max As Integer

    Public Function EntirelyBefore(ByRef objRange As Range) As Boolean

        EntirelyBefore = (m_Max < objRange.m_Min)

    End Function

    Public Function EntirelyAfter(ByRef objRange As Range) As Boolean

        EntirelyAfter = (m_Min > objRange.m_Max)

    End Function

    Public Sub MergeWith(ByRef objRange As Range)

        If objRange.m_Min < m_Min Then

            m_Min = objRange.m_Min

        End If

        If objRange.m_Max > m_Max Then

            m_Max = objRange.m_Max

        End If

    End Sub

End Class
