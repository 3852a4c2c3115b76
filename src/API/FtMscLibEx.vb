' Wraps the static calls of FtMscLibExBase in an instance API that supplies the connection handle
' itself and turns failing status codes into FtMscLibException with an English message from
' ftxGetLibErrorString. The expected call order is: the constructor makes sure the library is
' initialized, OpenConnection stores a handle, StartTransferArea starts the transfer and registers
' six callback delegates, then StopTransferArea and CloseConnection undo those steps. Each
' registered callback turns its raw arguments into an EventArgs object and raises a matching
' public event. The handle lives in a Shared field, so every instance works on the same single
' connection. The Enable/IsEnabled helpers read, edit or test one bit of a device's callback
' masks.
Imports MiraFen.FtMscLib.Enumurations
Imports System.Runtime.InteropServices
Imports MiraFen.FtMscLib.Events
Imports System.Text
Imports MiraFen.FtMscLib.Exception
Imports System.Windows.Forms

Namespace API

Public Class FtMscLibEx
    Inherits FtMscLibExBase

    ''' <summary>
    ''' Shared handle of the one open connection for all instances; zero means no connection, which
    ''' OpenConnection requires before opening and CloseConnection sets again after a successful
    ''' close.
    ''' </summary>
    Private Shared fthdl As UInt32 = 0

    ''' <summary>
    ''' Exposes the shared handle read-only, so callers can see whether a connection is open without
    ''' being able to change it.
    ''' </summary>
    Public ReadOnly Property _FtHdl As UInt32
        Get
            Return fthdl
        End Get
    End Property

    ''' <summary>
    ''' Each delegate is built once per instance and kept in a field, so the same object stays
    ''' reachable for as long as it is registered. A delegate created inline in the SetCB call could
    ''' be collected while the library still holds it for callbacks.
    ''' </summary>
    Private addr_OnInputChanged As New FtMscLibExBase.DelegateCBUniChanged(AddressOf OnInputChangedCB)
    Private addr_OnMotorReached As New FtMscLibExBase.DelegateMotorExReached(AddressOf OnMotorExReachedCB)
    Private addr_OnButtonChanged As New FtMscLibExBase.DelegateCBButtonChanged(AddressOf OnButtonChangedCB)
    Private addr_OnCounterChanged As New FtMscLibExBase.DelegateCBCounterChanged(AddressOf OnCounterChangedCB)
    Private addr_OnCntInputChanged As New FtMscLibExBase.DelegateCBCntInChanged(AddressOf OnCntInputChangedCB)
    Private addr_OnCounterResetted As New FtMscLibExBase.DelegateCounterResetted(AddressOf OnCounterResettedCB)


    ''' <summary>
    ''' Initializes the library only when ftxIsLibInit does not already report the fixed status code
    ''' compared here. This lets several instances be created without initializing twice. On any
    ''' failure the constructor throws, so a FtMscLibEx object always exists with the library ready.
    ''' </summary>
    Sub New()
        ' ---------- Initialize the dll -----------

        Dim str As New StringBuilder(45)

        ' Starts at zero so that when initialization is skipped, the later check sees the value
        ' zero rather than an init result.
        Dim ftErr As UInt32 = 0
        ' Open the dll if it is not open yet
        If Me.ftxIsLibInit() <> &HE0001286UI Then ftErr = Me.ftxInitLib()
        ' The message is fetched before the check and is only used if the check fails.
        ftxGetLibErrorString(ftErr, EC_LNG_CHART.EN_ENGLISH, str, 45)

        ' Compares against the library's no-error code. When initialization was skipped, ftErr is
        ' still zero here.
        If ftErr <> FtError.FTERR_NO_ERROR Then
            Throw New FtMscLibException("Error constructor: Cann't open lib dll, reason= " + str.ToString)
        End If

    End Sub

    ''' <summary>
    ''' Opens a connection by port name and stores its handle in the shared fthdl. It returns True
    ''' on success and throws FtMscLibException otherwise, so it never returns False. Because fthdl
    ''' is Shared, a second open from any instance throws until CloseConnection has reset the
    ''' handle.
    ''' </summary>
    Public Function OpenConnection(ByVal comDev As String) As Boolean
        ' Open a non existent connection
        ' Can not open a connection if the same connection is already open

        Dim ftErr As UInt32
        Dim str As New StringBuilder(45)

        ftxGetLibErrorString(Me.ftxIsLibInit(), EC_LNG_CHART.EN_ENGLISH, str, 45)
        ' A second fixed status code from ftxIsLibInit is treated as "not initialized" and stops
        ' the open before any device call.
        If Me.ftxIsLibInit() = &HE0001287UI Then
            Throw New FtMscLibException("Error:OpenConnection, lib.dll is not initialized.")
        End If

        ' A non-zero handle means some instance already holds the connection, so the open is
        ' refused rather than replacing the handle.
        If fthdl <> 0 Then
            Throw New FtMscLibException("Error:OpenConnection, Connection exist already, closed it before opening a new one. ")
        End If

        ' The port name is passed with the baud rate 38400, and the library reports its status
        ' through the ByRef ftErr. The returned handle is written to the shared field before that
        ' status is checked.
        fthdl = Me.ftxOpenComDevice(comDev, 38400, ftErr)
        ' handle translation errCode 
        ftxGetLibErrorString(ftErr, EC_LNG_CHART.EN_ENGLISH, str, 45)

        If ftErr <> FtError.FTERR_NO_ERROR Then
            Throw New FtMscLibException("Error:OpenConnection, Can not connect with " + comDev + "; " + str.ToString)

        End If
        Return True

    End Function


    ''' <summary>
    ''' Closes the shared connection and resets fthdl to zero so that OpenConnection can be called
    ''' again. It returns True or throws.
    ''' </summary>
    Public Function CloseConnection() As Boolean

        ' Close a existent connection

        Dim str As New StringBuilder(45)
        Dim ftErr As UInt32

        ' That a connection is open must be tested before close it
        If fthdl = 0 Then
            ' A zero handle means nothing is open, so this throws instead of asking the library to
            ' close handle zero.
            Throw New FtMscLibException("Error:CloseConnection; No Connection to close available")
        End If

        ftErr = FtMscLibExBase.ftxCloseDevice(fthdl)
        ftxGetLibErrorString(ftErr, EC_LNG_CHART.EN_ENGLISH, str, 45)
        ' On failure this throws before the reset below, so fthdl keeps its value and a later
        ' CloseConnection can try again.
        If ftErr <> FtError.FTERR_NO_ERROR Then
            Throw New FtMscLibException("Error:CloseConnection, " + str.ToString)
        End If
        fthdl = 0

        Return True

    End Function

    ''' <summary>
    ''' Starts the transfer for the open connection, then registers this class's six handlers so
    ''' device changes come back as .NET events. The handle is checked with the library's
    ''' ftxIsHandleValid rather than only tested for zero. The callbacks are registered only after
    ''' the start succeeded, so a failed start leaves no handlers registered.
    ''' </summary>
    Public Function StartTransferArea() As Boolean

        Dim ftErr As UInt32
        Dim str As New StringBuilder(45)

        If FtMscLibExBase.ftxIsHandleValid(fthdl) <> FtError.FTERR_NO_ERROR Then
            Throw New FtMscLibException("Error:StartTransferArea, no Connection available")
        End If

        ftErr = FtMscLibExBase.ftxStartTransferArea(fthdl)
        ftxGetLibErrorString(ftErr, EC_LNG_CHART.EN_ENGLISH, str, 45)
        If ftErr <> FtError.FTERR_NO_ERROR Then
            Throw New FtMscLibException("Error:StartTransferArea, " + str.ToString)
        End If

        ' Registers each private delegate field through the Protected setters. Any exception from
        ' a setter goes to the caller, and handlers registered before it stay registered.
        Try
            SetCBUniChanged(addr_OnInputChanged)
            SetCBMotorExReached(addr_OnMotorReached)
            SetCBButtonChanged(addr_OnButtonChanged)
            SetCBCounterChanged(addr_OnCounterChanged)
            SetCBCntInChanged(addr_OnCntInputChanged)
            SetCBCounterResetted(addr_OnCounterResetted)
        Catch ex As System.Exception
            Throw ex
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Stops the transfer on a valid handle and throws on any error. It does not unregister the
    ''' callbacks set by StartTransferArea, and it leaves the connection open.
    ''' </summary>
    Public Function StopTransferArea() As Boolean

        Dim ftErr As UInt32
        Dim str As New StringBuilder(45)

        If FtMscLibExBase.ftxIsHandleValid(fthdl) <> FtError.FTERR_NO_ERROR Then
            Throw New FtMscLibException("Error:StopTransferArea, no Connection available")

        End If

        ftErr = FtMscLibExBase.ftxStopTransferArea(fthdl)
        ftxGetLibErrorString(ftErr, EC_LNG_CHART.EN_ENGLISH, str, 45)
        If ftErr <> FtError.FTERR_NO_ERROR Then
            Throw New FtMscLibException("Error:StopTransferArea, " + str.ToString)
        End If

        Return True

    End Function


    ''' <summary>
    ''' Writes a plain-text report to the given TextBox: first the message for the ftxInitLib
    ''' result, then one line per USB port and one per Bluetooth port. A port's line is either its
    ''' name or its error text. Each port type is counted with ftxGetAvailableComPorts and then
    ''' listed by index with ftxEnumComPorts. The function always returns FTERR_NO_ERROR, because
    ''' failures appear only as text in the box.
    ''' </summary>
    Public Function GetDeviceInfo(txtInfo As TextBox) As UInt32
        Dim str As New StringBuilder(45)
        Dim strIN As New StringBuilder(45)

        Dim cntComPorts As UInt32

        ' get the available connections
        Dim ftErr As UInt32 = ftxInitLib()

        ftxGetLibErrorString(ftErr, EC_LNG_CHART.EN_ENGLISH, str, 40)
        txtInfo.AppendText(str.ToString + vbCrLf)

        ' USB devices
        cntComPorts = ftxGetAvailableComPorts(EN_COM_PORT_TYPES.USB)
        ' cntComPorts is UInt32 and 1 is Integer, so the subtraction is done in Long. With zero
        ' ports the bound is -1 and the loop body does not run, instead of wrapping to a huge
        ' unsigned value.
        For ii As Integer = 0 To cntComPorts - 1
            ftErr = Me.ftxIsLibInit()

            strIN = New StringBuilder(100)
            str = New StringBuilder(100)
            ' Fresh 100-character builders are made on each pass so no earlier port name or
            ' message is carried over. The index goes to ftxEnumComPorts as the port number within
            ' the count just read.
            ftErr = ftxEnumComPorts(ii, strIN, 100)
            ' A result below 100 is taken as success and strIN holds the port name. Any other
            ' result is passed to ftxGetLibErrorString as an error code.
            If ftErr < 100 Then
                txtInfo.AppendText("USB connection found " & strIN.ToString & vbCrLf)

            Else
                ftxGetLibErrorString(ftErr, EC_LNG_CHART.EN_ENGLISH, str, 40)
                txtInfo.AppendText(str.ToString + vbCrLf)
            End If


        Next

        ' BT devices
        cntComPorts = ftxGetAvailableComPorts(EN_COM_PORT_TYPES.BT)
        ' Same enumeration as the USB loop, now over the count returned for Bluetooth ports.
        For ii As Integer = 0 To cntComPorts - 1

            strIN = New StringBuilder(100)
            str = New StringBuilder(100)
            ftErr = ftxEnumComPorts(ii, strIN, 100)
            If ftErr < 100 Then
                txtInfo.AppendText("BT connection found " & strIN.ToString & vbCrLf)

            Else
                ftxGetLibErrorString(ftErr, EC_LNG_CHART.EN_ENGLISH, str, 40)
                txtInfo.AppendText(str.ToString + vbCrLf)
            End If


        Next

        Return FtError.FTERR_NO_ERROR

    End Function
