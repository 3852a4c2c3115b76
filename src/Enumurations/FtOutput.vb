Namespace Enumurations

''' <summary>
''' <para> 
''' This enum represents the different digital output of the robotics controller
''' </para>
''' </summary>
''' <remarks></remarks>
Public Enum FtOutput
    ''' <summary>
    ''' The o1
    ''' </summary>
    O1
    ''' <summary>
    ''' The o2
    ''' </summary>
    O2
    ''' <summary>
    ''' The o3
    ''' </summary>
    O3
    ''' <summary>
    ''' The o4
    ''' </summary>
    O4
    ''' <summary>
    ''' The o5
    ''' </summary>
    O5
    ''' <summary>
    ''' The o6
    ''' </summary>
    O6
    ''' <summary>
    ''' The o7
    ''' </summary>
    O7
    ''' <summary>
    ''' The o8
    ''' </summary>
    O8
End Enum
End Namespace
