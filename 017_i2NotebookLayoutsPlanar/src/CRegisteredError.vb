''' <summary>
''' Holds an error number, a project name and an error message, which are set through Initialise and
''' read back through the read-only properties.
''' </summary>
Friend Class CRegisteredError

    '****************************************************************************************

    Private mlngErrorNumber As Int32
    Private mstrProject As String
    Private mstrErrorMessage As String

    '****************************************************************************************

    Friend Sub Initialise(ByRef lngErrorNumber As Int32, ByRef strProject As String, _
                                            ByRef strErrorMessage As String)
        ' Initialise only reads its ByRef arguments, so the caller's variables stay unchanged. It
        ' does no checks, so Nothing is stored as given, and a repeated call overwrites all three
        ' values.
        mlngErrorNumber = lngErrorNumber
        mstrProject = strProject
        mstrErrorMessage = strErrorMessage
    End Sub

    '****************************************************************************************

    Friend ReadOnly Property ErrorNumber() As Int32
        Get
            ' Before Initialise runs, the properties return the field defaults, 0 and Nothing.
            ErrorNumber = mlngErrorNumber
        End Get
    End Property

    '****************************************************************************************

    Friend ReadOnly Property Project() As String
        Get
            Project = mstrProject
        End Get
    End Property

    Friend ReadOnly Property ErrorMessage() As String
        Get
            ErrorMessage = mstrErrorMessage
        End Get
    End Property

    '****************************************************************************************

End Class
