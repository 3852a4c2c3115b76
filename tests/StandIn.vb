Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helpers: the stand-in's physical side, which only the stand-in exports, and a clean
''' library state for each test. The controllers sit at the ports in <see cref="Ports"/>.
''' </summary>
Public Module StandIn
    Public Const Ports As String = "COM3:USB;COM4:USB;COM7:BT"
    Private Const StandInLib As String = "ftMscLibEx.dll"

    <DllImport(StandInLib, CallingConvention:=CallingConvention.Cdecl)>
    Public Function SimSetInputLevel(fthdl As UInteger, devId As Integer, ioId As Integer, level As Integer) As UInteger
    End Function
    <DllImport(StandInLib, CallingConvention:=CallingConvention.Cdecl)>
    Public Function SimSetCounterInputLevel(fthdl As UInteger, devId As Integer, cntId As Integer, level As Integer) As UInteger
    End Function
    <DllImport(StandInLib, CallingConvention:=CallingConvention.Cdecl)>
    Public Function SimSetDisplayButton(fthdl As UInteger, devId As Integer, buttonId As Integer, pressed As Integer, duration As UInteger) As UInteger
    End Function
    <DllImport(StandInLib, CallingConvention:=CallingConvention.Cdecl)>
    Public Function SimGetOutputDuty(fthdl As UInteger, devId As Integer, outId As Integer, ByRef duty As Integer) As UInteger
    End Function

    ''' <summary>
    ''' A new FtMscLibEx with the library initialized, every device closed and no connection: the
    ''' handle FtMscLibEx shares between its instances is set back to zero, as no public member
    ''' does once a test has closed the device under it.
    ''' </summary>
    Public Function NewLibrary() As FtMscLibEx
        Environment.SetEnvironmentVariable("FTMSCLIB_PORTS", Ports)
        Dim ft As New FtMscLibEx()
        ft.ftxInitLib()
        ft.ftxCloseAllDevices()
        GetType(FtMscLibEx).GetField("fthdl", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, 0UI)
        Return ft
    End Function

    Public Function Duty(ft As FtMscLibEx, outId As FtOutput) As Integer
        Dim value As Integer
        Assert.Equal(0UI, SimGetOutputDuty(ft._FtHdl, FtDeviceID.Master, outId, value))
        Return value
    End Function

    Public Sub AssertError(code As UInteger)
        Assert.True(code >= 100UI, "expected an error code, got " & code)
    End Sub
End Module

''' <summary>
''' Base of the tests that need the connection to COM3 open and its transfer area started.
''' </summary>
Public MustInherit Class ConnectedTest
    Protected ReadOnly Ft As FtMscLibEx

    Protected Sub New()
        Ft = NewLibrary()
        Ft.OpenConnection("COM3")
        Ft.StartTransferArea()
    End Sub

    Protected ReadOnly Property Hdl As UInteger
        Get
            Return Ft._FtHdl
        End Get
    End Property
End Class
