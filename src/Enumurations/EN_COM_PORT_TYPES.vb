Namespace Enumurations
''' <summary>
''' The selectMode of ftxGetAvailableComPorts: which kind of port is listed.
''' </summary>
Public Enum EN_COM_PORT_TYPES
    ''' <summary>
    ''' Only USB devices
    ''' </summary>
    USB = 2
    ''' <summary>
    ''' Only Bluetooth ports
    ''' </summary>
    BT = 4
End Enum
End Namespace