#Region "library functions"
    ''' <summary>
    ''' The members from here on are mostly thin pass-throughs. Those that act on the connection add
    ''' the shared fthdl themselves, so callers never handle the raw handle.
    ''' </summary>
    Overloads Public Function ftxGetLibVersion() As UInt32
        Return FtMscLibExBase.ftxGetLibVersion()
    End Function
    Overloads Public Function ftxGetLibVersionStr(ByVal buff As StringBuilder, ByVal maxLen As UInt32) As UInt32
        Return FtMscLibExBase.ftxGetLibVersionStr(buff, maxLen)
    End Function
    Overloads Public Function ftxInitLib() As UInt32
        Return FtMscLibExBase.ftxInitLib()
    End Function
    Overloads Public Function ftxCloseLib() As UInt32
        Return FtMscLibExBase.ftxCloseLib()
    End Function

    Overloads Public Function ftxIsLibInit() As UInt32
        Return FtMscLibExBase.ftxIsLibInit()
    End Function
#End Region

#Region "device connection functions"

    ''' <summary>
    ''' Opens a connection by port number instead of by name. Unlike OpenConnection, it neither
    ''' stores the returned handle in fthdl nor checks for an existing connection.
    ''' </summary>
    Overloads Public Function ftxOpenComDeviceNr(ByVal port As UInt32, ByVal baudr As UInt32, ByRef FTerror As UInt32) As UInt32
        Return FtMscLibExBase.ftxOpenComDeviceNr(port, baudr, FTerror)
    End Function
    Overloads Public Function ftxOpenComDevice(ByVal comStr As String, ByVal baudr As UInt32, ByRef FTerror As UInt32) As UInt32
        Return FtMscLibExBase.ftxOpenComDevice(comStr, baudr, FTerror)
    End Function
    ''' <summary>
    ''' Closes the shared handle directly but leaves fthdl unchanged. After this, OpenConnection
    ''' still sees a non-zero handle and refuses to open until CloseConnection resets it.
    ''' </summary>
    Overloads Public Function ftxCloseDevice() As UInt32
        Return FtMscLibExBase.ftxCloseDevice(fthdl)
    End Function
    Overloads Public Function ftxCloseAllDevices() As UInt32
        Return FtMscLibExBase.ftxCloseAllDevices()
    End Function
    Overloads Public Function ftxIsHandleValid() As UInt32
        Return FtMscLibExBase.ftxIsHandleValid(fthdl)
    End Function
    Overloads Public Function GetComStatus() As UInt32
        Return FtMscLibExBase.GetComStatus(fthdl)
    End Function
