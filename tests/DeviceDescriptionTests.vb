Imports dalritix.IO.Serial
Imports dalritix.IO.Serial.Devices
Imports dalritix.IO.Serial.Devices.Interfaces

Public Class DeviceDescriptionTests

    ''' <summary>
    ''' Five entries cover each devicetype case. The first pads its name and sets every serial
    ''' field. The second gives stopbit 3 and a lowercase parity. The last three give only a name
    ''' and a type.
    ''' </summary>
    Private Const XML As String =
        "<devices>" &
        "<dataloggers><devicename> Reader One </devicename><devicetype>RFID Reader</devicetype>" &
        "<baudrate>19200</baudrate><databit>7</databit><stopbit>2</stopbit><parity>Even</parity>" &
        "<regex>(?&lt;EID&gt;\d{12})</regex><regex_discover>^RDR</regex_discover>" &
        "<sendchr>R</sendchr><sendchr_discover>V</sendchr_discover><wr_delay>50</wr_delay></dataloggers>" &
        "<dataloggers><devicename>Scale Two</devicename><devicetype>Weigh Scale</devicetype>" &
        "<description>Platform</description><stopbit>3</stopbit><parity>space</parity></dataloggers>" &
        "<dataloggers><devicename>BT Scale</devicename><devicetype>Bluetooth Scales</devicetype></dataloggers>" &
        "<dataloggers><devicename>Logger</devicename><devicetype>DataLogger</devicetype>" &
        "<cmd_init>I</cmd_init><cmd_readmem>DUMP</cmd_readmem><cmd_clearmem>CLR</cmd_clearmem></dataloggers>" &
        "<dataloggers><devicename>Other</devicename><devicetype>thermometer</devicetype></dataloggers>" &
        "</devices>"

    ''' <summary>
    ''' Each call writes a fresh temp file, so the two tests read separate copies.
    ''' </summary>
    Private Function WriteFile() As String
        Dim f As String = Path.GetTempFileName()
        File.WriteAllText(f, XML)
        Return f
    End Function

    <Fact>
    Public Sub RunLoadsEachDeviceWithItsSettings()
        Dim list As ArrayList = Nothing
        ' Run returns the count and fills list through its ByRef argument, keeping the file's
        ' order.
        Assert.Equal(5, New ReadDataLoggersXMLFile().Run(WriteFile(), list))

        Dim rdr As device = CType(list(0), device)
        ' The padded name comes back trimmed, and with no description element the name is used as
        ' the description too.
        Assert.Equal("Reader One", rdr.name)
        Assert.Equal("Reader One", rdr.description)
        Assert.Equal(IDevice.eDev.reader, rdr.type)
        Assert.Equal(19200, rdr.BaudRate)
        Assert.Equal(7, rdr.DataBit)
        Assert.Equal(Rs232.StopBits.Two, rdr.StopBit)
        Assert.Equal(Rs232.DataParity.Even, rdr.Parity)
        ' The XML reader unescapes the pattern, so &lt; and &gt; become < and >.
        Assert.Equal("(?<EID>\d{12})", rdr.pattern)
        Assert.Equal("^RDR", rdr.pattern_device)
        Assert.Equal("R", rdr.sendchr)
        Assert.Equal("V", rdr.sendchr_device)
        Assert.Equal(50, rdr.writeRead_Delay)

        Dim scale As device = CType(list(1), device)
        Assert.Equal(IDevice.eDev.scales, scale.type)
        Assert.Equal("Platform", scale.description)
        ' Absent elements take defaults: 9600 baud, a 300 ms delay and the pattern below. The
        ' stopbit of 3 and the parity "space" give One and None rather than an error.
        Assert.Equal(9600, scale.BaudRate)
        Assert.Equal(Rs232.StopBits.One, scale.StopBit)
        Assert.Equal(Rs232.DataParity.None, scale.Parity)
        Assert.Equal("\w[\s\w]{0,}", scale.pattern)
        Assert.Equal(300, scale.writeRead_Delay)

        ' "Bluetooth Scales" and "DataLogger" map to their own types, and the unrecognised
        ' "thermometer" still gets a list entry as unknown.
        Assert.Equal(IDevice.eDev.btscales, CType(list(2), device).type)
        Dim logger As device = CType(list(3), device)
        Assert.Equal(IDevice.eDev.datalogger, logger.type)
        Assert.Equal("I", logger.cmd_init)
        Assert.Equal("DUMP", logger.cmd_readmem)
        Assert.Equal("CLR", logger.cmd_clearmem)
        Assert.Equal(IDevice.eDev.unknown, CType(list(4), device).type)
    End Sub

    <Fact>
    Public Sub IndicatorListStringNamesEachDevice()
        Dim s As String = Nothing
        ' Gives the same count as Run and joins the names with CrLf, with no CrLf after the last
        ' name.
        Assert.Equal(5, New ReadDataLoggersXMLFile().IndicatorListString(WriteFile(), s))
        Assert.Equal("Reader One" & vbCrLf & "Scale Two" & vbCrLf & "BT Scale" & vbCrLf & "Logger" & vbCrLf & "Other", s)
    End Sub

End Class
