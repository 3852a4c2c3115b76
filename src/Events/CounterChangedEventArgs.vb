Namespace Events
''' <summary>
''' Represents the argument of CounterChanged callback delegate 
''' </summary>
''' <remarks></remarks>
Public Class CounterChangedEventArgs
    Inherits EventArgs
    Private _devId As UInteger
    ''' <summary>
    ''' Counter index in [0..3], numbered like FtFastCounterInput.
    ''' </summary>
    Private _cntId As UInteger
    ''' <summary>
    ''' Count in [0..65535]; as UInteger a value like 40000 stays positive, while a Short can hold
    ''' at most 32767.
    ''' </summary>
    Private _count As UInteger
    ''' <summary>
    ''' Short, to match the I2 mode of DelegateCBCounterChanged. 0 is normal and 1 inverted, the
    ''' same values as FtCntMode, so CType(mode, FtCntMode) yields NORMAL or INVERTED.
    ''' </summary>
    Private _mode As Short

    ''' <summary>
    ''' Initializes a new instance of the <see cref="CounterChangedEventArgs"/> class.
    ''' </summary>
    ''' <param name="devId">The device id.</param>
    ''' <param name="cntId">The counter id.</param>
    ''' <param name="count">The counter value [0 - 65535].</param>
    ''' <param name="mode">The counter Mode [1:normal inverted: true; 0 normal inverted:false]</param>
    ''' <remarks></remarks>
    Public Sub New(devId As UInteger, cntId As UInteger, count As UInteger, mode As Short)
        _devId = devId
        _cntId = cntId
        _count = count
        _mode = mode
    End Sub

    ''' <summary>
    ''' Gets or sets the dev id.
    ''' </summary>
    ''' <value>The dev id.</value>
    ''' <remarks></remarks>
    Public Property devId() As UInteger
        Get
            Return _devId
        End Get
        Set
            _devId = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the counter id.
    ''' </summary>
    ''' <value> The counter id.</value>
    ''' <remarks></remarks>
    Public Property cntId() As UInteger
        Get
            Return _cntId
        End Get
        Set
            _cntId = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the count.
    ''' </summary>
    ''' <value>The count.</value>
    ''' <remarks></remarks>
    Public Property count() As UInteger
        Get
            Return _count
        End Get
        Set
            _count = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the mode.
    ''' </summary>
    ''' <value>The mode.</value>
    ''' <remarks></remarks>
    Public Property mode() As Short
        Get
            Return _mode
        End Get
        Set
            _mode = Value
        End Set
    End Property
End Class
End Namespace
