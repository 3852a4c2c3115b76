Imports System.Windows.Forms

''' <summary>
''' Each test starts from NewLibrary: the library is initialized, no device is open and the static
''' handle shared by every FtMscLibEx is zero, which is also why tests run one at a time.
''' </summary>
Public Class ConnectionTests

    <Fact>
    Public Sub ListsPortsBySelectMode()
        Dim ft = NewLibrary()
        Dim name As New StringBuilder(100)
        ' Mode 0 lists all three ports. ftxEnumComPorts indexes from 0 into the list of the last
        ' ftxGetAvailableComPorts call, so after USB index 1 is COM4 and index 2 is past the end,
        ' and after BT index 0 is COM7.
        Assert.Equal(3UI, ft.ftxGetAvailableComPorts(0))
        Assert.Equal(2UI, ft.ftxGetAvailableComPorts(EN_COM_PORT_TYPES.USB))
        Assert.Equal(0UI, ft.ftxEnumComPorts(1, name, 100))
        Assert.Equal("COM4", name.ToString())
        AssertError(ft.ftxEnumComPorts(2, name, 100))
        Assert.Equal(1UI, ft.ftxGetAvailableComPorts(EN_COM_PORT_TYPES.BT))
        Assert.Equal(0UI, ft.ftxEnumComPorts(0, name, 100))
        Assert.Equal("COM7", name.ToString())
    End Sub

    <Fact>
    Public Sub GetDeviceInfoWritesInitTextAndEachPort()
        Dim ft = NewLibrary()
        Dim box As New TextBox With {.Multiline = True}
        ' One line for the init status comes first, then one line per port, each ended by CrLf, so
        ' the split leaves a trailing empty string.
        Assert.Equal(0UI, ft.GetDeviceInfo(box))
        Assert.Equal({"Library is already initialized", "USB connection found COM3", "USB connection found COM4", "BT connection found COM7", ""},
                     box.Text.Split({vbCrLf}, StringSplitOptions.None))
    End Sub

    <Fact>
    Public Sub OpenAndCloseConnection()
        Dim ft = NewLibrary()
        Assert.True(ft.OpenConnection("COM3"))
        ' _FtHdl is nonzero only while a connection is open, and CloseConnection sets it back to
        ' zero.
        Assert.NotEqual(0UI, ft._FtHdl)
        Assert.Equal(0UI, ft.ftxIsHandleValid())
        Assert.NotEqual(0UI, ft.GetComStatus())
        Assert.True(ft.CloseConnection())
        Assert.Equal(0UI, ft._FtHdl)
    End Sub

    <Fact>
    Public Sub ConnectionErrorPaths()
        Dim ft = NewLibrary()
        ' A failed open throws with the library's error text at the end of the message and leaves
        ' the handle zero. Closing without a connection also throws, as do opening a second port
        ' while one is open and opening after ftxCloseLib.
        Dim ex = Assert.Throws(Of FtMscLibException)(Function() ft.OpenConnection("COM9"))
        Assert.EndsWith("Port not found", ex.Message)
        Assert.Equal(0UI, ft._FtHdl)
        Assert.Throws(Of FtMscLibException)(Function() ft.CloseConnection())
        ft.OpenConnection("COM3")
        Assert.Throws(Of FtMscLibException)(Function() ft.OpenConnection("COM4"))
        ft.CloseConnection()
        ft.ftxCloseLib()
        Assert.Throws(Of FtMscLibException)(Function() ft.OpenConnection("COM3"))
    End Sub

    <Fact>
    Public Sub PlainDeviceCalls()
        Dim ft = NewLibrary()
        Dim err As UInteger
        ' Plain ftx calls report through the ByRef err instead of throwing. A second open of COM4
        ' returns handle 0 with an error code, ftxOpenComDeviceNr takes the port number, and after
        ' ftxCloseAllDevices COM4 opens again.
        Assert.NotEqual(0UI, ft.ftxOpenComDevice("COM4", 38400, err))
        Assert.Equal(0UI, err)
        Assert.Equal(0UI, ft.ftxOpenComDevice("COM4", 38400, err))
        AssertError(err)
        Assert.NotEqual(0UI, ft.ftxOpenComDeviceNr(7, 38400, err))
        Assert.Equal(0UI, err)
        Assert.Equal(0UI, ft.ftxCloseAllDevices())
        Assert.NotEqual(0UI, ft.ftxOpenComDeviceNr(4, 38400, err))
        Assert.Equal(0UI, err)

        ft.OpenConnection("COM3")
        ' After ftxCloseDevice closes the connected device, the handle is invalid, GetComStatus
        ' answers 0 and a second close answers an error.
        Assert.Equal(0UI, ft.ftxCloseDevice())
        AssertError(ft.ftxIsHandleValid())
        Assert.Equal(0UI, ft.GetComStatus())
        AssertError(ft.ftxCloseDevice())
    End Sub

    <Fact>
    Public Sub DeviceInformationFollowsPortAndDeviceId()
        Dim ft = NewLibrary()
        Dim buff As New StringBuilder(100)
        ' Device texts need an open device; with none, the serial call answers an error.
        AssertError(ft.ftxGetSerialNrStrg(buff, 100))
        ft.OpenConnection("COM3")
        For Each getText In New Func(Of StringBuilder, UInteger, UInteger)() {AddressOf ft.ftxGetManufacturerStrg, AddressOf ft.ftxGetShortNameStrg,
                AddressOf ft.ftxGetLongNameStrg, AddressOf ft.ftxGetFirmwareStrg}
            Assert.Equal(0UI, getText(buff, 100))
            Assert.NotEmpty(buff.ToString())
        Next
        Assert.Equal(0UI, ft.ftxGetSerialNrStrg(buff, 100))
        Dim serialCom3 = buff.ToString()
        ft.GetRoboTxSerialStr(FtDeviceID.Master, buff, 100)
        Assert.Equal(serialCom3, buff.ToString())

        Dim names As New List(Of String)
        ' Five texts are collected per device in order, so names(0) and names(5) are the two
        ' device names, names(3) and names(8) the two serials, and names(6) the extension's
        ' firmware text.
        For Each devId In {FtDeviceID.Master, FtDeviceID.Extension01}
            For Each getText In New Func(Of FtDeviceID, StringBuilder, UInteger, UInteger)() {AddressOf ft.GetRoboTxDevName, AddressOf ft.GetRoboTxFwStr,
                    AddressOf ft.GetRoboTxHwStr, AddressOf ft.GetRoboTxSerialStr, AddressOf ft.GetRoboTxDllStr}
                Assert.Equal(0UI, getText(devId, buff, 100))
                names.Add(buff.ToString())
            Next
        Next
        Assert.NotEqual(names(0), names(5))
        Assert.NotEqual(names(3), names(8))
        ' Device id 10 lies outside the enum and answers an error.
        AssertError(ft.GetRoboTxDevName(CType(10, FtDeviceID), buff, 100))

        Dim version As UInteger
        Assert.Equal(0UI, ft.GetRoboTxFwVal(FtDeviceID.Extension01, version))
        Assert.Equal(names(6), String.Format("{0}.{1}.{2}.{3}", version >> 24, version >> 16 And &HFFUI, version >> 8 And &HFFUI, version And &HFFUI))

        ft.CloseConnection()
        ft.OpenConnection("COM4")
        ft.ftxGetSerialNrStrg(buff, 100)
        Assert.NotEqual(serialCom3, buff.ToString())
        ft.CloseConnection()
    End Sub

    <Fact>
    Public Sub StartAndStopTransferArea()
        Dim ft = NewLibrary()
        ' StartTransferArea throws without a connection or when the area is already running, and
        ' StopTransferArea throws when it is not running. The ftx forms below answer an error code
        ' in the same cases.
        Assert.Throws(Of FtMscLibException)(Function() ft.StartTransferArea())
        ft.OpenConnection("COM3")
        Assert.True(ft.StartTransferArea())
        Assert.NotEqual(0UI, ft.ftxIsTransferActiv())
        Dim ex = Assert.Throws(Of FtMscLibException)(Function() ft.StartTransferArea())
        Assert.EndsWith("Transfer area is already running", ex.Message)
        Assert.True(ft.StopTransferArea())
        Assert.Equal(0UI, ft.ftxIsTransferActiv())
        Assert.Throws(Of FtMscLibException)(Function() ft.StopTransferArea())

        Assert.Equal(0UI, ft.ftxStartTransferArea())
        AssertError(ft.ftxStartTransferArea())
        Assert.Equal(0UI, ft.ftxStopTransferArea())
        AssertError(ft.ftxStopTransferArea())
        ft.CloseConnection()
    End Sub
End Class