#End Region

#Region "COM-Port related Enumartions & status"
    Overloads Public Function ftxGetAvailableComPorts(ByVal selectMode As Int32) As UInt32
        Return FtMscLibExBase.ftxGetAvailableComPorts(selectMode)
    End Function
    Overloads Public Function ftxEnumComPorts(ByVal idx As UInt32, ByVal comstr As StringBuilder, ByVal len As UInt32) As UInt32
        Return FtMscLibExBase.ftxEnumComPorts(idx, comstr, len)
    End Function
#End Region

#Region "helper functions"
    ''' <summary>
    ''' Shared, so it can be called without an instance; the constructor and the connection methods
    ''' use it to turn status codes into text. maxLen should not exceed the capacity of buff.
    ''' </summary>
    Overloads Public Shared Function ftxGetLibErrorString(ByVal errCode As UInt32, ByVal typ As UInt32, ByVal buff As StringBuilder, ByVal maxLen As UInt32) As UInt32
        Return FtMscLibExBase.ftxGetLibErrorString(errCode, typ, buff, maxLen)
    End Function

#End Region

#Region "generic device functions"
    Overloads Public Function ftxGetManufacturerStrg(ByVal buff As StringBuilder, ByVal maxLen As UInt32) As UInt32
        Return FtMscLibExBase.ftxGetManufacturerStrg(fthdl, buff, maxLen)
    End Function
    Overloads Public Function ftxGetShortNameStrg(ByVal buff As StringBuilder, ByVal maxLen As UInt32) As UInt32
        Return FtMscLibExBase.ftxGetShortNameStrg(fthdl, buff, maxLen)
    End Function
    Overloads Public Function ftxGetLongNameStrg(ByVal buff As StringBuilder, ByVal maxLen As UInt32) As UInt32
        Return FtMscLibExBase.ftxGetLongNameStrg(fthdl, buff, maxLen)
    End Function
    Overloads Public Function ftxGetFirmwareStrg(ByVal buff As StringBuilder, ByVal maxLen As UInt32) As UInt32
        Return FtMscLibExBase.ftxGetFirmwareStrg(fthdl, buff, maxLen)
    End Function
    Overloads Public Function ftxGetSerialNrStrg(ByVal buff As StringBuilder, ByVal maxLen As UInt32) As UInt32
        Return FtMscLibExBase.ftxGetSerialNrStrg(fthdl, buff, maxLen)
    End Function

