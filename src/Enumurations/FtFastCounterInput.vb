Namespace Enumurations
''' <summary>
''' <para> This enum represents the different fast counter inputs.
''' </para>
''' </summary>
''' <remarks></remarks>
Public Enum FtFastCounterInput
    ''' <summary>
    ''' The c1
    ''' </summary>
    C1
    ''' <summary>
    ''' The c2
    ''' </summary>
    C2
    ''' <summary>
    ''' The c3
    ''' </summary>
    C3
    ''' <summary>
    ''' The c4
    ''' </summary>
    C4
End Enum
End Namespace
