Namespace Enumurations
''' <summary>
''' This enum represents the different directions of a stepper or dc motor
''' </summary>
''' <remarks></remarks>
Public Enum FtMotorDirection
    ''' <summary>
    ''' Clock wise
    ''' </summary>
    CW
    ''' <summary>
    ''' Counter clock wise
    ''' </summary>
    CCW
End Enum
End Namespace