#End Region

#Region "device related functions"
    Overloads Public Function GetRoboTxDevName(ByVal devId As FtDeviceID, ByVal buff As StringBuilder, ByVal maxLen As UInt32) As UInt32
        Return FtMscLibExBase.GetRoboTxDevName(fthdl, devId, buff, maxLen)
    End Function
    Overloads Public Function GetRoboTxFwStr(ByVal devId As FtDeviceID, ByVal buff As StringBuilder, ByVal maxLen As UInt32) As UInt32
        Return FtMscLibExBase.GetRoboTxFwStr(fthdl, devId, buff, maxLen)
    End Function

    Overloads Public Function GetRoboTxFwVal(ByVal devId As FtDeviceID, ByRef version As UInt32) As UInt32
        Return FtMscLibExBase.GetRoboTxFwVal(fthdl, devId, version)
    End Function

    Overloads Public Function GetRoboTxHwStr(ByVal devId As FtDeviceID, ByVal buff As StringBuilder, ByVal maxLen As UInt32) As UInt32
        Return FtMscLibExBase.GetRoboTxHwStr(fthdl, devId, buff, maxLen)
    End Function
    Overloads Public Function GetRoboTxSerialStr(ByVal devId As FtDeviceID, ByVal buff As StringBuilder, ByVal maxLen As UInt32) As UInt32
        Return FtMscLibExBase.GetRoboTxSerialStr(fthdl, devId, buff, maxLen)
    End Function
    Overloads Public Function GetRoboTxDllStr(ByVal devId As FtDeviceID, ByVal buff As StringBuilder, ByVal maxLen As UInt32) As UInt32
        Return FtMscLibExBase.GetRoboTxDllStr(fthdl, devId, buff, maxLen)
    End Function

#End Region


#Region "start/stop transfer area"
    ''' <summary>
    ''' Raw start and stop calls. Unlike StartTransferArea and StopTransferArea, they return the
    ''' status code instead of throwing, and the start does not register the callbacks.
    ''' </summary>
    Overloads Public Function ftxStartTransferArea() As UInt32
        Return FtMscLibExBase.ftxStartTransferArea(fthdl)
    End Function
    Overloads Public Function ftxStopTransferArea() As UInt32
        Return FtMscLibExBase.ftxStopTransferArea(fthdl)
    End Function
    Overloads Public Function ftxIsTransferActiv() As UInt32
        Return FtMscLibExBase.ftxIsTransferActiv(fthdl)

    End Function
#End Region

#Region "counter reset"
    ''' <summary>
    ''' Only starts the reset. OnCounterResetted is raised through the callback registered by
    ''' StartTransferArea.
    ''' </summary>
    Overloads Function StartCounterReset(ByVal devId As FtDeviceID, ByVal cntId As FtFastCounterInput) As UInt32
        Return FtMscLibExBase.StartCounterReset(fthdl, devId, cntId)
    End Function

    ''' <summary>
    ''' This has no access modifier, so it is Public, unlike the other callback setters, which are
    ''' Protected.
    ''' </summary>
    Overloads Sub SetCBCounterResetted(ByVal CallbackAddr As FtMscLibExBase.DelegateCounterResetted)
        FtMscLibExBase.SetCBCounterResetted(CallbackAddr)
    End Sub

#End Region

