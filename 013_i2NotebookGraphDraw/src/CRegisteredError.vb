''' <summary>
''' Holds an error number, a project name and a message, which Initialise sets together and three
''' read-only properties return afterwards.
''' </summary>
Friend Class CRegisteredError

    Private mlngErrorNumber As Integer
    Private mstrProject As String
    Private mstrErrorMessage As String

    ''' <summary>
    ''' The ByRef parameters are only read, so the caller's variables stay unchanged. Calling this
    ''' again replaces all three stored values.
    ''' </summary>
    Friend Sub Initialise(ByRef lngErrorNumber As Integer, ByRef strProject As String, ByRef strErrorMessage As String)

        mlngErrorNumber = lngErrorNumber
        mstrProject = strProject
        mstrErrorMessage = strErrorMessage
    End Sub

    ''' <summary>
    ''' Returns 0 until Initialise has run, because the field keeps its Integer default.
    ''' </summary>
    Friend ReadOnly Property ErrorNumber() As Integer
        Get
            ErrorNumber = mlngErrorNumber
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing if Initialise has not been called.
    ''' </summary>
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
End Class
