''' <summary>
''' Connects to the controller at the port given as the first argument, reads its name and
''' firmware, sets output O1, reads input I1 and counter C1, and disconnects.
''' </summary>
Module Program
    Function Main(args As String()) As Integer
        ' Exactly one argument, the port name, is accepted; any other count prints the usage and
        ' exits with 2, while 1 means a library exception and 0 means the run finished.
        If args.Length <> 1 Then
            Console.WriteLine("usage: MiraFenFtMscLib.Example.exe PORT")
            Return 2
        End If
        Try
            Dim ft As New FtMscLibEx()
            Console.WriteLine("Open " & args(0) & ": " & ft.OpenConnection(args(0)))

            ' One buffer of capacity 100 is reused for both texts, with the same 100 passed as the
            ' maximum length, so each text is printed before the next call writes into it.
            Dim text As New StringBuilder(100)
            ft.GetRoboTxDevName(FtDeviceID.Master, text, 100)
            Console.WriteLine("Master: " & text.ToString())
            ft.GetRoboTxFwStr(FtDeviceID.Master, text, 100)
            Console.WriteLine("Firmware: " & text.ToString())

            ' The transfer area runs between these two calls, because the I/O calls below answer
            ' an error code while it is stopped.
            Console.WriteLine("Start transfer area: " & ft.StartTransferArea())
            Console.WriteLine("Configure I1 as digital: " & ft.SetFtUniConfig(FtDeviceID.Master, FtInput.I1, FtInputMode.Resistance, True))
            Console.WriteLine("Set O1 to 512: " & ft.SetOutPwmValues(FtDeviceID.Master, FtOutput.O1, 512))

            Dim value As Short, overrun As UInteger
            ft.GetInIOValue(FtDeviceID.Master, FtInput.I1, value, overrun)
            Console.WriteLine("I1: " & value)
            Dim count, state As Short
            ft.GetInCounterValue(FtDeviceID.Master, FtFastCounterInput.C1, count, state)
            Console.WriteLine("C1: count " & count & ", state " & state)

            Console.WriteLine("Stop transfer area: " & ft.StopTransferArea())
            Console.WriteLine("Close connection: " & ft.CloseConnection())
            Return 0
        Catch ex As FtMscLibException
            Console.WriteLine(ex.Message)
            Return 1
        End Try
    End Function
End Module
