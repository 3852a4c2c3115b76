Imports System.Text
Imports System.Runtime.InteropServices

Namespace API
    ''' <summary>
    ''' <para>
    ''' This class gives access to all existing ftMscLibEx DLL
    '''  functionality.</para>
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class FtMscLibExBase

        'callback function delegates
        ''' <summary>
        ''' Delegate for Button callback.
        ''' When a button is changed ,the callback function will trigger this function 
        ''' and provides with the parameter(s) of this function information.
        ''' </summary>
        ''' <param name="devId">The device id.</param>
        ''' <param name="buttonId">[0 .. 7] The button id.</param>
        ''' <param name="duration">[0 .. 65535]The duration time.</param>
        ''' <param name="pressed">[0:false, 1:true]Indicates if button pressed or release </param>
        ''' <param name="context">The pointer of user defined data in CBPointer</param>
        ''' <remarks></remarks>
        Delegate Sub DelegateCBButtonChanged(ByVal devId As UInteger, _
                                            ByVal buttonId As UInteger, _
                                            ByVal duration As UInteger, _
                                            <MarshalAs(UnmanagedType.Bool)> _
                                            ByVal pressed As Boolean, _
                                            <MarshalAs(UnmanagedType.SysUInt)> _
                                            ByVal context As UIntPtr)
        ''' <summary>
        ''' Delegate for CNT input callback. 
        ''' When a Input counter is changed ,the callback function will trigger this function 
        ''' and provides with the parameter(s) of this function information.
        ''' </summary>
        ''' <param name="devId">The devId.</param>
        ''' <param name="cntId">The cntId[0..3].</param>
        ''' <param name="state">[0:false, 1:true]Byte  Str_IDP_Cnt_IN state 1= high,0= low.</param>
        ''' <param name="context">The pointer of user defined data in CBPointer</param>
        ''' <remarks></remarks>
        Delegate Sub DelegateCBCntInChanged(ByVal devId As UInteger, _
                                            ByVal cntId As UInteger, _
                                            <MarshalAs(UnmanagedType.Bool)> _
                                            ByVal state As Boolean, _
                                            <MarshalAs(UnmanagedType.SysUInt)> _
                                            ByVal context As UIntPtr)
        ''' <summary>
        ''' Delegate for callback function of counter. 
        ''' When a Input counter is changed ,the callback function will trigger this function 
        ''' and provides with the parameter(s) of this function information.
        ''' </summary>
        ''' <param name="devId">The devId.</param>
        ''' <param name="cntId">The cntId[0..3].</param>
        ''' <param name="count">[0..65535]The value of counter.</param>
        ''' <param name="mode">[0:false, 1:true]Indicates Counter is inverted.</param>
        ''' <param name="context">The pointer of user defined data in CBPointer.</param>
        ''' <remarks></remarks>
        Delegate Sub DelegateCBCounterChanged(ByVal devId As UInteger, _
                                               ByVal cntId As UInteger, _
                                               ByVal count As UInteger, _
                                               <MarshalAs(UnmanagedType.I2)> _
                                               ByVal mode As Short, _
                                               <MarshalAs(UnmanagedType.SysUInt)> _
                                               ByVal context As UIntPtr) ' User defined Parameter for next CB
        ''' <summary>
        ''' <para>Delegate for Universal analog/digital input callback.
        '''  When a universal input is changed ,the callback function will trigger this function 
        ''' and provides with the parameter(s) of this function information.
        ''' </para>
        ''' </summary>
        ''' <param name="devId">The devId.</param>
        ''' <param name="ioId">The ioId.</param>
        ''' <param name="Value">[0..65535]The value of Universal input.Depends on mode
        ''' <list type="bullet">
        '''  <item><description>0 - 1000, 0 - 10 Volt or  0 - 5000, 0 - 5 Volt</description></item>
        '''  <item><description>0..5000, 250 Ohm - 15 kOhm</description></item>
        '''  <item><description>0..65535, Pulses Counter</description></item>
        '''  <item><description>Digital: 1: pressed or true 0:Released or false</description></item>
        '''  </list>
        ''' </param>
        ''' <param name="Overrun">[0:false, 1:true] Indicates overrun during counting.</param>
        ''' <param name="mode">[0..255]The mode of Input can read the input mode.
        '''  <list type="bullet">
        '''  <item><description>0: analog V</description></item>
        '''  <item><description>1: analog R</description></item>
        '''  <item><description>3: Ultrasonic distance sensor</description></item>
        '''  </list>
        '''  <see cref="MiraFen.FtMscLib.Enumurations.FtInputMode">
        '''  FtInputMode
        '''  </see>.
        ''' </param>
        ''' <param name="digital">[0:false, 1:true] Indicates Universal Input Pin is digital.</param>
        ''' <param name="context">The pointer of user defined data in CBPointer</param>
        ''' <remarks></remarks>
        Delegate Sub DelegateCBUniChanged(ByVal devId As UInteger, _
                                          ByVal ioId As UInteger, _
                                          ByVal Value As UInteger, _
                                          ByVal Overrun As UInteger, _
                                          ByVal mode As Byte, _
                                          ByVal digital As Boolean, _
                                          <MarshalAs(UnmanagedType.SysUInt)> _
                                          ByVal context As UIntPtr) ' User defined Parameter for next CB

        ''' <summary>
        ''' Delegate for the callback function when counter is resetted.
        ''' </summary>
        ''' <param name="devId">The devId.</param>
        ''' <param name="cntId">[0..3] The cntId.</param>
        ''' <remarks></remarks>
        ''' <remarks></remarks>
        Delegate Sub DelegateCounterResetted(ByVal devId As UInteger, _
                                            ByVal cntId As UInteger)

        ''' <summary>
        ''' Delegate for callback function which will be triggered as
        ''' the Motor has reached its destination after calling the 
        ''' <see><cref> StartMotorExcmd</cref></see>.
        ''' </summary>
        ''' <param name="devId">The devId.</param>
        ''' <param name="mtrIdx">[0..3] The mtrIdx.</param>
        ''' <remarks></remarks>
        Delegate Sub DelegateMotorExReached(ByVal devId As UInteger, _
                                            ByVal mtrIdx As UInteger)
        ''' <summary>
        ''' Path of dll which should be loaded.
        ''' </summary>
        Public Const dllPath As String = "ftMscLibEx.dll"
        'end callback function delegates
        ''' <summary>
        ''' Obsolete.
        ''' </summary>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="ftxGetLibVersion")> _
        Protected Shared Function ftxGetLibVersion() As UInteger
        End Function
        'DLL_API ftxGetLibVersion BOOL
        ''' <summary>
        ''' Obsolete.
        ''' </summary>
        ''' <param name="buff">The buff.</param>
        ''' <param name="len">The length.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, CharSet:=CharSet.Ansi, SetLastError:=False, EntryPoint:="ftxGetLibVersionStr")> _
        Protected Shared Function ftxGetLibVersionStr(<MarshalAs(UnmanagedType.LPStr)> ByVal buff As StringBuilder, ByVal len As UInteger) As UInteger
        End Function
        'DLL_API ftxGetLibVersionStr BOOL

        ''' <summary>
        ''' Initializes the library.
        ''' </summary>
        ''' <returns>If TRUE then successful otherwise false</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="ftxInitLib")> _
        Protected Shared Function ftxInitLib() As UInteger
        End Function

        'DLL_API ftxInitLib BOOL

        ''' <summary>
        ''' Closes the library.
        ''' </summary>
        ''' <returns>If TRUE then successful otherwise FALSE</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="ftxCloseLib")> _
        Protected Shared Function ftxCloseLib() As UInteger
        End Function
        'DLL_API ftxCloseLib BOOL

        ''' <summary>
        ''' Provides information of library is initialized or not.
        ''' </summary>
        ''' <returns>If true then successful otherwise false.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="ftxIsLibInit")> _
        Protected Shared Function ftxIsLibInit() As UInteger
        End Function
        'DLL_API ftxIsLibInit BOOL

        ''' <summary>
        ''' Opens the com port by number.
        ''' </summary>
        ''' <param name="port">The com port number.</param>
        ''' <param name="bdr">The TBaudrate.</param>
        ''' <param name="FTerror">The error code.</param>
        ''' <returns>if true the successful otherwise false</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, CharSet:=CharSet.Ansi, SetLastError:=False, EntryPoint:="ftxOpenComDeviceNr")> _
        Protected Shared Function ftxOpenComDeviceNr(ByVal port As UInteger, ByVal bdr As UInteger, ByRef FTerror As UInteger) As UInteger
        End Function
        'DLL_API ftxOpenComDeviceNr BOOL

        ''' <summary>
        ''' Opens the com port by com port name. 
        ''' </summary>
        ''' <param name="comStr">The ComStr.</param>
        ''' <param name="bdr">The Baudrate.</param>
        ''' <param name="FTerror">The error code.</param>
        ''' <returns>If true the successful</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, CharSet:=CharSet.Ansi, EntryPoint:="ftxOpenComDevice")> _
        Protected Shared Function ftxOpenComDevice(ByVal comStr As String, ByVal bdr As UInteger, ByRef FTerror As UInteger) As UInteger
        End Function
        'DLL_API ftxOpenComDevice BOOL

        ''' <summary>
        ''' Closes the device.
        ''' </summary>
        ''' <param name="fthdl">The handle of com port</param>
        ''' <returns>If true then successful otherwise false.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="ftxCloseDevice")> _
        Protected Shared Function ftxCloseDevice(ByVal fthdl As UInteger) As UInteger
        End Function
        'DLL_API ftxCloseDevice BOOL

        ''' <summary>
        ''' Closes all devices.
        ''' </summary>
        ''' <returns>If true then successful otherwise false.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="ftxCloseAllDevices")> _
        Protected Shared Function ftxCloseAllDevices() As UInteger
        End Function
        'DLL_API ftxCloseAllDevices BOOL 

        ''' <summary>
        ''' Checks provided hdl is valid of invalid.
        ''' </summary>
        ''' <param name="fthdl">The handle</param>
        ''' <returns>If true then valid .Otherwise invalid.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="ftxIsHandleValid")> _
        Protected Shared Function ftxIsHandleValid(ByVal fthdl As UInteger) As UInteger
        End Function
        'DLL_API ftxIsHandleValid BOOL 

        ''' <summary>
        ''' Gets the COM Status;
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <returns>If true ComPortAlive Otherise ComPortDead;</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="GetComStatus")> _
        Protected Shared Function GetComStatus(ByVal fthdl As UInteger) As UInteger
        End Function
        'DLL_API GetComStatus UINT32

        ''' <summary>
        ''' Gets the available COM ports.
        ''' </summary>
        ''' <param name="selectMode">0: all,  2: only FT USB-devices</param>
        ''' <returns>The number of configured ports</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="GetAvailableComPorts")> _
        Protected Shared Function ftxGetAvailableComPorts(ByVal selectMode As Integer) As UInteger
        End Function
        'DLL_API ftxGetAvailableComPorts UINT32

        ''' <summary>
        ''' Enumerates the com ports.
        ''' </summary>
        ''' <param name="idx"> index of the resource element</param>
        ''' <param name="comstr">The ComStr.</param>
        ''' <param name="len">The Length.</param>
        ''' <returns>If true then successful otherwise false.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="EnumComPorts")> _
        Protected Shared Function ftxEnumComPorts(ByVal idx As UInteger, <MarshalAs(UnmanagedType.LPStr)> ByVal comstr As StringBuilder, ByVal len As UInteger) As UInteger
        End Function
        'DLL_API ftxEnumComPorts BOOL

        ''' <summary>
        ''' Returns the error string. 
        ''' </summary>
        ''' <param name="errCode">The error code.</param>
        ''' <param name="typ">The type 0:Libcode, 1: Systemcode</param>
        ''' <param name="buff">The buffer.</param>
        ''' <param name="maxLen">The maximum length.</param>
        ''' <returns>
        ''' If larger 0 then successful: number of characters written in szBuff.
        '''    If zero (0) then errCode or type invalid.
        '''    If less 0 than maxLen too small: number of required chars
        ''' </returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, CharSet:=CharSet.Ansi, SetLastError:=False, EntryPoint:="ftxGetLibErrorString")> _
        Protected Shared Function ftxGetLibErrorString(ByVal errCode As UInteger, ByVal typ As UInteger, <MarshalAs(UnmanagedType.LPStr)> ByVal buff As StringBuilder, ByVal maxLen As UInteger) As UInteger
        End Function
        'DLL_API ftxGetLibErrorString UINT32

        ''' <summary>
        ''' Sets the information of Hardware Manufacturer.
        ''' </summary>
        ''' <param name="fthdl">The handle of comport</param>
        ''' <param name="buff">The buffer where Manufacture string stored.</param>
        ''' <param name="maxLen">The length of buffer.</param>
        ''' <returns>if equal 0 then failed,positive value is successful.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, CharSet:=CharSet.Ansi, SetLastError:=False, EntryPoint:="ftxGetManufacturerStrg")> _
        Protected Shared Function ftxGetManufacturerStrg(ByVal fthdl As UInteger, <MarshalAs(UnmanagedType.LPStr)> ByVal buff As StringBuilder, ByVal maxLen As UInteger) As UInteger
        End Function
        'DLL_API ftxGetManufacturerStrg UINT32 

        ''' <summary>
        ''' Sets the manufacturer short name.
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <param name="buff">The buff.</param>
        ''' <param name="maxLen">The max length.</param>
        ''' <returns>If larger 0 then successful: number of characters written in szBuff.
        '''    If zero (0) then errCode or type invalid.
        '''    If less 0 than maxLen too small: number of required chars</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, CharSet:=CharSet.Ansi, SetLastError:=False, EntryPoint:="ftxGetShortNameStrg")> _
        Protected Shared Function ftxGetShortNameStrg(ByVal fthdl As UInteger, <MarshalAs(UnmanagedType.LPStr)> ByVal buff As StringBuilder, ByVal maxLen As UInteger) As UInteger
        End Function
        'DLL_API ftxGetShortNameStrg UINT32  

        ' Robotics device name
        ''' <summary>
        ''' Sets the ShortName
        ''' </summary>
        ''' <param name="fthdl">The fthdl.</param>
        ''' <param name="buff">The buff.</param>
        ''' <param name="maxLen">The max length.</param>
        ''' <returns>If larger 0 then successful: number of characters written in szBuff.
        '''    If zero (0) then errCode or type invalid.
        '''    If less 0 than maxLen too small: number of required chars</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, CharSet:=CharSet.Ansi, SetLastError:=False, EntryPoint:="ftxGetLongNameStrg")> _
        Protected Shared Function ftxGetLongNameStrg(ByVal fthdl As UInteger, <MarshalAs(UnmanagedType.LPStr)> ByVal buff As StringBuilder, ByVal maxLen As UInteger) As UInteger
        End Function
        'DLL_API ftxGetLongNameStrg UINT32

        ''' <summary>
        ''' Gets Firmware Strg.
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <param name="buff">The buff.</param>
        ''' <param name="maxLen">The max length.</param>
        ''' <returns>if equal 0 then failed,Otherwise is successful.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, CharSet:=CharSet.Ansi, SetLastError:=False, EntryPoint:="ftxGetFirmwareStrg")> _
        Protected Shared Function ftxGetFirmwareStrg(ByVal fthdl As UInteger, <MarshalAs(UnmanagedType.LPStr)> ByVal buff As StringBuilder, ByVal maxLen As UInteger) As UInteger
        End Function
        'DLL_API ftxGetFirmwareStrg UINT32
        ''' <summary>
        ''' Gets SerialNr Strg.
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <param name="buff">The buff.</param>
        ''' <param name="maxLen">The max length.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, CharSet:=CharSet.Ansi, SetLastError:=False, EntryPoint:="ftxGetSerialNrStrg")> _
        Protected Shared Function ftxGetSerialNrStrg(ByVal fthdl As UInteger, <MarshalAs(UnmanagedType.LPStr)> ByVal buff As StringBuilder, ByVal maxLen As UInteger) As UInteger
        End Function
        'DLL_API ftxGetSerialNrStrg UINT32

        ''' <summary>
        ''' Gets Robotics device name.
        ''' </summary>
        ''' <param name="fthdl">The fthdl.</param>
        ''' <param name="devId">The device id.</param>
        ''' <param name="buff">The buff.</param>
        ''' <param name="maxLen">The max length.</param>
        ''' <returns>if equal 0 then failed,Otherwise is successful.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, CharSet:=CharSet.Ansi, SetLastError:=False, EntryPoint:="GetRoboTxDevName")> _
        Protected Shared Function GetRoboTxDevName(ByVal fthdl As UInteger, ByVal devId As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal buff As StringBuilder, ByVal maxLen As UInteger) As UInteger
        End Function
        ''' <summary>
        ''' Gets  firmware string .
        ''' </summary>
        ''' <param name="fthdl">The fthdl.</param>
        ''' <param name="devId">The device id.</param>
        ''' <param name="buff">The buff.</param>
        ''' <param name="maxLen">The max length</param>
        ''' <returns>If equal 0 then failed,positive value is successful.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, CharSet:=CharSet.Ansi, SetLastError:=False, EntryPoint:="GetRoboTxFwStr")> _
        Protected Shared Function GetRoboTxFwStr(ByVal fthdl As UInteger, ByVal devId As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal buff As StringBuilder, ByVal maxLen As UInteger) As UInteger
        End Function

        ''' <summary>
        ''' gets  firmware value
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <param name="devId">The device id.</param>
        ''' <param name="version">The version.</param>
        ''' <returns>if equal 0 then failed,positive value is successful.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="GetRoboTxFwVal")> _
        Protected Shared Function GetRoboTxFwVal(ByVal fthdl As UInteger, ByVal devId As Integer, ByRef version As UInteger) As UInteger
        End Function
        ''' <summary>
        ''' Gets the Hard ware string.
        ''' </summary>
        ''' <param name="fthdl">The handle of com port.</param>
        ''' <param name="devId">The device id.</param>
        ''' <param name="buff">The buff.</param>
        ''' <param name="maxLen">The max length.</param>
        ''' <returns>If larger 0 then successful: number of characters written in szBuff.
        '''    If zero (0) then errCode or type invalid.
        '''    If less 0 than maxLen too small: number of required chars</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, CharSet:=CharSet.Ansi, SetLastError:=False, EntryPoint:="GetRoboTxHwStr")> _
        Protected Shared Function GetRoboTxHwStr(ByVal fthdl As UInteger, ByVal devId As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal buff As StringBuilder, ByVal maxLen As UInteger) As UInteger
        End Function

        ''' <summary>
        ''' Gets the serial number string.
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <param name="devId">The dev id.</param>
        ''' <param name="buff">The buff.</param>
        ''' <param name="maxLen">The max length.</param>
        ''' <returns>If larger 0 then successful: number of characters written in szBuff.
        '''    If zero (0) then errCode or type invalid.
        '''    If less 0 than maxLen too small: number of required chars</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, CharSet:=CharSet.Ansi, SetLastError:=False, EntryPoint:="GetRoboTxSerialStr")> _
        Protected Shared Function GetRoboTxSerialStr(ByVal fthdl As UInteger, ByVal devId As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal buff As StringBuilder, ByVal maxLen As UInteger) As UInteger
        End Function
        ''' <summary>
        ''' Gets the DLL version.
        ''' </summary>
        ''' <param name="fthdl">The handle of comport.</param>
        ''' <param name="devId">The device id.</param>
        ''' <param name="buff">The buff.</param>
        ''' <param name="maxLen">The max length</param>
        ''' <returns>If larger 0 then successful: number of characters written in szBuff.
        '''    If zero (0) then errCode or type invalid.
        '''    If less 0 than maxLen too small: number of required chars</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, CharSet:=CharSet.Ansi, SetLastError:=False, EntryPoint:="GetRoboTxDllStr")> _
        Protected Shared Function GetRoboTxDllStr(ByVal fthdl As UInteger, ByVal devId As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal buff As StringBuilder, ByVal maxLen As UInteger) As UInteger
        End Function

        ''' <summary>
        ''' Starts the Transfer of data.
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <returns>If TRUE the successful otherwise false.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="ftxStartTransferArea")> _
        Protected Shared Function ftxStartTransferArea(ByVal fthdl As UInteger) As UInteger
        End Function

        ''' <summary>
        ''' Stops transfer of data.
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <returns>if TRUE then successful otherwise false</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="ftxStopTransferArea")> _
        Protected Shared Function ftxStopTransferArea(ByVal fthdl As UInteger) As UInteger
        End Function
        ''' <summary>
        ''' Returns state of transfer
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <returns>if TRUE then successful otherwise false</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="ftxIsTransferActiv")> _
        Protected Shared Function ftxIsTransferActiv(ByVal fthdl As UInteger) As UInteger
        End Function
        'DLL_API ftxIsTransferActiv BOOL

        ''' <summary>
        ''' Resets the counter
        ''' </summary>
        ''' <param name="fthdl">The fthdl.</param>
        ''' <param name="devId">The device id.</param>
        ''' <param name="cntId">The counter id.</param>
        ''' <returns>if equal 0 then failed,Otherwise is successful.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="StartCounterReset")> _
        Protected Shared Function StartCounterReset(ByVal fthdl As UInteger, ByVal devId As Integer, ByVal cntId As Integer) As UInteger
        End Function
        ' BOOL  FTAPI  StartCounterReset(UINT32 fthdl, INT devId, INT cntId);

        ''' <summary>
        ''' Sets callback counter CBCounterResetted.
        ''' </summary>
        ''' <param name="CallbackAddr">The callback address.</param>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="SetCBCounterResetted")> _
        Protected Shared Sub SetCBCounterResetted(ByVal CallbackAddr As DelegateCounterResetted)
        End Sub
        ' void  FTAPI  SetCBCounterResetted(CBCounterResetted CallbackAddr);


        ''' <summary>
        ''' Sets values for motor pair M1 and M2/M3 and M4.
        ''' </summary>
        ''' <param name="fthdl">The fthdl.</param>
        ''' <param name="shmId">The shdl.not used yet.</param>
        ''' <param name="id">The id[0,1].</param>
        ''' <param name="duty_p">The duty_p[0..512].</param>
        ''' <param name="duty_m">The duty_m[0..512].</param>
        ''' <param name="brake">true braking, false normal.</param>
        ''' <returns>If true then successful otherwise false.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="SetOutMotorValues")> _
        Protected Shared Function SetOutMotorValues(ByVal fthdl As UInteger, ByVal shmId As Integer, ByVal id As Integer, ByVal duty_p As Integer, ByVal duty_m As Integer, ByVal brake As Boolean) As UInteger
        End Function
        ' BOOL  FTAPI  SetOutMotorValues(UINT32 fthdl, INT shmId ,INT id, INT duty_p, INT duty_m, BOOL brake);

        ''' <summary>
        '''Sets the PWM value of ExpRecord
        ''' </summary>
        ''' <param name="fthdl">The fthdl.</param>
        ''' <param name="devId">The dev id]0..15].</param>
        ''' <param name="outId">The outId[0..7].</param>
        ''' <param name="duty">The duty[0..512].</param>
        ''' <returns>If true then successful otherwise false.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="SetOutPwmValues")> _
        Protected Shared Function SetOutPwmValues(ByVal fthdl As UInteger, ByVal devId As Integer, ByVal outId As Integer, ByVal duty As Integer) As UInteger
        End Function
        ' BOOL  FTAPI  SetOutPwmValues(UINT32 fthdl, INT devId ,INT outId,INT duty);

        ''' <summary>
        ''' Configures a universal input
        ''' </summary>
        ''' <param name="fthdl">The fthdl.</param>
        ''' <param name="devId">The devId].</param>
        ''' <param name="cntId">The cntId].</param>
        ''' <param name="mode">This parameter sets the mode for analog mode.Check the <see cref="MiraFen.FtMscLib.Enumurations.FtInputMode"> FtInputMode</see></param>
        ''' <param name="digital">Using as an Digital input.</param>
        ''' <returns>If true then successful otherwise false.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="SetFtUniConfig")> _
        Protected Shared Function SetFtUniConfig(ByVal fthdl As UInteger, ByVal devId As Integer, ByVal cntId As Integer, ByVal mode As Integer, ByVal digital As Boolean) As UInteger
        End Function

        ' BOOL  FTAPI   SetFtUniConfig(UINT32 fthdl, INT  devId, INT cntId, INT mode, BOOL digital);

        'BOOL  FTAPI  SetFtCntConfig(UINT32 fthdl, INT devId ,INT cntId, INT mode);
        ''' <summary>
        ''' Configures a counter inputs.
        ''' </summary>
        ''' <param name="fthdl">The fthdl.</param>
        ''' <param name="devId">The dev id.</param>
        ''' <param name="cntId">The counter Id.</param>
        ''' <param name="mode">If 1 Inverted, otherwise normal.</param>
        ''' <returns>If true then successful otherwise false.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="SetFtCntConfig")> _
        Protected Shared Function SetFtCntConfig(ByVal fthdl As UInteger, ByVal devId As Integer, ByVal cntId As Integer, ByVal mode As Integer) As UInteger
        End Function
        ' BOOL  FTAPI   SetFtCntConfig(UINT32 fthdl, INT  devId, INT cntId, INT mode);

        ''' <summary>
        ''' Configures class members to motors.
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <param name="devId">The device id.</param>
        ''' <param name="motorId">The motorId.</param>
        ''' <param name="status">If true will be used as  motor.otherwise as outputs.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="SetFtMotorConfig")> _
        Protected Shared Function SetFtMotorConfig(ByVal fthdl As UInteger, ByVal devId As Integer, ByVal motorId As Integer, ByVal status As Boolean) As UInteger
        End Function

        ' BOOL  FTAPI   SetFtMotorConfig(UINT32 fthdl, INT  devId, INT motorId, BOOL status);

        ''' <summary>
        ''' Stars motor execute command.
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <param name="devId">The dev id.</param>
        ''' <param name="mIdx">The main index. [0..5]</param>
        ''' <param name="duty">The duty. [0..7]</param>
        ''' <param name="mdirection">The direction of main motor.</param>
        ''' <param name="sIdx">The s index. [0..5]</param>
        ''' <param name="sDirection">The s direction of motor</param>
        ''' <param name="pulseCnt">The pulse count in unit to the Singal Counts.Supposed to be positive value.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="StartMotorExCmd")> _
        Protected Shared Function StartMotorExCmd(ByVal fthdl As UInteger, ByVal devId As Integer, ByVal mIdx As Integer, ByVal duty As Integer, ByVal mdirection As Integer, ByVal sIdx As Integer, ByVal sDirection As Integer, ByVal pulseCnt As Integer) As UInteger
        End Function
        ' BOOL  FTAPI   StartMotorExCmd(UINT32 fthdl, INT  devId,  INT mIdx, INT duty, INT mdirection, INT sIdx, INT  sDirection, INT  pulseCnt);

        ''' <summary>
        ''' Stars motor execute command.
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <param name="devId">The dev id.</param>
        ''' <param name="mIdx">The main index. [0..5]</param>
        ''' <param name="duty">The duty. [0..7]</param>
        ''' <param name="mdirection">The direction of the main motor.</param>
        ''' <param name="s1Idx">The S1 index to which the S1 motor is connected. [0..5]</param>
        ''' <param name="s1Direction">The direction of S1 motor</param>
        ''' <param name="s2Idx">The S2 index to which the S2 motor is connected.[0..5]</param>
        ''' <param name="s2Direction">The S2 direction.</param>
        ''' <param name="s3Idx">The S3 index to which the S3 motor is connected.[0..5]</param>
        ''' <param name="s3Direction">The S3 direction.</param>
        ''' <param name="pulseCnt">The pulse count in unit to the Singal Counts.Supposed to be positive value.</param>
        ''' <returns></returns>
        ''' <remarks>The pulse count in unit to the Singal Counts.Supposed to be positive value.</remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="StartMotorExCmd4")> _
        Protected Shared Function StartMotorExCmd4(ByVal fthdl As UInteger, ByVal devId As Integer, ByVal mIdx As Integer, ByVal duty As Integer, ByVal mdirection As Integer, ByVal s1Idx As Integer, ByVal s1Direction As Integer, ByVal s2Idx As Integer, ByVal s2Direction As Integer, ByVal s3Idx As Integer, ByVal s3Direction As Integer, ByVal pulseCnt As Integer) As UInteger
        End Function

        ''' <summary>
        ''' Stops a motor execution command.
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <param name="devId">The dev id.</param>
        ''' <param name="mtrId">The mtr id.</param>
        ''' <returns>if true then successful otherwise failed.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="StopMotorExCmd")> _
        Protected Shared Function StopMotorExCmd(ByVal fthdl As UInteger, ByVal devId As Integer, ByVal mtrId As Integer) As UInteger
        End Function
        ' BOOL  FTAPI   StopMotorExCmd(UINT32 fthdl, INT  devId, INT mtrIdx);

        ''' <summary>
        ''' Stops all motors execution commands.
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <param name="devId">The dev id.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="StopAllMotorExCmd")> _
        Protected Shared Function StopAllMotorExCmd(ByVal fthdl As UInteger, ByVal devId As Integer) As UInteger
        End Function
        ' BOOL  FTAPI   StopAllMotorExCmd(UINT32 fthdl, INT  devId);

        ''' <summary>
        ''' Sets a callback function which should be called when a motor reaches its destination.
        ''' </summary>
        ''' <param name="CallbackAddr">The callback address.</param>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="SetCBMotorExReached")> _
        Protected Shared Sub SetCBMotorExReached(ByVal CallbackAddr As DelegateMotorExReached)
        End Sub
        'void  FTAPI  SetCBMotorExReached(CBMotorExReached CallbackAddr);

        ''' <summary>
        ''' Resets the Main and Sub motor configuration. 
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <param name="devId">The dev id.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="ResetMotorExConfig")> _
        <System.Obsolete("Since this version 1.5")> _
        Protected Shared Function ResetMotorExConfig(ByVal fthdl As UInteger, ByVal devId As Integer) As UInteger
        End Function
        ' BOOL  FTAPI   ResetMotorExConfig(UINT32 fthdl, INT  devId);

        ' From here get/set of values with polling
        ''' <summary>
        ''' Gets the IO value.
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <param name="devId">The dev id.</param>
        ''' <param name="ioId">The io id.</param>
        ''' <param name="value">The value.</param>
        ''' <param name="overrun">The overrun value that should be equal to 0.If bigger than indicates value reached to maximum.</param>
        ''' <returns>If equal 0 then failed,positive value is successful.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="GetInIOValue")> _
        Protected Shared Function GetInIOValue(ByVal fthdl As UInteger, ByVal devId As Integer, ByVal ioId As Integer, ByRef value As Short, <MarshalAs(UnmanagedType.U4)> ByRef overrun As UInteger) As UInteger
        End Function
        ' BOOL  FTAPI   GetInIOValue(UINT32 fthdl, INT  devId, INT  ioId, short *value,UINT32 *overrun);

        ''' <summary>
        ''' Gets the in counter value.
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <param name="devId">The dev id.</param>
        ''' <param name="cntId">The counter id.</param>
        ''' <param name="count">The count.</param>
        ''' <param name="state">The state of counter.</param>
        ''' <returns>If equal 0 then failed,positive value is successful.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="GetInCounterValue")> _
        Protected Shared Function GetInCounterValue(ByVal fthdl As UInteger, ByVal devId As Integer, ByVal cntId As Integer, ByRef count As Short, ByRef state As Short) As UInteger
        End Function
        ' BOOL  FTAPI   GetInCounterValue(UINT32 fthdl, INT  devId, INT cntId, short *count, short *state);

        ''' <summary>
        ''' Gets the display button values.
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <param name="devId">The dev id.</param>
        ''' <param name="left">The left value.</param>
        ''' <param name="right">The right value.</param>
        ''' <returns>If equal 0 then failed,positive value is successful.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="GetInDisplayButtonValue")> _
        Protected Shared Function GetInDisplayButtonValue(ByVal fthdl As UInteger, ByVal devId As Integer, ByRef left As Short, ByRef right As Short) As UInteger
        End Function

        ' end get/set with polling
        'from here Funktions with callback and polling
        ''' <summary>
        '''  Sets  callback CBUniChanged.
        ''' </summary>
        ''' <param name="CallbackAddr">The callback address.</param>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="SetCBUniChanged")> _
        Protected Shared Sub SetCBUniChanged(ByVal CallbackAddr As DelegateCBUniChanged)
        End Sub
        'void  FTAPI  SetCBUniChanged(CBUniChanged CallbackAddr);
        ''' <summary>
        ''' Sets the CBMaskUniChanged mask for uni callback.
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <param name="devId">The dev id.</param>
        ''' <param name="mask">The mask.</param>
        ''' <returns>If equal 0 then failed,positive value is successful.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="SetCBMaskUniChanged")> _
        Protected Shared Function SetCBMaskUniChanged(ByVal fthdl As UInteger, ByVal devId As Integer, ByVal mask As UInteger) As UInteger
        End Function
        'BOOL  FTAPI  SetCBMaskUniChanged(UINT32 fthdl, INT devId ,UINT32 Mask);
        ''' <summary>
        ''' Gets in in CBMaskUniChanged mask for uni callback.
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <param name="devId">The dev id.</param>
        ''' <param name="mask">The mask.</param>
        ''' <returns>If equal 0 then failed,positive value is successful.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="GetCBMaskUniChanged")> _
        Protected Shared Function GetCBMaskUniChanged(ByVal fthdl As UInteger, ByVal devId As Integer, ByRef mask As UInteger) As UInteger
        End Function
        'BOOL  FTAPI  GetCBMaskUniChanged(UINT32 fthdl, INT devId ,UINT32 *Mask);

        ''' <summary>
        ''' Sets callback CBCntInChanged.
        ''' </summary>
        ''' <param name="CallbackAddr">The callback address.</param>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="SetCBCntInChanged")> _
        Protected Shared Sub SetCBCntInChanged(ByVal CallbackAddr As DelegateCBCntInChanged)
        End Sub
        'void  FTAPI  SetCBCntInChanged(CBCntInChanged CallbackAddr);
        ''' <summary>
        ''' Sets the CBMaskCntInChanged mask for counter callback..
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <param name="devId">The dev id.</param>
        ''' <param name="mask">The mask.</param>
        ''' <returns>If equal 0 then failed,positive value is successful.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="SetCBMaskCntInChanged")> _
        Protected Shared Function SetCBMaskCntInChanged(ByVal fthdl As UInteger, ByVal devId As Integer, ByVal mask As UInteger) As UInteger
        End Function
        'BOOL  FTAPI  SetCBMaskCntInChanged(UINT32 fthdl, INT devId ,UINT32 Mask);
        ''' <summary>
        ''' Gets the CBMaskCntInChanged mask for counter callback.
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <param name="devId">The dev id.</param>
        ''' <param name="mask">The mask.</param>
        ''' <returns>If equal 0 then failed,positive value is successful.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="GetCBMaskCntInChanged")> _
        Protected Shared Function GetCBMaskCntInChanged(ByVal fthdl As UInteger, ByVal devId As Integer, ByRef mask As UInteger) As UInteger
        End Function
        'BOOL  FTAPI  GetCBMaskCntInChanged(UINT32 fthdl, INT devId ,UINT32 *Mask);

        ''' <summary>
        ''' Sets callback CBCounterChanged
        ''' </summary>
        ''' <param name="CallbackAddr">The callback address.</param>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="SetCBCounterChanged")> _
        Protected Shared Sub SetCBCounterChanged(ByVal CallbackAddr As DelegateCBCounterChanged)
        End Sub
        'void  FTAPI  SetCBCounterChanged(CBCounterChanged CallbackAddr);
        ''' <summary>
        ''' Sets the CBMaskCounterChanged mask for exp. counter callback..
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <param name="devId">The dev id.</param>
        ''' <param name="mask">The mask.</param>
        ''' <returns>If equal 0 then failed,positive value is successful.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="SetCBMaskCounterChanged")> _
        Protected Shared Function SetCBMaskCounterChanged(ByVal fthdl As UInteger, ByVal devId As Integer, ByVal mask As UInteger) As UInteger
        End Function
        'BOOL  FTAPI  SetCBMaskCounterChanged(UINT32 fthdl, INT devId ,UINT32 Mask);

        ''' <summary>
        ''' Gets the CBMaskCounterChanged mask for exp counter callback.
        ''' </summary>
        ''' <param name="fthdl">The handle.</param>
        ''' <param name="devId">The dev id.</param>
        ''' <param name="mask">The mask.</param>
        ''' <returns>If equal 0 then failed,positive value is successful.</returns>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="GetCBMaskCounterChanged")> _
        Protected Shared Function GetCBMaskCounterChanged(ByVal fthdl As UInteger, ByVal devId As Integer, ByRef mask As UInteger) As UInteger
        End Function
        'BOOL  FTAPI  GetCBMaskCounterChanged(UINT32 fthdl, INT devId ,UINT32 *Mask);

        ''' <summary>
        ''' Sets callback CBButtonChanged
        ''' </summary>
        ''' <param name="CallbackAddr">The callback adress.</param>
        ''' <remarks></remarks>
        <DllImport(dllPath, CallingConvention:=CallingConvention.Cdecl, SetLastError:=False, EntryPoint:="SetCBButtonChanged")> _
        Protected Shared Sub SetCBButtonChanged(ByVal CallbackAddr As DelegateCBButtonChanged)
        End Sub
        'void  FTAPI  SetCBButtonChanged(CBButtonChanged CallbackAddr);

    End Class
End Namespace
