Namespace Enumurations
''' <summary>
''' <para> This enum represents the different input mode for analog and 
''' digital voltage and analog resistance and ultrasonic;
''' </para>
''' </summary>
''' <remarks></remarks>
Public Enum FtInputMode
    ''' <summary>
    ''' The voltage
    ''' </summary>
    Voltage
    ''' <summary>
    ''' The resistance
    ''' </summary>
    Resistance
    ''' <summary>
    ''' The ultrasonic mode
    ''' </summary>
    Ultrasonic = 3
End Enum
End Namespace
