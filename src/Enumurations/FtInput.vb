Namespace Enumurations
''' <summary>
''' <para> This enum represents the different digital/analog inputs of 
''' the robotics controller.
''' </para>
''' </summary>
''' <remarks></remarks>
Public Enum FtInput
    ''' <summary>
    ''' The i1
    ''' </summary>
    I1
    ''' <summary>
    ''' The i2
    ''' </summary>
    I2
    ''' <summary>
    ''' The i3
    ''' </summary>
    I3
    ''' <summary>
    ''' The i4
    ''' </summary>
    I4
    ''' <summary>
    ''' The i5
    ''' </summary>
    I5
    ''' <summary>
    ''' The i6
    ''' </summary>
    I6
    ''' <summary>
    ''' The i7
    ''' </summary>
    I7
    ''' <summary>
    ''' The i8
    ''' </summary>
    I8
End Enum
End Namespace
