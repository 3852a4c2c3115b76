''' <summary>
''' Drives the master device's outputs, inputs, counters, buttons and callback masks through an
''' FtMscLibEx that ConnectedTest has connected to COM3 with its transfer area started. The Sim
''' helpers change an input, counter or button on the device behind the handle, and that change
''' feeds both the values the Get calls read and the events the class raises, which arrive before
''' the Sim call returns. Duty reads an output's duty back. Handlers are therefore added before any
''' level change, and the tests also check that masked-off inputs and stopped commands raise
''' nothing.
''' </summary>
Public Class IoTests
    Inherits ConnectedTest

    <Fact>
    Public Sub OutputsFollowTheirPairConfiguration()
        ' Motor M1 owns outputs O1 and O2. While the pair is unconfigured, the outputs take single
        ' PWM values and motor calls answer an error.
        Assert.Equal(0UI, Ft.SetOutPwmValues(FtDeviceID.Master, FtOutput.O1, 300))
        Assert.Equal(300, Duty(Ft, FtOutput.O1))
        AssertError(Ft.SetOutMotorValues(FtDeviceID.Master, FtMotor.M1, 100, 200, False))

        ' Once configured, the pair takes motor values, 100 to O1 and 200 to O2, and a PWM call on
        ' O2 then answers an error and leaves 200. O3 belongs to the unconfigured M2 and still
        ' takes PWM, with 513 out of range.
        Assert.Equal(0UI, Ft.SetFtMotorConfig(FtDeviceID.Master, FtMotor.M1, True))
        Assert.Equal(0UI, Ft.SetOutMotorValues(FtDeviceID.Master, FtMotor.M1, 100, 200, False))
        Assert.Equal(100, Duty(Ft, FtOutput.O1))
        Assert.Equal(200, Duty(Ft, FtOutput.O2))
        AssertError(Ft.SetOutPwmValues(FtDeviceID.Master, FtOutput.O2, 50))
        Assert.Equal(200, Duty(Ft, FtOutput.O2))
        Assert.Equal(0UI, Ft.SetOutPwmValues(FtDeviceID.Master, FtOutput.O3, 50))
        AssertError(Ft.SetOutPwmValues(FtDeviceID.Master, FtOutput.O3, 513))
    End Sub

    <Fact>
    Public Sub UniversalInputReadsAndRaisesItsConfiguration()
        Dim events As New List(Of InputChangedEventArgs)
        AddHandler Ft.OnInputChanged, Sub(s, e) events.Add(e)
        ' I1 is analog and I2 digital, so I2 reads 1 at both 700 and 900. The change from 700 to
        ' 900 raises no second event because the digital value stays 1.
        Assert.Equal(0UI, Ft.SetFtUniConfig(FtDeviceID.Master, FtInput.I1, FtInputMode.Resistance, False))
        Assert.Equal(0UI, Ft.SetFtUniConfig(FtDeviceID.Master, FtInput.I2, FtInputMode.Voltage, True))
        SimSetInputLevel(Hdl, 0, FtInput.I1, 1234)
        SimSetInputLevel(Hdl, 0, FtInput.I2, 700)
        SimSetInputLevel(Hdl, 0, FtInput.I2, 900)

        Dim value As Short, overrun As UInteger
        Assert.Equal(0UI, Ft.GetInIOValue(FtDeviceID.Master, FtInput.I1, value, overrun))
        Assert.Equal(1234S, value)
        Ft.GetInIOValue(FtDeviceID.Master, FtInput.I2, value, overrun)
        Assert.Equal(1S, value)
        Assert.Equal(2, events.Count)
        ' Arguments carry the zero-based input index and the mode's numeric value, 1 for
        ' Resistance and 0 for Voltage.
        Assert.Equal("0 1234 1 False", String.Join(" ", events(0).ioId, events(0).value, events(0).mode, events(0).digital))
        Assert.Equal("1 1 0 True", String.Join(" ", events(1).ioId, events(1).value, events(1).mode, events(1).digital))
    End Sub

    <Fact>
    Public Sub CounterInputCountsOnItsEdgeAndRaisesEvents()
        Dim inputs As New List(Of CntInputChangedEventArgs), counts As New List(Of CounterChangedEventArgs)
        AddHandler Ft.OnCntInputChanged, Sub(s, e) inputs.Add(e)
        AddHandler Ft.OnCounterChanged, Sub(s, e) counts.Add(e)
        ' INVERTED makes C2 count on the falling edge. Going to 1 gives count 0 with state 1, and
        ' returning to 0 gives count 1 with state 0. Both changes raise input events, but only the
        ' counting edge raises a counter event.
        Assert.Equal(0UI, Ft.SetFtCntConfig(FtDeviceID.Master, FtFastCounterInput.C2, FtCntMode.INVERTED))
        SimSetCounterInputLevel(Hdl, 0, FtFastCounterInput.C2, 1)
        Dim count, state As Short
        Ft.GetInCounterValue(FtDeviceID.Master, FtFastCounterInput.C2, count, state)
        Assert.Equal({0S, 1S}, {count, state})
        SimSetCounterInputLevel(Hdl, 0, FtFastCounterInput.C2, 0)
        Assert.Equal(0UI, Ft.GetInCounterValue(FtDeviceID.Master, FtFastCounterInput.C2, count, state))
        Assert.Equal({1S, 0S}, {count, state})

        Assert.Equal({True, False}, inputs.ConvertAll(Function(e) e.state))
        Assert.Equal(1UI, inputs(0).cntId)
        Dim counted = Assert.Single(counts)
        Assert.Equal({1UI, 1UI, 1UI}, {counted.cntId, counted.count, CUInt(counted.mode)})

        ' C1 keeps mode 0 and counts on the rising edge, so this raises the second counter event,
        ' with zero-based id 0 and count 1.
        SimSetCounterInputLevel(Hdl, 0, FtFastCounterInput.C1, 1)
        Assert.Equal({0UI, 1UI, 0UI}, {counts(1).cntId, counts(1).count, CUInt(counts(1).mode)})
    End Sub

    <Fact>
    Public Sub DisplayButtonsReadAndRaiseEvents()
        Dim events As New List(Of ButtonChangedEventArgs)
        AddHandler Ft.OnButtonChanged, Sub(s, e) events.Add(e)
        ' Button 1 pressed for 150 reads as right 1, left 0, and raises one event with that id and
        ' duration.
        SimSetDisplayButton(Hdl, 0, 1, 1, 150)
        Dim left, right As Short
        Assert.Equal(0UI, Ft.GetInDisplayButtonValue(FtDeviceID.Master, left, right))
        Assert.Equal({0S, 1S}, {left, right})
        Dim pressed = Assert.Single(events)
        Assert.Equal({1UI, 150UI}, {pressed.buttonId, pressed.duration})
        Assert.True(pressed.pressed)
    End Sub

    <Fact>
    Public Sub CallbackMasksChangeOneBitAndKeepTheOthers()
        Dim mask As UInteger
        ' The input mask starts at 0xFF with I1 as bit 0, and each Enable call sets or clears one
        ' bit, so 0x5 with I2 set and I1 cleared becomes 0x6.
        Assert.Equal(0UI, Ft.GetCBMaskUniChanged(FtDeviceID.Master, mask))
        Assert.Equal(&HFFUI, mask)
        Ft.SetCBMaskUniChanged(FtDeviceID.Master, &H5)
        Ft.EnableCBMaskUniChanged(FtDeviceID.Master, FtInput.I2, True)
        Ft.EnableCBMaskUniChanged(FtDeviceID.Master, FtInput.I1, False)
        Ft.GetCBMaskUniChanged(FtDeviceID.Master, mask)
        Assert.Equal(&H6UI, mask)
        Assert.True(Ft.IsCBMaskUniChangedEnabled(FtDeviceID.Master, FtInput.I3))
        Assert.False(Ft.IsCBMaskUniChangedEnabled(FtDeviceID.Master, FtInput.I1))

        ' Counter masks follow the same rule with C1 as bit 0: 0xA with C4 cleared and C1 set
        ' gives 0x3, and 0 with C3 set gives 0x4.
        Ft.SetCBMaskCntInChanged(FtDeviceID.Master, &HA)
        Ft.EnableCBMaskCntInChanged(FtDeviceID.Master, FtFastCounterInput.C4, False)
        Ft.EnableCBMaskCntInChanged(FtDeviceID.Master, FtFastCounterInput.C1, True)
        Assert.Equal(0UI, Ft.GetCBMaskCntInChanged(FtDeviceID.Master, mask))
        Assert.Equal(&H3UI, mask)
        Assert.True(Ft.IsCBMaskCntInChangedEnabled(FtDeviceID.Master, FtFastCounterInput.C2))
        Assert.False(Ft.IsCBMaskCntInChangedEnabled(FtDeviceID.Master, FtFastCounterInput.C4))

        Ft.SetCBMaskCounterChanged(FtDeviceID.Master, &H0)
        Ft.EnableCBMaskCounterChanged(FtDeviceID.Master, FtFastCounterInput.C3, True)
        Assert.Equal(0UI, Ft.GetCBMaskCounterChanged(FtDeviceID.Master, mask))
        Assert.Equal(&H4UI, mask)
        Assert.True(Ft.IsCBMaskCounterChangedEnabled(FtDeviceID.Master, FtFastCounterInput.C3))
        Assert.False(Ft.IsCBMaskCounterChangedEnabled(FtDeviceID.Master, FtFastCounterInput.C1))
    End Sub

    <Fact>
    Public Sub MaskedOffInputRaisesNoEvent()
        Dim events As New List(Of InputChangedEventArgs)
        AddHandler Ft.OnInputChanged, Sub(s, e) events.Add(e)
        ' Clearing I3's bit suppresses only its event, so I4 alone raises one, with ioId 3.
        Ft.EnableCBMaskUniChanged(FtDeviceID.Master, FtInput.I3, False)
        SimSetInputLevel(Hdl, 0, FtInput.I3, 500)
        SimSetInputLevel(Hdl, 0, FtInput.I4, 500)
        Assert.Equal(3UI, Assert.Single(events).ioId)
    End Sub

    <Fact>
    Public Sub CounterResetSetsZeroAndRaisesEvent()
        Dim events As New List(Of CounterResettedEventArgs)
        AddHandler Ft.OnCounterResetted, Sub(s, e) events.Add(e)
        SimSetCounterInputLevel(Hdl, 0, FtFastCounterInput.C3, 1)
        ' The reset zeroes C3's count and raises one event with the zero-based id 2.
        Assert.Equal(0UI, Ft.StartCounterReset(FtDeviceID.Master, FtFastCounterInput.C3))
        Dim count, state As Short
        Ft.GetInCounterValue(FtDeviceID.Master, FtFastCounterInput.C3, count, state)
        Assert.Equal(0S, count)
        Assert.Equal(2UI, Assert.Single(events).cntId)
    End Sub

    <Fact>
    Public Sub MotorCommandRunsUntilItsPulsesAreCounted()
        Dim reached As New List(Of MotorReachedEventArgs)
        AddHandler Ft.OnMotorExReached, Sub(s, e) reached.Add(e)
        ' On an unconfigured pair the command answers an error. After configuring, M2 runs
        ' clockwise on O3 and M3 counterclockwise on O6 at 400. Two rising edges on C2 complete
        ' the command, stop both motors and raise one event for device 0, motor index 1.
        AssertError(Ft.StartMotorExCmd(FtDeviceID.Master, FtMotor.M2, 400, FtMotorDirection.CW, FtMotor.NotUsed, FtMotorDirection.CW, 2))
        Ft.SetFtMotorConfig(FtDeviceID.Master, FtMotor.M2, True)
        Assert.Equal(0UI, Ft.StartMotorExCmd(FtDeviceID.Master, FtMotor.M2, 400, FtMotorDirection.CW, FtMotor.M3, FtMotorDirection.CCW, 2))
        Assert.Equal({400, 0, 0, 400}, {Duty(Ft, FtOutput.O3), Duty(Ft, FtOutput.O4), Duty(Ft, FtOutput.O5), Duty(Ft, FtOutput.O6)})
        SimSetCounterInputLevel(Hdl, 0, FtFastCounterInput.C2, 1)
        SimSetCounterInputLevel(Hdl, 0, FtFastCounterInput.C2, 0)
        Assert.Empty(reached)
        SimSetCounterInputLevel(Hdl, 0, FtFastCounterInput.C2, 1)
        Dim done = Assert.Single(reached)
        Assert.Equal({0UI, 1UI}, {done.devId, done.mtrIdx})
        Assert.Equal({0, 0}, {Duty(Ft, FtOutput.O3), Duty(Ft, FtOutput.O6)})
    End Sub

    <Fact>
    Public Sub StoppedMotorCommandsRaiseNoEvent()
        Dim reached As New List(Of MotorReachedEventArgs)
        AddHandler Ft.OnMotorExReached, Sub(s, e) reached.Add(e)
        Ft.SetFtMotorConfig(FtDeviceID.Master, FtMotor.M1, True)
        Assert.Equal(0UI, Ft.StartMotorExCmd4(FtDeviceID.Master, FtMotor.M1, 300, FtMotorDirection.CCW, FtMotor.M4, FtMotorDirection.CW,
                                               FtMotor.NotUsed, FtMotorDirection.CW, FtMotor.NotUsed, FtMotorDirection.CW, 1))
        Assert.Equal({0, 300, 300, 0}, {Duty(Ft, FtOutput.O1), Duty(Ft, FtOutput.O2), Duty(Ft, FtOutput.O7), Duty(Ft, FtOutput.O8)})
        ' StopMotorExCmd stops only M1, leaving M4 at 300. StopAllMotorExCmd and the obsolete
        ' ResetMotorExConfig stop every command, and stopped commands raise no reached event when
        ' their counter later changes.
        Assert.Equal(0UI, Ft.StopMotorExCmd(FtDeviceID.Master, FtMotor.M1))
        Assert.Equal({0, 300}, {Duty(Ft, FtOutput.O2), Duty(Ft, FtOutput.O7)})
        SimSetCounterInputLevel(Hdl, 0, FtFastCounterInput.C1, 1)
        Assert.Empty(reached)

        Ft.StartMotorExCmd(FtDeviceID.Master, FtMotor.M1, 200, FtMotorDirection.CW, FtMotor.NotUsed, FtMotorDirection.CW, 1)
        Assert.Equal(0UI, Ft.StopAllMotorExCmd(FtDeviceID.Master))
        Assert.Equal({0, 0}, {Duty(Ft, FtOutput.O1), Duty(Ft, FtOutput.O7)})
        Ft.StartMotorExCmd(FtDeviceID.Master, FtMotor.M1, 200, FtMotorDirection.CW, FtMotor.NotUsed, FtMotorDirection.CW, 1)
#Disable Warning BC40000
        Assert.Equal(0UI, Ft.ResetMotorExConfig(FtDeviceID.Master))
#Enable Warning BC40000
        Assert.Equal(0, Duty(Ft, FtOutput.O1))
        SimSetCounterInputLevel(Hdl, 0, FtFastCounterInput.C1, 0)
        SimSetCounterInputLevel(Hdl, 0, FtFastCounterInput.C1, 1)
        Assert.Empty(reached)
    End Sub

    <Fact>
    Public Sub CallsWhileTheTransferAreaIsStoppedAnswerAnErrorAndRaiseNothing()
        Dim events As New List(Of InputChangedEventArgs)
        AddHandler Ft.OnInputChanged, Sub(s, e) events.Add(e)
        ' With the transfer area stopped, output, input and mask calls answer error codes instead
        ' of throwing, and level changes raise no events.
        Ft.StopTransferArea()
        AssertError(Ft.SetOutPwmValues(FtDeviceID.Master, FtOutput.O1, 100))
        Dim value As Short, overrun As UInteger
        AssertError(Ft.GetInIOValue(FtDeviceID.Master, FtInput.I1, value, overrun))
        AssertError(Ft.SetCBMaskUniChanged(FtDeviceID.Master, 0))
        SimSetInputLevel(Hdl, 0, FtInput.I1, 100)
        Assert.Empty(events)
    End Sub
End Class
