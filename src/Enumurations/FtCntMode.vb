Namespace Enumurations
''' <summary>
''' <para>
''' This class represents the different mode of 
''' counter .
''' </para>
''' </summary>
Public Enum FtCntMode As Short
    ''' <summary>
    ''' normal mode
    ''' </summary>
    NORMAL
    ''' <summary>
    ''' invert mode.
    ''' </summary>
    INVERTED
End Enum
End Namespace
