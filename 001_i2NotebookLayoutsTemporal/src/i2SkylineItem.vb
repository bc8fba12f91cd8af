''' <summary>
''' Holds one segment of the skyline kept by i2Skyline: an inclusive range from MinValue to MaxValue
''' and the Height reached over it. i2Skyline keeps these segments in a collection ordered by range
''' and treats a value as inside when MinValue &lt;= value &lt;= MaxValue. When a new range overlaps
''' a segment, i2Skyline trims it by moving these bounds.
''' </summary>
Friend Class i2SkylineItem

    ''' <summary>
    ''' The bounds are inclusive at both ends, so a segment from 10 to 20 covers 11 values.
    ''' </summary>
    Private clMinValue As Integer
    Private clMaxValue As Integer
    Private clHeight As Integer

    Public Property Height() As Integer
        Get
            On Error GoTo ErrHandler
            Height = clHeight
            Exit Property
ErrHandler:
            ErrorManager.ReRaise(Err, "i2SkylineItem.Height (Get)")
        End Get
        Set(ByVal plNewValue As Integer)
            On Error GoTo ErrHandler
            clHeight = plNewValue
            Exit Property
ErrHandler:
            ErrorManager.ReRaise(Err, "i2SkylineItem.Height (Let)")
        End Set
    End Property
    Public Property MinValue() As Integer
        Get
            On Error GoTo ErrHandler
            MinValue = clMinValue
            Exit Property
ErrHandler:
            ErrorManager.ReRaise(Err, "i2SkylineItem.MinValue (Get)")
        End Get
        Set(ByVal plNewValue As Integer)
            On Error GoTo ErrHandler
            clMinValue = plNewValue
            Exit Property
ErrHandler:
            ErrorManager.ReRaise(Err, "i2SkylineItem.MinValue (Let)")
        End Set
    End Property
    Public Property MaxValue() As Integer
        Get
            On Error GoTo ErrHandler
            MaxValue = clMaxValue
            Exit Property
ErrHandler:
            ErrorManager.ReRaise(Err, "i2SkylineItem.MaxValue (Get)")
        End Get
        Set(ByVal plNewValue As Integer)
            On Error GoTo ErrHandler
            clMaxValue = plNewValue
            Exit Property
ErrHandler:
            ErrorManager.ReRaise(Err, "i2SkylineItem.MaxValue (Let)")
        End Set
    End Property

End Class
