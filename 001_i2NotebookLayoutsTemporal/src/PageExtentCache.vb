Option Strict On

Namespace Global.i2.Notebook.Support.General

    ''' <summary>
    ''' The extent of one print page, as the chart's print settings gave it.
    ''' </summary>
    Friend Class PageExtentCacheValue
        Public Left As Integer
        Public Top As Integer
        Public Width As Integer
        Public Height As Integer
    End Class

    ''' <summary>
    ''' Page extents by page column and row, so each page is asked of the print settings once.
    ''' </summary>
    Friend Class PageExtentCache
        Private ReadOnly mValues As New System.Collections.Generic.Dictionary(Of Long, PageExtentCacheValue)

        ''' <summary>
        ''' The cached extent of the page, or Nothing when it has not been added.
        ''' </summary>
        Public Function GetValue(ByVal col As Integer, ByVal row As Integer) As PageExtentCacheValue
            Dim value As PageExtentCacheValue = Nothing
            mValues.TryGetValue(CLng(col) << 32 Or CUInt(row), value)
            Return value
        End Function

        Public Sub AddValue(ByVal col As Integer, ByVal row As Integer, ByVal width As Integer, ByVal height As Integer, ByVal left As Integer, ByVal top As Integer)
            mValues(CLng(col) << 32 Or CUInt(row)) = New PageExtentCacheValue With {.Left = left, .Top = top, .Width = width, .Height = height}
        End Sub
    End Class

End Namespace
