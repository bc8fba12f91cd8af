Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The untranslated component names of the layouts (TemporalLayoutStrings.resx).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module TemporalLayoutStrings

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("i2.Notebook.Layouts.Temporal.TemporalLayoutStrings", GetType(TemporalLayoutStrings).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property UntranslatedOrderedLayoutComponentName() As String
            Get
                Return ResourceManager.GetString("UntranslatedOrderedLayoutComponentName")
            End Get
        End Property

        Friend ReadOnly Property UntranslatedProportionalLayoutComponentName() As String
            Get
                Return ResourceManager.GetString("UntranslatedProportionalLayoutComponentName")
            End Get
        End Property

        Friend ReadOnly Property UntranslatedThemeLayoutComponentName() As String
            Get
                Return ResourceManager.GetString("UntranslatedThemeLayoutComponentName")
            End Get
        End Property

        Friend ReadOnly Property UntranslatedGroupedByTimeLayoutComponentName() As String
            Get
                Return ResourceManager.GetString("UntranslatedGroupedByTimeLayoutComponentName")
            End Get
        End Property

        Friend ReadOnly Property UntranslatedPrintLayoutComponentName() As String
            Get
                Return ResourceManager.GetString("UntranslatedPrintLayoutComponentName")
            End Get
        End Property
    End Module
End Namespace
