' Holds shared spacing values for the planar layouts. It computes them once in the shared
' constructor and recomputes the two overlap gaps whenever the frame constants report a change to
' the virtual stack offset.
Option Explicit On
Option Strict On

Imports System.Drawing
Imports i2.Notebook.Support.Font
Imports i2.Windows.Forms.Docking

Public Class LayoutConstants

#Region "Member Variables"
    Public Shared VERTEX_OVERLAP_GAP As Double
    Public Shared EDGE_OVERLAP_GAP As Double
    Public Shared FIT_PAGE_ASPECT_RATIO As Double
#End Region

#Region "Constructors"
    ''' <summary>
    ''' The private constructor leaves the class as a holder of shared values only.
    ''' </summary>
    Private Sub New()
    End Sub

    Shared Sub New()
        AddHandler TheFrameConstants.PropertyChanged, AddressOf FrameConstantsChanged
        ' Each gap is never smaller than the virtual stack offset, nor smaller than its symbol or
        ' link minimum.
        VERTEX_OVERLAP_GAP = Math.Max(SymbolSizeConstants.MIN_SYMBOLSIZE, TheFrameConstants.VirtualStackOffset)
        EDGE_OVERLAP_GAP = Math.Max(LinkSizeConstants.LINKWIDTH, TheFrameConstants.VirtualStackOffset)
        FIT_PAGE_ASPECT_RATIO = 297.0 / 210.0
    End Sub
#End Region

#Region "Private Methods"
    Private Shared Sub FrameConstantsChanged(ByVal strPropertyChanged As String)
        ' Other property names are ignored; only the virtual stack offset feeds the gaps.
        Select Case strPropertyChanged
            Case TheFrameConstants.PROPERTY_VIRTUALSTACKOFFSET
                VERTEX_OVERLAP_GAP = Math.Max(SymbolSizeConstants.MIN_SYMBOLSIZE, TheFrameConstants.VirtualStackOffset)
                EDGE_OVERLAP_GAP = Math.Max(LinkSizeConstants.LINKWIDTH, TheFrameConstants.VirtualStackOffset)
        End Select
    End Sub
#End Region

End Class
