Namespace Events
''' <summary>
''' Represents the arguments of callback function of ButtonChanged event;
''' </summary>
''' <remarks></remarks>
Public Class ButtonChangedEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Device that raised the button change.
    ''' </summary>
    Private _devId As UInteger
    ''' <summary>
    ''' Button index in [0..7], per the DelegateCBButtonChanged contract.
    ''' </summary>
    Private _buttonId As UInteger
    ''' <summary>
    ''' Press duration in [0..65535], kept as the UInteger the callback delivers.
    ''' </summary>
    Private _duration As UInteger
    ''' <summary>
    ''' True on press, False on release; the callback marshals it as a 4-byte Win32 BOOL.
    ''' </summary>
    Private _pressed As Boolean

    ''' <summary>
    ''' Initializes a new instance of the <see cref="ButtonChangedEventArgs"/> class.
    ''' </summary>
    ''' <param name="devId">The device id.</param>
    ''' <param name="buttonId">The button id.</param>
    ''' <param name="duration">The duration[0,65535]</param>
    ''' <param name="pressed">if set to <c>true</c> [pressed].</param>
    ''' <remarks></remarks>
    Public Sub New(devId As UInteger, buttonId As UInteger, duration As UInteger, pressed As Boolean)
        ' Values are stored unchecked, so duration and buttonId hold whatever the driver passes.
        _devId = devId
        _buttonId = buttonId
        _duration = duration
        _pressed = pressed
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
    ''' Gets or sets the button id.
    ''' </summary>
    ''' <value> The button id.</value>
    ''' <remarks></remarks>
    Public Property buttonId() As UInteger
        Get
            Return _buttonId
        End Get
        Set
            _buttonId = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the duration.
    ''' </summary>
    ''' <value>The duration.</value>
    ''' <remarks></remarks>
    Public Property duration() As UInteger
        Get
            Return _duration
        End Get
        Set
            _duration = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets a value indicating whether pressed.
    ''' </summary>
    ''' <value><c>true</c> if pressed; otherwise, <c>false</c>.</value>
    ''' <remarks></remarks>
    Public Property pressed() As Boolean
        Get
            Return _pressed
        End Get
        Set
            _pressed = Value
        End Set
    End Property
End Class
End Namespace