#Region "set output motor values"
    ''' <summary>
    ''' Passes the duty values and brake flag, with the device and motor ids, to the library
    ''' unchanged; no range checks happen here.
    ''' </summary>
    Overloads Public Function SetOutMotorValues(ByVal devId As FtDeviceID, ByVal motorId As FtMotor, ByVal duty_p As Int32, ByVal duty_m As Int32, ByVal brake As Boolean) As UInt32
        Return FtMscLibExBase.SetOutMotorValues(fthdl, devId, motorId, duty_p, duty_m, brake)
    End Function
    Overloads Public Function SetOutPwmValues(ByVal devId As FtDeviceID, ByVal outId As FtOutput, ByVal duty As Int32) As UInt32
        Return FtMscLibExBase.SetOutPwmValues(fthdl, devId, outId, duty)
    End Function

    ' Config Input/Motor/Counter
    Overloads Public Function SetFtUniConfig(ByVal devId As FtDeviceID, ByVal ioId As FtInput, ByVal mode As FtInputMode, ByVal digital As Boolean) As UInt32
        Return FtMscLibExBase.SetFtUniConfig(fthdl, devId, ioId, mode, digital)
    End Function
    Overloads Public Function SetFtCntConfig(ByVal devId As FtDeviceID, ByVal cntId As FtFastCounterInput, ByVal mode As FtCntMode) As UInt32
        Return FtMscLibExBase.SetFtCntConfig(fthdl, devId, cntId, mode)
    End Function
    Overloads Public Function SetFtMotorConfig(ByVal devId As FtDeviceID, ByVal motorId As FtMotor, ByVal status As Boolean) As UInt32
        Return FtMscLibExBase.SetFtMotorConfig(fthdl, devId, motorId, status)
    End Function

#End Region

#Region "set motors with counters (count steps)"
    ''' <summary>
    ''' The pulse count is passed through unchanged. OnMotorExReached is raised through the callback
    ''' registered by StartTransferArea.
    ''' </summary>
    Overloads Public Function StartMotorExCmd(ByVal devId As FtDeviceID, ByVal mIdx As FtMotor, ByVal duty As Int32, ByVal mdirection As FtMotorDirection, ByVal sIdx As FtMotor, ByVal sDirection As FtMotorDirection, ByVal pulseCnt As Int32) As UInt32
        Return FtMscLibExBase.StartMotorExCmd(fthdl, devId, mIdx, duty, mdirection, sIdx, sDirection, pulseCnt)
    End Function

    ''' <summary>
    ''' Takes a driving motor plus three other motors, each with its own direction, sharing one duty
    ''' value and pulse count.
    ''' </summary>
    Overloads Public Function StartMotorExCmd4(ByVal devId As FtDeviceID, ByVal mIdx As FtMotor, ByVal duty As Int32, ByVal mdirection As FtMotorDirection, ByVal s1Idx As FtMotor, ByVal s1Direction As FtMotorDirection, ByVal s2Idx As FtMotor, ByVal s2Direction As FtMotorDirection, ByVal s3Idx As FtMotor, ByVal s3Direction As FtMotorDirection, ByVal pulseCnt As Int32) As UInt32
        Return FtMscLibExBase.StartMotorExCmd4(fthdl, devId, mIdx, duty, mdirection, s1Idx, s1Direction, s2Idx, s2Direction, s3Idx, s3Direction, pulseCnt)
    End Function


    Overloads Public Function StopMotorExCmd(ByVal devId As FtDeviceID, ByVal mtrId As FtMotor) As UInt32
        Return FtMscLibExBase.StopMotorExCmd(fthdl, devId, mtrId)

    End Function
    Overloads Public Function StopAllMotorExCmd(ByVal devId As FtDeviceID) As UInt32
        Return FtMscLibExBase.StopAllMotorExCmd(fthdl, devId)
    End Function

    ''' <summary>
    ''' Protected, so only this class and subclasses can replace the handler that StartTransferArea
    ''' registers.
    ''' </summary>
    Overloads Protected Sub SetCBMotorExReached(ByVal CallbackAddr As FtMscLibExBase.DelegateMotorExReached)
        FtMscLibExBase.SetCBMotorExReached(CallbackAddr)
    End Sub

    <Obsolete("Not available since 1.5")> _
    Overloads Public Function ResetMotorExConfig(ByVal devId As FtDeviceID) As UInt32
        Return FtMscLibExBase.ResetMotorExConfig(fthdl, devId)
    End Function
#End Region

#Region "get Input IO-values"
    ''' <summary>
    ''' Results come back through the ByRef value and overrun arguments, while the return value is
    ''' the library status code.
    ''' </summary>
    Overloads Public Function GetInIOValue(ByVal devId As FtDeviceID, ByVal ioId As FtInput, ByRef value As Int16, ByRef overrun As UInt32) As UInt32
        Return FtMscLibExBase.GetInIOValue(fthdl, devId, ioId, value, overrun)
    End Function

    Overloads Public Function GetInCounterValue(ByVal devId As FtDeviceID, ByVal cntId As FtFastCounterInput, ByRef count As Int16, ByRef state As Int16) As UInt32
        Return FtMscLibExBase.GetInCounterValue(fthdl, devId, cntId, count, state)
    End Function
    Overloads Public Function GetInDisplayButtonValue(ByVal devId As FtDeviceID, ByRef left As Int16, ByRef right As Int16) As UInt32
        Return FtMscLibExBase.GetInDisplayButtonValue(fthdl, devId, left, right)
    End Function

#End Region

