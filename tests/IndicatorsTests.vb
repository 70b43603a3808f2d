Imports System.Threading
Imports System.Globalization
Imports dalritix.IO.Serial
Imports dalritix.IO.Serial.Devices

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class IndicatorsTests

    <Fact>
    Public Sub DiscoveryFindsReaderAndScaleAndRemembersTheirPorts()
        Using devs As New StandIns("reader:3:", "scale:4:")
            Dim ind = devs.NewIndicators()
            Assert.True(ind.startPolling())
            ind.stopPolling()
            Assert.Equal("Tag Reader", ind.reader.driver.name)
            Assert.Equal(3, ind.reader.Port)
            Assert.Equal("Weigh Scale", ind.scales.driver.name)
            Assert.Contains("Port3: Tag Reader", devs.Status)
            Assert.Contains("Port4: Weigh Scale", devs.Status)
            ' The first start writes one line for each device it finds to conn.txt beside the
            ' executable.
            Assert.Equal(New String() {"3,0,False", "4,1,False"}, File.ReadAllLines(Path.Combine(StandIns.ExeFolder, "conn.txt")))

            ' The second start takes the remembered ports, as its "Retrying" and "Reconnecting"
            ' status lines show, instead of the "PortN: name" lines of the first scan.
            Assert.True(ind.startPolling())
            Assert.Contains("Retrying Port3 -> Tag Reader", devs.Status)
            Assert.Contains("Reconnecting Port4: Weigh Scale", devs.Status)
        End Using
    End Sub

    <Fact>
    Public Sub PollsStoreTagsWithTheLastWeight()
        Using devs As New StandIns("reader:3:982 000000000001|982 000000000002|982 000000000001", "scale:4:23.5 kg|30.0 kg|41.5 kg")
            Dim ind = devs.NewIndicators()
            ' Weights come with a dot whatever the culture, here one with a decimal comma.
            CultureInfo.DefaultThreadCurrentCulture = New CultureInfo("de-DE")
            Try
                Assert.True(ind.startPolling())
                Assert.True(devs.WaitForData(6))
                ind.stopPolling()
            Finally
                CultureInfo.DefaultThreadCurrentCulture = Nothing
            End Try
            ' Each entry is count|tag|weight|units. The first tag arrives before any weight, so it
            ' is stored with -9999 and empty units, then updated when 23.5 kg comes. The third
            ' read repeats tag 1, so the count stays 2 and that tag's row takes the latest weight,
            ' 41.5.
            Assert.Equal(New String() {
                "1|982 000000000001|-9999|", "1|982 000000000001|23.5|kg",
                "2|982 000000000002|23.5|kg", "2|982 000000000002|30|kg",
                "2|982 000000000001|30|kg", "2|982 000000000001|41.5|kg"}, devs.Data.ToArray())
            Assert.Equal(2, ind.ScanCount)
            ' Rows are keyed by session name and tag, so the repeated tag updated its row instead
            ' of adding a second one.
            Assert.Equal(41.5, ind.scanTable.FindBySessionNameRFID("session 1", "982 000000000001").Weight)
            Assert.Equal(30.0, ind.scanTable.FindBySessionNameRFID("session 1", "982 000000000002").Weight)
            Assert.Equal("982 000000000001", ind.lastEIDTag)
            Assert.Equal(41.5, ind.lastWeight)
            ind.resetScanCount()
            Assert.Equal(0, ind.ScanCount)
        End Using
    End Sub

    <Fact>
    Public Sub StopPollingStopsTheRowsAndDisposeClosesThePorts()
        Using devs As New StandIns("reader:3:982 000000000001|982 000000000002|982 000000000003|982 000000000004|982 000000000005|982 000000000006")
            Dim ind = devs.NewIndicators()
            Assert.True(ind.startPolling())
            ' Waiting for one data entry ensures polling had begun before it is stopped.
            Assert.True(devs.WaitForData(1))
            ind.stopPolling()
            Assert.False(ind.isPolling())
            ' After 1.5 s for ticks already under way to finish, the count must hold still over
            ' the next 1.5 s. n < 6 shows that not every tag was read.
            Thread.Sleep(1500)
            Dim n As Integer = devs.Data.Count
            Thread.Sleep(1500)
            Assert.Equal(n, devs.Data.Count)
            Assert.True(n < 6)
            Dim reader As device = ind.reader.driver
            Assert.True(reader.isOpen)
            ' stopPolling leaves the reader's port open; only Dispose(True) closes it.
            ind.Dispose(True)
            Assert.False(reader.isOpen)
        End Using
    End Sub

    <Fact>
    Public Sub ReaderNamedAsBluetoothInConfigIsFoundOnAnUnlistedPort()
        Dim config As String = Path.Combine(StandIns.ExeFolder, "config.xml")
        ' The reader on port 7 is marked unlisted, so it can only be reached through the config's
        ' BTReaderPort of 7.
        Using devs As New StandIns("scale:4:", "reader:7::unlisted")
            ' Deleting first clears any config.xml an earlier test left beside the executable.
            File.Delete(config)
            Dim cfg As New Sys_Config()
            cfg.ConfigRow.Sys_Config_ID = 1
            cfg.ConfigRow.BTReader = True
            cfg.ConfigRow.BTReaderPort = 7
            cfg.InsertRecord()
            Try
                Dim ind = devs.NewIndicators()
                Assert.True(ind.startPolling())
                Assert.Equal(7, ind.reader.Port)
                Assert.Equal(4, ind.scales.Port)
                Assert.Contains("Found: Port7: Bluetooth Reader", devs.Status)

                ' With no serial ports the registry has no SERIALCOMM key; the config is still read.
                ind.Dispose(True)
                ' Removing this folder from the Mono registry store takes away the SERIALCOMM key
                ' before the second discovery.
                Directory.Delete(Path.Combine(Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH"), "LocalMachine", "hardware", "devicemap", "serialcomm"), True)
                Dim again = devs.NewIndicators()
                Assert.True(again.startPolling())
                Assert.Equal(7, again.reader.Port)
            Finally
                File.Delete(config)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TimerStartedTwiceStopsWithOneStop()
        Dim ticks As Integer = 0
        ' The callback counts ticks with Interlocked because the timer calls it from another
        ' thread.
        Dim timer As New dalritix.ThreadingTimerClient With {.interval = 50, .tmrCallback = Sub(s) Interlocked.Increment(ticks)}
        timer.Start()
        timer.Start()
        ' Two Starts followed by one Stop must leave no tick running. After 200 ms for a tick
        ' already under way, the count must hold for another 300 ms.
        timer.Stop()
        Thread.Sleep(200)
        Dim n As Integer = ticks
        Thread.Sleep(300)
        Assert.Equal(n, ticks)
    End Sub

    <Fact>
    Public Sub Rs232QueryAndReadOnMissingOrSilentPorts()
        Using devs As New StandIns("reader:3:")
            Dim port As New Rs232(9)
            Assert.False(port.Query())
            port.portName = "COM3"
            Assert.True(port.Query())
            Assert.True(port.Open())
            Dim b As Byte
            port.Timeout = 200
            Assert.Equal(-1, port.Read(b))
            port.Dispose()
        End Using
    End Sub

End Class
