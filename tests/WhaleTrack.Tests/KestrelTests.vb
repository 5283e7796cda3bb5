Option Strict Off
Option Explicit On

Imports WindowsControlLibrary3
Imports Devices

''' <summary>
''' The Kestrel 4000 jobs through K4000, as the main form calls it (K4000 on a form, Com_Port set,
''' StartKPort), against the Kestrel stand-in served on 127.0.0.1 and mapped to COM5.
''' </summary>
Public Class KestrelTests

    ''' <summary>Runs body on the UI thread with a started meter and an open K4000 on a shown form.</summary>
    Private Shared Sub WithMeter(ByVal body As Action(Of KestrelMeter, K4000))
        ' The tests add log rows themselves through LogSample, so the meter is built with
        ' LogInterval 0.
        Dim meter As New KestrelMeter With {.LogInterval = 0}
        meter.Start(0)
        ' The variable's number matches Com_Port = 5 below, and it has to be set before StartKPort
        ' opens the port. Its address uses meter.Port, read after Start, so it names whichever
        ' port the meter listens on.
        Environment.SetEnvironmentVariable("WHALETRACK_COM5", "127.0.0.1:" & meter.Port)
        Try
            ' Everything that touches the control runs inside UiHelper.Run, so body also runs on
            ' the UI thread.
            UiHelper.Run(Sub()
                             Using f As New Form, k As New K4000
                                 f.Controls.Add(k)
                                 f.Show()
                                 k.Com_Port = 5
                                 ' If the port does not open, the assertion ends the test before
                                 ' body runs.
                                 Assert.True(k.StartKPort())
                                 body(meter, k)
                                 k.CloseKPort()
                             End Using
                         End Sub)
        Finally
            ' Stop sits in Finally, so the meter is shut down even when an assertion inside body
            ' fails.
            meter.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub StartKPortWithoutPortSettingShowsOpenFailed()
        ' No WHALETRACK_COM6 mapping exists after this line, so opening COM6 has to fail whatever
        ' an earlier test set.
        Environment.SetEnvironmentVariable("WHALETRACK_COM6", Nothing)
        ' Reset empties the recorded message boxes, so the final comparison sees only the one
        ' raised here.
        UiHelper.Reset()
        UiHelper.Run(Sub()
                         Using f As New Form, k As New K4000
                             f.Controls.Add(k)
                             f.Show()
                             k.Com_Port = 6
                             Assert.False(k.StartKPort())
                         End Using
                     End Sub)
        Assert.Equal({"Open failed, Ensure other devices/drivers are not using this port."}, UiHelper.Messages.ToArray())
    End Sub

    <Fact>
    Public Sub SetsTheMeterClockAndReadsItBack()
        WithMeter(Sub(meter, k)
                      ' The meter clock is set years away from now, so the later range check can
                      ' only pass if SetDateTimeNOW rewrote it.
                      meter.Clock = #1/2/2001 3:04:05 AM#
                      Assert.EndsWith("ok", k.SetDateTimeNOW())
                      ' The ±3 s window allows for the round trip to the meter.
                      Assert.InRange(meter.Clock, Now.AddSeconds(-3), Now.AddSeconds(3))
                      Dim d As Date, t As Date
                      ' GetDateTime hands back the date and the time in two ByRef values; the
                      ' check joins them by adding the time of day to the date.
                      k.GetDateTime(d, t)
                      Assert.InRange(d.Add(t.TimeOfDay), Now.AddSeconds(-3), Now.AddSeconds(3))
                  End Sub)
    End Sub

    <Fact>
    Public Sub SetsUnits()
        WithMeter(Sub(meter, k)
                      k.Parameters_Imperial_USDate()
                      Assert.True(meter.Imperial)
                      k.Parameters_Metric_NonUSDATE()
                      Assert.False(meter.Imperial)
                  End Sub)
    End Sub

    <Fact>
    Public Sub ReadsIdentification()
        WithMeter(Sub(meter, k)
                      Dim id() As String = k.Identification()
                      Assert.StartsWith("Kestrel 4000", id(0))
                      Assert.Contains("ID " & meter.SerialNumber, id)
                  End Sub)
    End Sub

    <Fact>
    Public Sub ClearsAndDownloadsTheDataLog()
        WithMeter(Sub(meter, k)
                      ' A sample is logged before clearing, so LogCount 0 afterwards shows that
                      ' ClearDataLog actually removed something.
                      meter.LogSample()
                      Assert.Equal("ok", k.ClearDataLog())
                      Assert.Equal(0, meter.LogCount)
                      meter.Clock = #3/4/2010 5:06:07 PM#
                      meter.LogSample()
                      meter.Wind = 7.5
                      meter.LogSample()
                      ' The array is indexed (field, sample): row 0 holds the date, row 1 the time
                      ' and rows 2-5 the readings, and column 1 is the second sample, taken after
                      ' Wind became 7.5. Column 2 exists but holds Nothing, because only two
                      ' samples were logged.
                      Dim rows(,) As String = k.DownloadDataLog()
                      Assert.Equal(#3/4/2010#, CDate(rows(0, 0)))
                      Assert.Equal(#5:06:07 PM#.TimeOfDay, CDate(rows(1, 0)).TimeOfDay)
                      Assert.Equal({"3.2", "15.0", "80.0", "1013.2"}, {rows(2, 0), rows(3, 0), rows(4, 0), rows(5, 0)})
                      Assert.Equal("7.5", rows(2, 1))
                      Assert.Null(rows(0, 2))
                  End Sub)
    End Sub

    <Fact>
    Public Sub CalibratesPressureAndHumidity()
        WithMeter(Sub(meter, k)
                      ' Both values are passed in tenths: 10150 reads back as 1015.0 and 500 as
                      ' 50.0.
                      k.Calibrate_Pressure(10150)
                      k.Calibrate_RH_Point1(500)
                      ' String.Join with start 3 and count 2 keeps fields 3 and 4 of the reading,
                      ' which are humidity and pressure.
                      Assert.Equal("50.0,1015.0", String.Join(",", meter.Reading().Split(","c), 3, 2))
                  End Sub)
    End Sub

    <Fact>
    Public Sub RestoresCalibrationDefaults()
        WithMeter(Sub(meter, k)
                      ' Both offsets are made nonzero, so each reset shows which offset it cleared
                      ' and which it left alone.
                      meter.PressureOffset = 2 : meter.HumidityOffset = 3
                      k.Reset_Pressure_To_Default()
                      Assert.Equal({0.0, 3.0}, {meter.PressureOffset, meter.HumidityOffset})
                      k.Reset_Humidity_To_Default()
                      Assert.Equal(0.0, meter.HumidityOffset)
                      meter.PressureOffset = 2 : meter.HumidityOffset = 3
                      k.Parameters_Restore_Calibration_Data()
                      Assert.Equal({0.0, 0.0}, {meter.PressureOffset, meter.HumidityOffset})
                  End Sub)
    End Sub

    <Fact>
    Public Sub ContinuousOutputFeedsCurrentReadings()
        WithMeter(Sub(meter, k)
                      k.START_OUTPUT_CONTINOUS(K4000.Continue_Option.Output_Continuous)
                      ' Current_Pressure reports "Unknown" until the first continuous reading
                      ' arrives; WaitFor polls for up to 5 s.
                      Assert.True(UiHelper.WaitFor(Function() k.Current_Pressure() <> "Unknown", 5000))
                      Assert.Equal({"3.2", "15.0", "1013.2"}, {k.Current_Wind_Speed(), k.Current_Temperature(), k.Current_Pressure()})
                      Assert.InRange(k.Current_Date_Time(), Now.AddSeconds(-5), Now.AddSeconds(1))
                      k.STOP_CONTIUOUS()
                      ' After STOP_CONTIUOUS the current values go back to "Unknown".
                      Assert.Equal("Unknown", k.Current_Wind_Speed())
                  End Sub)
    End Sub

End Class
