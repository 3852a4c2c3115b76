Imports MiraFen.FtMscLib.API

Namespace Events
''' <summary>
''' Represents the argument of CntInputChanged callback delegate
''' </summary>
''' <remarks></remarks>
Public Class CntInputChangedEventArgs
    Inherits EventArgs
    Private _devId As UInteger
    ''' <summary>
    ''' Counter input index in [0..3]; 0 is FtFastCounterInput.C1 and 3 is C4.
    ''' </summary>
    Private _cntId As UInteger
    ''' <summary>
    ''' True for high level, False for low; it arrives from DelegateCBCntInChanged as a 4-byte BOOL.
    ''' </summary>
    Private _state As Boolean
    ''' <summary>
    ''' Initializes a new instance of the <see cref="CntInputChangedEventArgs"/> class.
    ''' </summary>
    ''' <param name="devId">The device id.</param>
    ''' <param name="cntId">The input counter id.</param>
    ''' <param name="state">Statue of input.[true high level,0 low level].</param>
    ''' <remarks></remarks>
    Public Sub New(devId As UInteger, cntId As UInteger, state As Boolean)
        ' All three values come straight from the callback and are stored without checks.
        _devId = devId
        _cntId = cntId
        _state = state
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
    ''' Gets or sets the CNT id.
    ''' </summary>
    ''' <value> The CNT id.</value>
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
    ''' Gets or sets the state.
    ''' </summary>
    ''' <value>
    ''' The state.
    ''' </value>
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
