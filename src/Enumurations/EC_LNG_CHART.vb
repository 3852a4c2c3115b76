Namespace Enumurations
''' <summary>
''' The language of the text ftxGetLibErrorString writes for an error code.
''' </summary>
Public Enum EC_LNG_CHART As UInteger
    ''' <summary>
    ''' English
    ''' </summary>
    EN_ENGLISH = 0
End Enum
End Namespace
