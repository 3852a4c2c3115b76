Imports MiraFen.FtMscLib.API

Namespace Events
''' <summary>
''' Represents the arguments of callback function of InputChangedEventHandler delegate;
''' </summary>
''' <remarks></remarks>
Public Class InputChangedEventArgs
    Inherits EventArgs
    Private _ioId As UInteger
    ''' <summary>
    ''' Its meaning depends on mode and digital: a voltage reading, a resistance, an ultrasonic
    ''' distance, or 1/0 for a digital pin. Read mode and digital before interpreting it.
    ''' </summary>
    Private _value As UInteger
    ''' <summary>
    ''' Nonzero when the count overran during counting; 0 in normal operation.
    ''' </summary>
    Private _overrun As UInteger
    ''' <summary>
    ''' Byte, as the callback delivers it. 0 is FtInputMode.Voltage, 1 Resistance and 3 Ultrasonic.
    ''' Value 2 has no FtInputMode member, so casting it gives an unnamed enum value.
    ''' </summary>
    Private _mode As Byte
    ''' <summary>
    ''' True when the universal input works as a digital pin, matching the digital flag of
    ''' SetFtUniConfig.
    ''' </summary>
    Private _digital As Boolean
    Private _devId As UInteger

    ''' <summary>
    ''' Initializes a new instance of the <see cref="InputChangedEventArgs"/> class.
    ''' </summary>
    ''' <param name="devId">The device id.</param>
    ''' <param name="ioId">The specified uni id.</param>
    ''' <param name="value">The value of universal uni.</param>
    ''' <param name="overrun">The overrun of uni.</param>
    ''' <param name="mode">The input mode of uni.</param>
    ''' <param name="digital">The input type of uni.</param>
    ''' <remarks></remarks>
    Public Sub New(devId As UInteger, ioId As UInteger, value As UInteger, overrun As UInteger, mode As Byte, digital As Boolean)
        _devId = devId
        _ioId = ioId
        _value = value
        _overrun = overrun
        _mode = mode
        _digital = digital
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
    ''' Gets or sets the uni id.
    ''' </summary>
    ''' <value>The uni id.</value>
    ''' <remarks></remarks>
    Public Property ioId() As UInteger
        Get
            Return _ioId
        End Get
        Set
            _ioId = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the value.
    ''' </summary>
    ''' <value>
    ''' The value.
    ''' </value>
    ''' <remarks></remarks>
    Public Property value() As UInteger
        Get
            Return _value
        End Get
        Set
            _value = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the overrun.
    ''' </summary>
    ''' <value>
    ''' If reached to 65535  The overrun.
    ''' </value>
    ''' <remarks></remarks>
    Public Property overrun() As UInteger
        Get
            Return _overrun
        End Get
        Set
            _overrun = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the mode.
    ''' </summary>
    ''' <value> The mode.</value>
    ''' <remarks></remarks>
    Public Property mode() As Byte
        Get
            Return _mode
        End Get
        Set
            _mode = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets a value indicating whether [digital].
    ''' </summary>
    ''' <value><c>true</c> if digital; otherwise, <c>false</c>.</value>
    ''' <remarks></remarks>
    Public Property digital() As Boolean
        Get
            Return _digital
        End Get
        Set
            _digital = Value
        End Set
    End Property
End Class
End Namespace
