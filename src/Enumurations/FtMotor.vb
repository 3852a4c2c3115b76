Namespace Enumurations
''' <summary>
''' <para> This enum represents the different motor of the FTDriver
''' </para>
''' </summary>
''' <remarks></remarks>
Public Enum FtMotor
    ''' <summary>
    ''' The not used
    ''' </summary>
    NotUsed = 255
    ''' <summary>
    ''' The m1
    ''' </summary>
    M1 = 0
    ''' <summary>
    ''' The m2
    ''' </summary>
    M2 = 1
    ''' <summary>
    ''' The m3
    ''' </summary>
    M3 = 2
    ''' <summary>
    ''' The m4
    ''' </summary>
    M4 = 3
End Enum
End Namespace
