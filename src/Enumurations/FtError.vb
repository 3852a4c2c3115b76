Namespace Enumurations
''' <summary>
''' Status codes of the library; every call answers FTERR_NO_ERROR on success.
''' </summary>
Public Enum FtError As UInteger
    ''' <summary>
    ''' No error
    ''' </summary>
    FTERR_NO_ERROR = 0
End Enum
End Namespace
