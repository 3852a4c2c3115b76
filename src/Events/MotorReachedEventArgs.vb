Namespace Events
''' <summary>
''' Represents the arguments of callback function of MotorReached function;
''' </summary>
''' <remarks></remarks>
Public Class MotorReachedEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Device the command ran on, as passed in by the DelegateMotorExReached callback.
    ''' </summary>
    Private _devId As UInteger
    ''' <summary>
    ''' Motor index in [0..3], numbered like FtMotor, so 2 means FtMotor.M3.
    ''' </summary>
    Private _mtrIdx As UInteger

    ''' <summary>
    ''' Initializes a new instance of the <see cref="MotorReachedEventArgs"/> class.
    ''' </summary>
    ''' <param name="devId">The Device id.</param>
    ''' <param name="mtrIdx">The motor index.</param>
    ''' <remarks></remarks>
    Public Sub New(devId As UInteger, mtrIdx As UInteger)
        ' No range check is made; both values are stored as received.
        _devId = devId
        _mtrIdx = mtrIdx
    End Sub
    ''' <summary>
    ''' Gets or sets the dev id.
    ''' </summary>
    ''' <value> The dev id.</value>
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
    ''' Gets or sets the motor index.
    ''' </summary>
    ''' <value> The motor index.</value>
    ''' <remarks></remarks>
    Public Property mtrIdx() As UInteger
        Get
            Return _mtrIdx
        End Get
        Set
            _mtrIdx = Value
        End Set
    End Property
End Class
End Namespace
