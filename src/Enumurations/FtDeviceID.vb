Namespace Enumurations
''' <summary>
''' <para> This enum represents the different slave id's </para>
''' </summary>
''' <remarks></remarks>
Public Enum FtDeviceID
    ''' <summary>
    ''' The master
    ''' </summary>
    Master
    ''' <summary>
    ''' The extension01
    ''' </summary>
    Extension01
    ''' <summary>
    ''' The extension02
    ''' </summary>
    Extension02
    ''' <summary>
    ''' The extension03
    ''' </summary>
    Extension03
    ''' <summary>
    ''' The extension04
    ''' </summary>
    Extension04
    ''' <summary>
    ''' The extension05
    ''' </summary>
    Extension05
    ''' <summary>
    ''' The extension06
    ''' </summary>
    Extension06
    ''' <summary>
    ''' The extension07
    ''' </summary>
    Extension07
    ''' <summary>
    ''' The extension08
    ''' </summary>
    Extension08
    ''' <summary>
    ''' The extension09
    ''' </summary>
    Extension09
End Enum
End Namespace