#Region "user callback function; used to register user functions to ftMscLibEx.dll"
    ' use by user registration to get input changed events if the area transfer is used
    Overloads Protected Sub SetCBUniChanged(ByVal CallbackAddr As FtMscLibExBase.DelegateCBUniChanged)
        ' Protected like the other callback setters, so outside callers get changes only through
        ' the OnInputChanged event.
        FtMscLibExBase.SetCBUniChanged(CallbackAddr)
    End Sub

    ''' <summary>
    ''' Replaces the whole input mask for the device. Bit n-1 stands for input In, as
    ''' EnableCBMaskUniChanged shows.
    ''' </summary>
    Overloads Public Function SetCBMaskUniChanged(ByVal devId As FtDeviceID, ByVal mask As UInt32) As UInt32
        Return FtMscLibExBase.SetCBMaskUniChanged(fthdl, devId, mask)
    End Function

    ''' <summary>
    ''' Reads the device's current mask, sets or clears one bit for the chosen input, and writes the
    ''' whole mask back, so the other inputs keep their settings. For example, mask &amp;H05 with I2
    ''' enabled gives &amp;H05 Or &amp;H02 = &amp;H07, and disabling I1 then gives &amp;H07 And
    ''' &amp;HFFFFFFFE = &amp;H06. An input outside I1 to I8 matches no case, and the mask is
    ''' written back unchanged.
    ''' </summary>
    Overloads Public Function EnableCBMaskUniChanged(ByVal devId As FtDeviceID, ByVal inputIndex As FtInput, ByVal enable As Boolean) As UInt32
        Dim mask As UInt32
        FtMscLibExBase.GetCBMaskUniChanged(fthdl, devId, mask)
        Select Case inputIndex
            Case FtInput.I1
                If enable Then
                    mask = mask Or &H1UI
                Else
                    ' Each clearing constant is the bitwise complement of the bit set in the
                    ' matching enable branch, so only that one bit is cleared.
                    mask = mask And &HFFFFFFFEUI
                End If
            Case FtInput.I2
                If enable Then
                    mask = mask Or &H2UI
                Else
                    mask = mask And &HFFFFFFFDUI
                End If
            Case FtInput.I3
                If enable Then
                    mask = mask Or &H4UI
                Else
                    mask = mask And &HFFFFFFFBUI
                End If
            Case FtInput.I4
                If enable Then
                    mask = mask Or &H8UI
                Else
                    mask = mask And &HFFFFFFF7UI
                End If
            Case FtInput.I5
                If enable Then
                    mask = mask Or &H10UI
                Else
                    mask = mask And &HFFFFFFEFUI
                End If
            Case FtInput.I6
                If enable Then
                    mask = mask Or &H20UI
                Else
                    mask = mask And &HFFFFFFDFUI
                End If
            Case FtInput.I7
                If enable Then
                    mask = mask Or &H40UI
                Else
                    mask = mask And &HFFFFFFBFUI
                End If
            Case FtInput.I8
                If enable Then
                    mask = mask Or &H80UI
                Else
                    mask = mask And &HFFFFFF7FUI
                End If
        End Select

        Return FtMscLibExBase.SetCBMaskUniChanged(fthdl, devId, mask)
    End Function

    ''' <summary>
    ''' Reads the current mask and tests the bit that EnableCBMaskUniChanged uses for the input. For
    ''' example, mask &amp;H06 gives True for I2 and False for I1. Inputs outside I1 to I8 return
    ''' False.
    ''' </summary>
    Overloads Public Function IsCBMaskUniChangedEnabled(ByVal devId As FtDeviceID, ByVal inputIndex As FtInput) As Boolean
        Dim retVal As Boolean = False
        Dim mask As UInt32
        FtMscLibExBase.GetCBMaskUniChanged(fthdl, devId, mask)
        Select Case inputIndex
            Case FtInput.I1
                retVal = (mask And &H1UI) <> 0
            Case FtInput.I2
                retVal = (mask And &H2UI) <> 0
            Case FtInput.I3
                retVal = (mask And &H4UI) <> 0
            Case FtInput.I4
                retVal = (mask And &H8UI) <> 0
            Case FtInput.I5
                retVal = (mask And &H10UI) <> 0
            Case FtInput.I6
                retVal = (mask And &H20UI) <> 0
            Case FtInput.I7
                retVal = (mask And &H40UI) <> 0
            Case FtInput.I8
                retVal = (mask And &H80UI) <> 0
        End Select

        Return retVal
    End Function
    Overloads Public Function GetCBMaskUniChanged(ByVal devId As FtDeviceID, ByRef mask As UInt32) As UInt32
        Return FtMscLibExBase.GetCBMaskUniChanged(fthdl, devId, mask)
    End Function

    Overloads Protected Sub SetCBCntInChanged(ByVal CallbackAddr As FtMscLibExBase.DelegateCBCntInChanged)
        FtMscLibExBase.SetCBCntInChanged(CallbackAddr)
    End Sub

    Overloads Public Function SetCBMaskCntInChanged(ByVal devId As FtDeviceID, ByVal mask As UInt32) As UInt32
        Return FtMscLibExBase.SetCBMaskCntInChanged(fthdl, devId, mask)
    End Function
    ''' <summary>
    ''' Same read, edit and write-back as EnableCBMaskUniChanged, but on the counter-input mask and
    ''' only for C1 to C4, which map to bits &amp;H1 to &amp;H8. For example, mask &amp;H0F with C3
    ''' disabled gives &amp;H0B.
    ''' </summary>
    Overloads Public Function EnableCBMaskCntInChanged(ByVal devId As FtDeviceID, ByVal counterIndex As FtFastCounterInput, ByVal enable As Boolean) As UInt32
        Dim mask As UInt32
        FtMscLibExBase.GetCBMaskCntInChanged(fthdl, devId, mask)
        Select Case counterIndex
            Case FtFastCounterInput.C1
                If enable Then
                    mask = mask Or &H1UI
                Else
                    mask = mask And &HFFFFFFFEUI
                End If
            Case FtFastCounterInput.C2
                If enable Then
                    mask = mask Or &H2UI
                Else
                    mask = mask And &HFFFFFFFDUI
                End If
            Case FtFastCounterInput.C3
                If enable Then
                    mask = mask Or &H4UI
                Else
                    mask = mask And &HFFFFFFFBUI
                End If
            Case FtFastCounterInput.C4
                If enable Then
                    mask = mask Or &H8UI
                Else
                    mask = mask And &HFFFFFFF7UI
                End If
        End Select

        Return FtMscLibExBase.SetCBMaskCntInChanged(fthdl, devId, mask)

    End Function
    ''' <summary>
    ''' Tests the bit that EnableCBMaskCntInChanged uses for the counter. A counter outside C1 to C4
    ''' gives False.
    ''' </summary>
    Overloads Public Function IsCBMaskCntInChangedEnabled(ByVal devId As FtDeviceID, ByVal counterIndex As FtFastCounterInput) As Boolean
        Dim retVal As Boolean = False
        Dim mask As UInt32
        FtMscLibExBase.GetCBMaskCntInChanged(fthdl, devId, mask)
        Select Case counterIndex
            Case FtFastCounterInput.C1
                retVal = (mask And &H1UI) <> 0
            Case FtFastCounterInput.C2
                retVal = (mask And &H2UI) <> 0
            Case FtFastCounterInput.C3
                retVal = (mask And &H4UI) <> 0
            Case FtFastCounterInput.C4
                retVal = (mask And &H8UI) <> 0
        End Select

        Return retVal
    End Function
    Overloads Public Function GetCBMaskCntInChanged(ByVal devId As FtDeviceID, ByRef mask As UInt32) As UInt32
        Return FtMscLibExBase.GetCBMaskCntInChanged(fthdl, devId, mask)
    End Function

    Overloads Protected Sub SetCBCounterChanged(ByVal CallbackAddr As FtMscLibExBase.DelegateCBCounterChanged)
        FtMscLibExBase.SetCBCounterChanged(CallbackAddr)
    End Sub

    Overloads Public Function SetCBMaskCounterChanged(ByVal devId As FtDeviceID, ByVal mask As UInt32) As UInt32
        Return FtMscLibExBase.SetCBMaskCounterChanged(fthdl, devId, mask)
    End Function
    Overloads Public Function GetCBMaskCounterChanged(ByVal devId As FtDeviceID, ByRef mask As UInt32) As UInt32
        Return FtMscLibExBase.GetCBMaskCounterChanged(fthdl, devId, mask)
    End Function
    ''' <summary>
    ''' Read, edit and write-back of one bit in the counter-changed mask, with the same C1 to C4 to
    ''' &amp;H1 to &amp;H8 mapping as the counter-input mask. This mask is separate from that one,
    ''' so enabling a counter here does not change it there.
    ''' </summary>
    Overloads Public Function EnableCBMaskCounterChanged(ByVal devId As FtDeviceID, ByVal counterIndex As FtFastCounterInput, ByVal enable As Boolean) As UInt32
        Dim mask As UInt32
        FtMscLibExBase.GetCBMaskCounterChanged(fthdl, devId, mask)
        Select Case counterIndex
            Case FtFastCounterInput.C1
                If enable Then
                    mask = mask Or &H1UI
                Else
                    mask = mask And &HFFFFFFFEUI
                End If
            Case FtFastCounterInput.C2
                If enable Then
                    mask = mask Or &H2UI
                Else
                    mask = mask And &HFFFFFFFDUI
                End If
            Case FtFastCounterInput.C3
                If enable Then
                    mask = mask Or &H4UI
                Else
                    mask = mask And &HFFFFFFFBUI
                End If
            Case FtFastCounterInput.C4
                If enable Then
                    mask = mask Or &H8UI
                Else
                    mask = mask And &HFFFFFFF7UI
                End If
        End Select

        Return FtMscLibExBase.SetCBMaskCounterChanged(fthdl, devId, mask)
    End Function
    ''' <summary>
    ''' Tests the counter-changed mask bit for the counter. For example, mask &amp;H08 gives True
    ''' only for C4.
    ''' </summary>
    Overloads Public Function IsCBMaskCounterChangedEnabled(ByVal devId As FtDeviceID, ByVal counterIndex As FtFastCounterInput) As Boolean
        Dim retVal As Boolean = False
        Dim mask As UInt32
        FtMscLibExBase.GetCBMaskCounterChanged(fthdl, devId, mask)
        Select Case counterIndex
            Case FtFastCounterInput.C1
                retVal = (mask And &H1UI) <> 0
            Case FtFastCounterInput.C2
                retVal = (mask And &H2UI) <> 0
            Case FtFastCounterInput.C3
                retVal = (mask And &H4UI) <> 0
            Case FtFastCounterInput.C4
                retVal = (mask And &H8UI) <> 0
        End Select
        Return retVal
    End Function

    Overloads Protected Sub SetCBButtonChanged(ByVal CallbackAddr As FtMscLibExBase.DelegateCBButtonChanged)
        FtMscLibExBase.SetCBButtonChanged(CallbackAddr)
    End Sub

    ''' <summary>
    ''' Raised from the callback handlers below when the library reports a change. RaiseEvent with
    ''' no subscribers does nothing, so the handlers are safe to run before anyone subscribes.
    ''' </summary>
    Public Event OnInputChanged As OnInputChangedEventHandler
    Public Event OnButtonChanged As OnButtonChangedEventHandler
    Public Event OnMotorExReached As OnMotorExReachedEventHandler
    Public Event OnCounterChanged As OnCounterChangedEventHandler
    Public Event OnCntInputChanged As OnCntInputChangedEventHandler
    Public Event OnCounterResetted As OnCounterResettedEventHandler

    Public Delegate Sub OnInputChangedEventHandler(sender As Object, eventArgs As InputChangedEventArgs)
    Public Delegate Sub OnButtonChangedEventHandler(sender As Object, eventArgs As ButtonChangedEventArgs)
    Public Delegate Sub OnMotorExReachedEventHandler(sender As Object, eventArgs As MotorReachedEventArgs)
    Public Delegate Sub OnCounterChangedEventHandler(sender As Object, eventArgs As CounterChangedEventArgs)
    Public Delegate Sub OnCntInputChangedEventHandler(sender As Object, eventArgs As CntInputChangedEventArgs)
    Public Delegate Sub OnCounterResettedEventHandler(sender As Object, eventArgs As CounterResettedEventArgs)

    ''' <summary>
    ''' Bridge for input changes: wraps the raw values in InputChangedEventArgs with this instance
    ''' as the sender. The context pointer is received but not passed on.
    ''' </summary>
    Protected Sub OnInputChangedCB( _
     ByVal devId As UInt32, _
     ByVal ioId As UInt32, _
     ByVal Value As UInt32, _
     ByVal Overrun As UInt32, _
     ByVal mode As Byte, _
     ByVal digital As Boolean, _
     <MarshalAs(UnmanagedType.SysUInt)> ByVal context As UIntPtr)

        RaiseEvent OnInputChanged(Me, New InputChangedEventArgs(devId, ioId, Value, Overrun, mode, digital))
    End Sub

    ''' <summary>
    ''' pressed is marshaled as a Win32 BOOL, so any non-zero value arrives as True.
    ''' </summary>
    Protected Sub OnButtonChangedCB( _
    ByVal devId As UInt32, _
    ByVal buttonId As UInt32, _
    ByVal duration As UInt32, _
    <MarshalAs(UnmanagedType.Bool)> ByVal pressed As Boolean, _
    <MarshalAs(UnmanagedType.SysUInt)> ByVal context As UIntPtr)

        RaiseEvent OnButtonChanged(Me, New ButtonChangedEventArgs(devId, buttonId, duration, pressed))
    End Sub

    ''' <summary>
    ''' Has no context parameter, unlike most of the other callbacks, so its signature must match
    ''' DelegateMotorExReached exactly.
    ''' </summary>
    Protected Sub OnMotorExReachedCB( _
    ByVal devId As UInt32, _
    ByVal mtrIdx As UInt32)

        RaiseEvent OnMotorExReached(Me, New MotorReachedEventArgs(devId, mtrIdx))

    End Sub

    ''' <summary>
    ''' mode is marshaled as a four-byte integer but received into an Int16 and passed on in
    ''' CounterChangedEventArgs.
    ''' </summary>
    Protected Sub OnCounterChangedCB( _
    ByVal devId As UInt32, _
    ByVal cntId As UInt32, _
    ByVal count As UInt32, _
    <MarshalAs(UnmanagedType.I4)> ByVal mode As Int16, _
    <MarshalAs(UnmanagedType.SysUInt)> ByVal context As UIntPtr)

        RaiseEvent OnCounterChanged(Me, New CounterChangedEventArgs(devId, cntId, count, mode))
    End Sub

    ''' <summary>
    ''' Reports a counter input's on or off state, not its count. OnCounterChanged carries the
    ''' count.
    ''' </summary>
    Protected Sub OnCntInputChangedCB( _
    ByVal devId As UInt32, _
    ByVal cntId As UInt32, _
    <MarshalAs(UnmanagedType.Bool)> ByVal state As Boolean, _
    <MarshalAs(UnmanagedType.SysUInt)> ByVal context As UIntPtr)

        RaiseEvent OnCntInputChanged(Me, New CntInputChangedEventArgs(devId, cntId, state))
    End Sub

    ''' <summary>
    ''' Raised once a reset started with StartCounterReset is reported back, carrying only the
    ''' device and counter ids.
    ''' </summary>
    Protected Sub OnCounterResettedCB( _
    ByVal devId As UInt32, _
    ByVal cntId As UInt32)

        RaiseEvent OnCounterResetted(Me, New CounterResettedEventArgs(devId, cntId))

    End Sub
#End Region


End Class
End Namespace
