Namespace Events
''' <summary>
''' Represents the argument of CounterResettedDelegate callback function;
''' </summary>
''' <remarks></remarks>
Public Class CounterResettedEventArgs
    Inherits EventArgs

    Private _devId As UInteger
    ''' <summary>
    ''' Counter index in [0..3], numbered like FtFastCounterInput, so 0 is C1.
    ''' </summary>
    Private _cntId As UInteger
    ''' <summary>
    ''' Not set by the constructor, so it reads False until assigned through the state property.
    ''' </summary>
    Private _state As Boolean

    ''' <summary>
    ''' Initializes a new instance of the <see cref="CounterResettedEventArgs"/> class.
    ''' </summary>
    ''' <param name="devId">The device id.</param>
    ''' <param name="cntId">The counter id</param>
    ''' <remarks></remarks>
    Public Sub New(devId As UInteger, cntId As UInteger)
        ' Takes only the two values DelegateCounterResetted delivers; it carries no state.
        _devId = devId
        _cntId = cntId
    End Sub
    ''' <summary>
    ''' Gets or sets the device id.
    ''' </summary>
    ''' <value>The device id.</value>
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
    ''' <value>The counter id.</value>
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
    ''' Gets or sets the state of counter.
    ''' </summary>
    ''' <value>If true reset is completed.Otherwise fasle</value>
    ''' <remarks></remarks>
    Public Property state() As Boolean
        Get
            Return _state
        End Get
        Set
            _state = Value
        End Set
    End Property

End Class
End Namespace
