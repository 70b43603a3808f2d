Imports dalritix.globals
Imports dalritix.IO.Serial
Imports dalritix.IO.Serial.Devices.Interfaces
Imports System.IO
Imports System.Threading
Imports System.Text.RegularExpressions
Imports Microsoft.Win32
Imports System.Windows.Forms


Namespace IO.Serial.Devices

    Public Class indicators

        ''' <summary>
        ''' Per-port result of the non-desktop registry scan in exploreReg.
        ''' </summary>
        Protected Structure commObj
            Public nport As Integer
            Public port As String
            Public regkey As String
            Public friendlyname As String
            Public ok As Boolean
        End Structure

        ''' <summary>
        ''' The ports array uses this as its upper bound, giving 257 entries; COMn is at index n -
        ''' 1.
        ''' </summary>
        Public Const const_MAXPORTS = 256    'this is the max device connections at a time
        Private ports(const_MAXPORTS) As commport

        Public emit As gotData = Nothing    'Called when new data is captured.
        Public status As showStatus = Nothing
        Public flash As flashLED = Nothing

        'Up to three devices will be supported at a time:
        ' 1: reader
        ' 2: scales
        ' 3: datalogger
        Public m_haveDevices As Integer = 0

        ' <summary>
        ' raised when a tag number or a weight is captured and no gotData delegate is set
        ' </summary>
        Public Event dataCaptured(ByVal nScans As Integer, ByVal ETagId As String, ByVal weight As Single, ByVal weightUnits As String)
        ''' <summary>
        ''' While set, ticks and pollDevices return at once.
        ''' </summary>
        Private bStop As Boolean = False

        Private m_timer As ThreadingTimerClient = Nothing

        Private m_devlist As ArrayList = Nothing
        Private m_scans As dsSession = Nothing
        Private m_session_ID As String = "1"
        Private m_scanCount As Hashtable = Nothing
        ''' <summary>
        ''' -9999 marks "no weight yet". Rows recorded without a weight also store it.
        ''' </summary>
        Private m_lastWeight As Double = NULL_WEIGHT
        Private m_lastUnits As String = ""
        Private m_lastTagNo As String = ""

        Private m_reader As commport = Nothing
        Private m_scales As commport = Nothing
        Private m_datalogger As commport = Nothing


        'multi-object constructor:
        Public Sub New(ByRef datacapture As gotData,
                       ByRef status As showStatus,
                       ByRef flash As flashLED)
            ' status and flash are invoked without Nothing checks during discovery and polling, so
            ' both must be supplied. datacapture may be Nothing, in which case dataCaptured is
            ' raised instead.
            Me.status = status
            Me.flash = flash
            emit = datacapture

            'setup the timer callback:
            m_timer = New ThreadingTimerClient
            ' Ticks start only in startPolling or resume.
            m_timer.tmrCallback = New TimerCallback(AddressOf tmrOnTick)

        End Sub

        ' <summary>
        ' Dispose: frees up non-releasable resources
        ' </summary>
        Public Sub Dispose(ByVal disposing As Boolean)

            'close and disposeof all com ports
            stopPolling()
            ' This follows stopPolling, so no tick is polling while ports are closed and drivers
            ' disposed.
            closeAll()
            status = Nothing : flash = Nothing : emit = Nothing

            ' After this, poll_interval, isPolling, suspend and stopPolling throw
            ' NullReferenceException, so the object cannot be restarted.
            If Not IsNothing(m_timer) Then m_timer = Nothing

            ' Indexes 0..255, i.e. COM1..COM256. Each port has its own Try, so one failing Dispose
            ' does not stop the rest.
            For i As Integer = 0 To const_MAXPORTS - 1
                Try
                    If Not IsNothing(ports(i)) Then
                        With ports(i)
                            If Not IsNothing(.driver) Then
                                .driver.Dispose()
                                .driver = Nothing
                            End If
                        End With
                        ports(i) = Nothing
                    End If
                Catch
                End Try
            Next
            Try
                ports = Nothing
                If Not IsNothing(m_devlist) Then
                    m_devlist.Clear()
                    m_devlist = Nothing
                End If
                If Not m_scans Is Nothing Then
                    m_scans.Clear()
                    m_scans = Nothing
                End If
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Counted afresh from the three slots on every read, so always 0 to 3. The public
        ''' m_haveDevices field is overwritten each time.
        ''' </summary>
        Public ReadOnly Property haveDevices() As Integer
            'this must be the total number of devices. Items
            'connected at the same port, e.g., a cradle, must be treated
            'here as separate connected devices
            Get
                'resets every time poll is called
                m_haveDevices = 0
                If Not IsNothing(m_reader) Then m_haveDevices += 1
                If Not IsNothing(m_scales) Then m_haveDevices += 1
                If Not IsNothing(m_datalogger) Then m_haveDevices += 1
                Return m_haveDevices
            End Get
        End Property

        Public ReadOnly Property started() As Boolean
            Get
                Return isPolling()
            End Get
        End Property

        Public ReadOnly Property isStopping() As Boolean
            Get
                Return bStop
            End Get
        End Property

        Public ReadOnly Property devList() As ArrayList
            Get
                Return m_devlist
            End Get
        End Property

        ' <summary>
        ' reader tag number.
        ' this is a read-only property that returns the last EID number captured
        ' </summary>
        Public ReadOnly Property lastEIDTag() As String
            Get
                Return m_lastTagNo
            End Get
        End Property

        ' <summary>
        ' scales' last weight value.
        ' this is a read-only property that returns the weight value reported by a scales
        ' </summary>
        Public ReadOnly Property lastWeight() As Double
            Get
                Return m_lastWeight
            End Get
        End Property

        ' <summary>
        ' datalogger commport.
        ' this is read-write property that is settable by the user after a successful connection.
        ' </summary>
        Public Property datalogger() As commport
            Get
                Return m_datalogger
            End Get
            Set(ByVal value As commport)
                m_datalogger = value
            End Set
        End Property

        ' <summary>
        ' reader commport.
        ' this is read-write property that is settable by the user after a successful connection.
        ' </summary>
        Public Property reader() As commport
            Get
                Return m_reader
            End Get
            Set(ByVal value As commport)
                m_reader = value
            End Set
        End Property

        ' <summary>
        ' scales commport.
        ' this is read-write property that is settable by the user after a successful connection.
        ' </summary>
        Public Property scales() As commport
            Get
                Return m_scales
            End Get
            Set(ByVal value As commport)
                m_scales = value
            End Set
        End Property

        'session id
        'Notes:
        '  every time a session is started a bunch of records gets
        '  appended in the session table. Sample ID must be unique per session.
        Public Property session_ID() As String
            Get
                Return m_session_ID
            End Get
            Set(ByVal value As String)
                m_session_ID = value
            End Set
        End Property

        Public ReadOnly Property scanTable() As dsSession.SessionRecordDataTable
            Get
                ' Going through dsScanSession creates the dataset on first use.
                Return dsScanSession.SessionRecord
            End Get
        End Property

        ' <summary>
        ' dataset that stores all session instances
        ' </summary>
        Public ReadOnly Property dsScanSession() As dsSession
            Get
                If m_scans Is Nothing Then m_scans = New dsSession
                Return m_scans
            End Get
        End Property

        ' <summary>
        ' number of accummulated scans
        ' </summary>
        Public ReadOnly Property ScanCount() As Integer
            Get
                Return scanTable.Count
            End Get
        End Property

        ' clears the scan table
        Public Sub resetScanCount()
            ' This avoids creating the dataset just to clear it.
            If m_scans Is Nothing Then
                'scan table is not initialized
            Else
                scanTable.Rows.Clear()
            End If
        End Sub

        ' <summary>
        ' countScan (private):
        ' Accummulates scans identified by their EID number in the current session only.
        ' If the scanned EID already exists in the session, its weight is updated;
        ' otherwise, the scan is appended to the current session.
        ' Returns number of unique samples scanned in this session, or -1 on failure.
        ' </summary>
        Private Function countScan(ByVal sessname As String, ByVal sessdate As Date, ByVal eid As String, ByVal wt As Double) As Integer
            Dim n As Integer
            ' An empty tag is never stored. This happens when a weight arrives before any tag.
            If eid.Length() = 0 Then
                Return -1
            Else
                'each scan sample is first added to the  session:
                Try
                    'Scanned samples are used to update the session table:
                    n = scanTable.Count
                    Dim dt As Date = Now
                    Dim dtime As DateTime = New DateTime(dt.Ticks)
                    ' A second row with the same session name and tag raises ConstraintException.
                    ' The Catch below finds that row and replaces only its weight. n is the row
                    ' count before the insert, so the third new tag gets 2. The count returned
                    ' counts every row in the table, across all session names.
                    scanTable.AddSessionRecordRow(sessname, eid, n, wt, dtime, "", "", "", "", "")

                Catch ex As ConstraintException
                    Dim validRecord As dsSession.SessionRecordRow = scanTable.FindBySessionNameRFID(sessname, eid)
                    'the sample record exists, so just update the current values:
                    If Not IsNothing(validRecord) Then
                        With validRecord
                            .BeginEdit()
                            .Weight = wt
                            .EndEdit()
                        End With
                    End If
                Catch ex As Exception
                    Return -1
                End Try

                'return with number of unique samples in the session:
                Return scanTable.Count
            End If
        End Function

        'same as above but without weight information recorded at acquisition from the scanned eid/animal.
        Private Function countScan(ByVal sessname As String, ByVal sessdate As Date, ByVal eid As String) As Integer
            If eid.Length() = 0 Then
                Return -1
            Else
                'each scan sample is first added to the  session:
                Try
                    'Scanned samples are used to update the session table:
                    Dim n As Integer = scanTable.Count
                    ' Here a duplicate tag leaves the existing row untouched and returns -1,
                    ' unlike the weighted overload. -9999 is stored as the no-weight value.
                    scanTable.AddSessionRecordRow(sessname, eid, n, NULL_WEIGHT, Now, "", "", "", "", "")

                Catch ex As Exception
                    'the sample matches another record in the session
                    Return -1
                End Try

                'return with number of unique samples in the session:
                Return scanTable.Count
            End If
        End Function

        Private Function countScan(ByVal eid As String) As Integer
            ' The session name is "session " plus session_ID, e.g. "session 1" by default.
            Return countScan("session " & session_ID, Today, eid)
        End Function

        Private Function countScan(ByVal eid As String, ByVal w As Double) As Integer
            Return countScan("session " & session_ID, Today, eid, w)
        End Function

        '<summary>
        'Retrieves or sets the timer interval (number of milliseconds between ticks).
        '</summary>
        Public Property poll_interval() As Integer
            Get
                Return m_timer.interval
            End Get
            Set(ByVal value As Integer)
                ' suspend waits 600 ms. resume restarts the timer whenever devices are known, even
                ' if polling was stopped before the interval changed.
                suspend() 'always stop the timer before changing the settings
                m_timer.interval = value
                [resume]()
            End Set
        End Property 'poll_interval

        Private Sub tmrOnTick(ByVal status As Object)
            Static m_bTicking As Boolean
            ' m_bTicking is a Static local kept between calls, so an overlapping tick returns
            ' without polling.
            If m_bTicking Or bStop Then Exit Sub
            'this will prevent reentrant calls by the timer object 
            'while the delegate is still processing the tasks:
            m_bTicking = True
            Try
                pollDevices()
            Catch ex As Exception
                ' The message box holds this tick until it is closed. m_bTicking stays True
                ' meanwhile, so later ticks skip.
                MsgBox("TmrOnTIck(): " & ex.Message, MsgBoxStyle.OkOnly, "DEBUG")
            End Try
            ' This runs after the Catch, so an exception does not stop later ticks.
            m_bTicking = False
        End Sub

        'command that suspends a timer (for maintainace)
        Public Sub suspend()
            ' Setting bStop makes a running tick stop early. The 600 ms wait lets it finish before
            ' bStop is cleared for resume.
            bStop = True
            m_timer.Stop()
            Thread.Sleep(600)
            bStop = False
        End Sub

        Public Sub [resume]()
            If m_timer.isTicking = False Then
                If haveDevices > 0 Then
                    'always create a new object:
                    m_timer.tmrCallback = New TimerCallback(AddressOf tmrOnTick)
                    m_timer.Start()
                Else
                End If
            End If
        End Sub

        Public Function isPolling() As Boolean
            Return m_timer.isTicking
        End Function

        Public Function startPolling(Optional ByVal isSessionMode As Boolean = False) As Boolean
            ' Make sure that the timer object is initialized before staring a background thread

            'reset of all stop signals:
            bStop = False

            ' On failure, flash(True) ends the activity indicator used during the scan.
            If Not discoverCOMDevices() Then
                flash.Invoke(True)
                Return False
            End If

            flash(True)

            'a datalogger alone is handled by the session interface:
            If Not isSessionMode AndAlso haveDevices = 1 AndAlso Not IsNothing(datalogger) Then
                ' Discovery does not clear m_datalogger, so a datalogger set earlier still counts.
                ' Outside session mode, a datalogger alone does not start polling.
                status("Found the " & datalogger.driver.name & ", but no reader or scales devices found!" & vbCrLf & "Use the session interface to download the " & datalogger.driver.name & " data.")
                Return False
            End If

            If haveDevices > 0 Then
                m_timer.tmrCallback = New TimerCallback(AddressOf tmrOnTick)
                m_timer.Start()
            ElseIf haveDevices = 0 Then
                status("Didn't find any known devices!")
            End If

            Return haveDevices > 0
        End Function


        Public Sub stopPolling()
            ' Make sure that the timer object is initialized before stopping a background thread
            bStop = True
            ' bStop stays True afterwards. Only startPolling and suspend clear it, and ticks
            ' return at once while it is set.
            m_timer.Stop()
            'wait for the timer object to finisih off the last tick:
            Thread.Sleep(300)
        End Sub


        Private Sub closeAll()
            ' Ticks are stopped before drivers are closed. The loop covers every entry of ports.
            bStop = True
            If IsNothing(ports) Then Exit Sub
            Dim n As Integer = ports.Length()
            For i As Integer = 0 To n - 1
                If Not IsNothing(ports(i)) Then
                    If Not IsNothing(ports(i).driver) Then
                        'mark device as disconnected:
                        ports(i).driver.state = IDevice.eState.off
                        ports(i).driver.Close()
                    End If
                End If
            Next
        End Sub

        Private Function discoverCOMDevices() As Boolean
            'performs device discovery:
            If m_devlist Is Nothing Then m_devlist = New ArrayList
            ' Descriptions are loaded once and reused by later discoveries.
            If m_devlist.Count = 0 Then
                If Not loadDevDescriptions(m_devlist) Then
                    Return False
                End If
            End If
            m_haveDevices = 0
            m_lastTagNo = "" : m_lastWeight = NULL_WEIGHT
            ' reader and scales are cleared so identification can fill them again.
            m_reader = Nothing : m_scales = Nothing
            Dim ret As Boolean = False
            'ping the ports: IMPORTANT: follow the procedure sequentially
            Try
                ' findAvailableDevices must run first, because identification only tries ports
                ' marked available. Its result is overwritten, but if identification throws, this
                ' port-scan result is returned.
                ret = findAvailableDevices(ports)

                'Once we discover attached devices, attempting to identify them:
                ret = identifyAvailableDevices(m_devlist, ports)
            Catch ex As Exception
                MsgBox("Error identifying devices:" & ex.Message & vbCrLf & MSG_BRINEVIK_SUPPORT, MsgBoxStyle.Critical)
            End Try 'end try function
            Return ret
        End Function

        Private Function loadDevDescriptions(ByRef devlist As ArrayList) As Boolean
            'Here we assume that a devices description file can be 
            'created if the software has to support a new device.
            Dim rdr As New ReadDataLoggersXMLFile
            Dim N As Integer = 0   'number of device descriptions available
            'load and populate device objects in memory:
            If Not (devlist Is Nothing) Then
                ' devlist is ByRef, so this clears the caller's reference. The list from rdr.Run
                ' replaces it, and a count of 0 or no list means failure.
                devlist.Clear()
                devlist = Nothing
            End If
            Try
                status(MSG_READING_DEVFILE)
                N = rdr.Run(getIndicatorsDescriptionFileName(), devlist)
                rdr = Nothing
            Catch ex As Exception
                errormsg("Error in loadDevDescriptions(): " & ex.Message)
                Return False
            End Try

            status(String.Format(MSG_READ_DEVFILE, N))
            If N = 0 Or devlist Is Nothing Then
                MsgBox(MSG_EMPTY_DEVFILE, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Me.GetType.Name)
                Return False
            End If
            Return True
        End Function

        Private Sub exploreReg(ByRef availablePorts() As Boolean, _
                               ByVal maxport As Integer)

            ' Desktop branch: SERIALCOMM values map device paths to names such as "COM3". Only
            ' \Device\Serial and \Device\VCP entries are used.
            If dalritix.Framework.Full Then
                'Operating system is expected to be a full desktop version
                'of WindowsNT. Use the HKLM in the registry to map the COM ports.
                '---------------------------------------------------------
                Dim s1, s2 As String
                Dim portnum As Integer
                For i As Integer = 0 To maxport - 1 : availablePorts(i) = False : Next

                'Scan the registry for open ports:
                '----------------------------------------
                Dim rex As New Regex("^COM(?<PORT>\d{1,2})$")
                Dim m As Match
                'Use the serial port enumeration key:
                Dim dm_sc As RegistryKey = _
                Registry.LocalMachine.OpenSubKey( _
                "HARDWARE\DEVICEMAP\SERIALCOMM")
                ' The key is absent while a machine has no serial ports.
                If IsNothing(dm_sc) Then Exit Sub
                Dim rv() As String = dm_sc.GetValueNames()
                For i As Integer = 0 To rv.Length - 1
                    s1 = rv(i)
                    If s1.StartsWith("\Device\Serial") Or _
                        s1.StartsWith("\Device\VCP") Then
                        s2 = CType(dm_sc.GetValue(s1), String)
                        If Not IsNothing(s2) Then
                            m = rex.Match(s2)
                            If m.Success Then
                                ' The pattern allows one or two digits, so COM1 to COM99; "COM3"
                                ' sets index 2.
                                portnum = CInt(m.Groups("PORT").Captures(0).Value)
                                availablePorts(portnum - 1) = True
                            End If
                        End If
                    End If
                Next
                dm_sc.Close()

            Else
                'the registry contains key listing for all active drivers.
                Dim mylist As New ArrayList
                For i As Integer = 0 To maxport - 1
                    availablePorts(i) = False
                Next
                ' Active driver names look like "COM3:".
                Dim rexPort As New Regex("^COM(?<PORT>\d{1,2}):$")
                Dim rexBTPort As New Regex("^*COM(?<PORT>\d{1,2}):$")
                Dim rexBTMask As New Regex("Bluetooth|USB|IRDA|IrCOMM", RegexOptions.IgnoreCase)
                Dim ret As Match

                Dim baseKey As RegistryKey
                Dim subKey As RegistryKey
                Dim baseKeyName As String
                Dim oAvailableCOM As commObj

                baseKey = Registry.LocalMachine.OpenSubKey("\Drivers\Active")
                ' Loop through the active device paths:
                For Each s As String In baseKey.GetSubKeyNames()
                    baseKeyName = s
                    subKey = baseKey.OpenSubKey(s, False)
                    baseKeyName = subKey.Name
                    baseKeyName = CType(subKey.GetValue("Name"), String)

                    If Not IsNothing(baseKeyName) Then
                        ret = rexPort.Match(baseKeyName)

                        'here we are only intrested on the COMx keys:
                        If ret.Success Then
                            ' The <Key> entry of the active device holds the registry key of the driver.
                            ' Open this key and retrieve the value at the <FriendlyName> entry.

                            oAvailableCOM.regkey = ""
                            oAvailableCOM.friendlyname = ""
                            oAvailableCOM.ok = False

                            'Port info:
                            oAvailableCOM.port = baseKeyName
                            oAvailableCOM.nport = CInt(ret.Groups("PORT").Captures(0).Value)
                            'process the current port if its number is less than the max:
                            If oAvailableCOM.nport < maxport Then
                                oAvailableCOM.regkey = CType(subKey.GetValue("Key"), String)

                                'reject any BT port ( if in use) that is already 
                                'paired at the OS level:
                                ret = rexBTMask.Match(oAvailableCOM.regkey)
                                ' A port is rejected if its driver key mentions Bluetooth, USB,
                                ' IRDA or IrCOMM, in any case. A labelled port stays available
                                ' only if its friendly name ends with "COMnn:" and avoids those
                                ' words.
                                oAvailableCOM.ok = (Not ret.Success)
                                'end of screening of bluetooth ports
                                Dim q As RegistryKey = _
                                    Registry.LocalMachine.OpenSubKey(oAvailableCOM.regkey, False)
                                Try
                                    oAvailableCOM.friendlyname = CType(q.GetValue("FriendlyName"), String)
                                Catch ex As InvalidCastException
                                    oAvailableCOM.friendlyname = Nothing
                                Catch ex As EvaluateException
                                    oAvailableCOM.friendlyname = Nothing
                                End Try

                                'check if port is labeled:
                                If Not oAvailableCOM.friendlyname Is Nothing Then

                                    'port is serial if it ends in ":". If bt port then extract the serial prt:
                                    If oAvailableCOM.ok AndAlso Right(oAvailableCOM.friendlyname, 1) = ":" Then
                                        ret = rexBTPort.Match(oAvailableCOM.friendlyname)
                                        If ret.Success Then
                                            'this is a bt port
                                            ret = rexBTMask.Match(oAvailableCOM.friendlyname)
                                            oAvailableCOM.ok = (Not ret.Success)
                                        Else
                                            'this is a serial:
                                            oAvailableCOM.ok = False
                                        End If
                                    Else
                                        'port is generic:
                                        oAvailableCOM.ok = False
                                    End If
                                Else
                                    'null causes headache:
                                    oAvailableCOM.friendlyname = ""
                                End If
                                q.Close()
                            End If
                            ' Every COMnn: key writes its entry, so rejected ports are set False.
                            availablePorts(oAvailableCOM.nport - 1) = oAvailableCOM.ok
                        End If
                    End If
                    subKey.Close()
                Next
                baseKey.Close()
            End If
        End Sub

        ' <summary>
        ' findAvailableDevices: methods that checks which COMx ports are open 
        ' </summary>
        Private Function findAvailableDevices(ByRef ports() As commport) As Boolean

            status(MSG_SCANNING_PORTS)

            Dim bAvailable As Boolean = False
            Dim i As Integer
            Dim myCOMPingObj As New Rs232(4)

            ' Declared with upper bound const_MAXPORTS, so it has 257 entries, with COMn at index
            ' n - 1. exploreReg sets every entry below const_MAXPORTS, so it must run first.
            ' loadConnections reads its result and writes only to ports().
            Dim tablePorts(const_MAXPORTS) As Boolean

            'map the ports known at the registry level:
            exploreReg(tablePorts, const_MAXPORTS)

            'note: bluetooth ports do not appear in the registry until connected.
            'Get the previously used ports from the connection file and add them to the
            'available ports for testing:
            loadConnections(tablePorts)

            'Usually, open bluetooth ports are not supervised by the OS unless they are actively in use.
            For i = 0 To const_MAXPORTS - 1
                ' ports() keeps its contents between discoveries. Bluetooth ports set up earlier
                ' by setSerialBTDevice are taken as available without a probe.
                If Not IsNothing(ports(i)) Then
                    If ports(i).bluetooth = True Then
                        tablePorts(i) = True  'assume that open BT ports are available.
                        ports(i).available = True
                        bAvailable = True
                    End If
                End If
            Next

            'probe each candidate port:
            For i = 0 To const_MAXPORTS - 1
                flash.Invoke(False)

                'If the port is a candidate for probing device state, check this out:
                If tablePorts(i) Then
                    If IsNothing(ports(i)) Then
                        ports(i) = New commport
                        ports(i).Port = i + 1
                    End If
                    ' Bluetooth ports are never queried here. Ports already marked available, from
                    ' conn.txt or an earlier discovery, count without a new query.
                    If Not ports(i).bluetooth Then
                        If ports(i).available Then
                            bAvailable = True
                        Else
                            With myCOMPingObj
                                .portName = "COM" & ports(i).Port.ToString()
                                'We do not early out here. The port scanning process is meant
                                'to scan all the available ports.
                                If myCOMPingObj.Query() Then
                                    bAvailable = True
                                    'Use this to prevent this port from being scanned if open
                                    ports(i).available = True
                                    ports(i).statestring = MSG_SERIALDEVICE

                                    status("Port" & ports(i).Port.ToString() & ": possible device.")
                                Else
                                    status("Port" & ports(i).Port.ToString() & ": unavailable!")
                                End If
                            End With
                        End If
                    End If
                End If
            Next
            flash.Invoke(True)
            Return bAvailable
        End Function

        '<summary>
        'dev_init
        ' Sends init commands to the serial device, reads back errors and/or tag numbers.
        'Returns 1 if the device was recognized, 0 if not and -1 on error.
        'Only after a proper query would a device be considered as a valid device.
        '</summary>
        Private Function dev_init(ByRef port As commport, Optional ByVal reConnect As Boolean = False) As Integer
            'get a reference of the of the device object from the driver:
            Dim dev As device = port.driver

            'check for bluetooth devices and do not attempt to open or write to them.
            If -1 = dev.stringtype.ToLower.IndexOf("bluetooth") Then
                Try

                    dev.portName = "COM" & port.Port.ToString()

                    'perform device initialization sequence:
                    dev.Open()
                    If Not IsNothing(dev.cmd_init) AndAlso dev.cmd_init.Length > 0 Then
                        ' Each command is sent with CR LF. writeRead_Delay ms then pass, and
                        ' DoEvents lets window messages run during the wait.
                        dev.Write(dev.cmd_init & Chr(13) & Chr(10))
                        Thread.Sleep(dev.writeRead_Delay)
                        System.Windows.Forms.Application.DoEvents()
                    End If

                    'Send a sendchr to turn the prompt on in case it was off by default.
                    If Not IsNothing(dev.sendchr_device) AndAlso dev.sendchr_device.Length > 0 Then
                        dev.Write(dev.sendchr_device & Chr(13) & Chr(10))
                        Thread.Sleep(dev.writeRead_Delay)
                        System.Windows.Forms.Application.DoEvents()
                    End If

                    'after sending cmd sequence, check responses from the port.
                    'Try to find a known EID tag returned from the device:
                    Dim buffer As String = ""
                    Dim c As Byte = 0
                    Dim i As Integer = 0
                    Dim bIsString As Boolean = False

                    'waiting for a device to send data or until timeout.
                    While (dev.Read(c) <> (-1))
                        ' Read returns -1 when no more bytes come. Bytes are split into lines on
                        ' CR or LF, and each trimmed non-empty line is offered to testDevice.
                        i += 1

                        If c <> 13 And c <> 10 Then
                            buffer &= Chr(c)
                        Else
                            buffer = buffer.Trim()
                            If buffer.length > 0 Then
                                If port.testDevice(buffer, m_reader, m_scales, m_datalogger, bIsString) Then
                                    'set the indicators.
                                    If reConnect Then
                                        status("Reconnecting Port" & port.Port.ToString() & ": " & dev.name)
                                    Else
                                        status("Port" & port.Port.ToString() & ": " & dev.name)
                                    End If
                                    'device recognized: 
                                    port.available = True
                                    ' On success the port is left open for polling. Only paths
                                    ' that fall through reach the Close below.
                                    Return 1
                                End If
                                status("read: " & buffer)
                            End If
                            buffer = ""
                        End If
                    End While

                    ' Nothing was read except a 0 byte. One more read decides whether the device
                    ' is treated as silent.
                    If i = 0 And c = 0 Then
                        'It was observed that the first time dev_init() is called
                        'that the first characte returned from the device is 0:
                        dev.Read(c)
                        If c <> 0 Then
                            Return 0
                        End If
                    End If

                    ' After the loop c still holds the last byte read, so a final line without
                    ' CR/LF is tried here. A match here is reported, but the result stays 0; only
                    ' a terminated line returns 1.
                    If c > 13 Then
                        buffer &= Chr(c)
                    End If
                    If buffer.length > 0 Then
                        If port.testDevice(buffer, m_reader, m_scales, m_datalogger, bIsString) Then
                            If reConnect Then
                                status("...Reconnecting Port" & port.Port.ToString() & ": " & dev.name)
                            Else
                                status("...Port" & port.Port.ToString() & ": " & dev.name)
                            End If
                            'device recognized: 
                        End If
                        status("...read: " & buffer)
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message)
                    ' -1 makes identifyAvailableDevices stop trying further descriptions on this
                    ' port.
                    Return -1
                End Try
                If dev.isOpen Then dev.Close()
            End If
            dev = Nothing
            If reConnect Then
                ' port.driver is still set here; callers clear it after a 0.
                status("Disconnecting Port" & port.Port.ToString() & ": " & port.driver.name)
            End If
            Return 0
        End Function

        'attempts to open available coms and run a test query for each device. If found, assigns the discovered
        'reader, datalogger, and scales to the proper member variables
        Private Function identifyAvailableDevices(ByRef devlist As ArrayList, ByRef ports() As commport) As Boolean

            Dim bReload As Boolean = False
            If devlist Is Nothing Then devlist = New ArrayList
            If devlist.Count = 0 Then
                bReload = loadDevDescriptions(devlist)
                If Not bReload Then
                    status(MSG_IDENTIFYING_DEV)
                    Exit Function
                End If
            Else
                status(MSG_IDENTIFYING_DEV)
            End If

            '--------------------------------------------------------------------
            'Scan attached ports for known devices:
            '--------------------------------------------------------------------
            Dim i, j As Integer

            Dim bPortInitialzed As Boolean = False
            ' First pass: ports that already carry a driver, from conn.txt or an earlier
            ' discovery, are reprobed with that driver only. Any result other than 1, including
            ' -1, drops the driver so the second pass can try every description.
            For i = 0 To ports.Length - 1
                If Not IsNothing(ports(i)) Then
                    With ports(i)
                        If Not IsNothing(.driver) Then
                            If .driver.isOpen Then .driver.Close()
                            'if a port is open then check for the device attached to it:
                            If .available Then
                                If Not 1 = dev_init(ports(i), True) Then
                                    'If no device is attached to the port,
                                    'remove any references to the driver object for this commport:
                                    If .driver.isOpen Then .driver.Close()
                                    .driver.state = IDevice.eState.off
                                    .driver = Nothing
                                    bPortInitialzed = True
                                End If
                            End If
                        End If
                    End With
                End If
            Next
            If bPortInitialzed Then
                Thread.Sleep(100)
                Application.DoEvents()
            End If
            'if we already found a reader and scales, avoid checking the other ports:
            If haveDevices() < 2 Then
                ' Second pass, only while fewer than two devices are known, e.g. a reader alone.
                For i = 0 To ports.Length - 1
                    If Not IsNothing(ports(i)) Then
                        With ports(i)
                            If .available AndAlso IsNothing(ports(i).driver) Then
                                For j = 0 To devlist.Count - 1
                                    ' Descriptions are tried in devList order. One already open on
                                    ' another port is skipped.
                                    .driver = CType(devlist.Item(j), device)
                                    If Not .driver.isOpen() Then
                                        'try to open and find a known datalogger or scales:
                                        status("Port" & .Port.ToString() & "\Dev" & (1 + j).ToString())

                                        flash.Invoke(False)
                                        'Execute the initialization commands 
                                        Select Case dev_init(ports(i))
                                            Case 1
                                                ' A second device ends the scan, skipping the
                                                ' remaining ports and the Bluetooth config. With one
                                                ' device the scan moves to the next port and keeps
                                                ' this driver.
                                                If haveDevices() > 1 Then GoTo devicesFound
                                                GoTo nextPort

                                            Case 0
                                                'this device driver is discarded

                                            Case -1
                                                If .driver.isOpen Then .driver.Close()
                                                .driver = Nothing
                                                ' An error abandons the port without trying the
                                                ' remaining descriptions.
                                                Exit For
                                        End Select
                                        If .driver.isOpen Then .driver.Close()
                                    End If
                                    .driver = Nothing
                                Next
                                status("Port" & .Port.ToString() & ": " & MSG_NODEVICE)
                            End If
                        End With
                    End If
nextPort:
                Next
            End If

            ' Bluetooth devices from the config file are added only for a missing role, and only
            ' while fewer than two devices are known.
            If haveDevices() < 2 Then
                'Consider checking for bluetooth devices
                Dim cfg As Sys_Config = New Sys_Config()
                With cfg
                    If File.Exists(.Path) Then
                        .readConfig()
                        With .ConfigRow
                            If IsNothing(reader) AndAlso .BTReader Then
                                ' setSerialBTDevice rejects ports outside 1..const_MAXPORTS, so
                                ' the index below is in range whenever it returns True.
                                If Me.setSerialBTDevice(.BTReaderPort, "Reader", IDevice.eDev.reader) Then
                                    reader = ports(.BTReaderPort - 1)
                                    reader.driver.state = IDevice.eState.ready
                                    Me.status("Found: Port" & _
                                                      .BTReaderPort.ToString() & _
                                                      ": " & _
                                                      reader.driver.description)
                                    bPortInitialzed = True
                                End If
                            End If

                            If IsNothing(scales) AndAlso .BTScales Then
                                If Me.setSerialBTDevice(.BTScalesPort, "Scales", IDevice.eDev.scales) Then
                                    scales = ports(.BTScalesPort - 1)
                                    status(scales.driver.description)
                                    scales.driver.state = IDevice.eState.ready
                                    Me.status("Found: Port" & _
                                                      .BTScalesPort.ToString() & _
                                                      ": " & _
                                                      scales.driver.name)
                                    bPortInitialzed = True
                                End If
                            End If
                        End With
                    End If
                End With
                cfg = Nothing
            End If
devicesFound:
            Try
                flash.Invoke(False)
            Catch ex As Exception
                MsgBox(ex.ToString(), MsgBoxStyle.OkOnly, "DEBUG")
            End Try
            ' conn.txt is rewritten after every discovery, including one that jumps here early.
            storeConnections()
            Dim delim() As Char = {" "}
            If Not IsNothing(reader) Then
                ' Only one role is shown, reader first. It shows the first word of the driver
                ' name, so "ABC 123" gives "ABC".
                status("--> [reader: " & reader.driver.name.Split(delim)(0) & "]")
            ElseIf Not IsNothing(scales) Then
                status("--> [scales: " & scales.driver.name.Split(delim)(0) & "]")
            ElseIf Not IsNothing(datalogger) Then
                status("--> [datalogger: " & datalogger.driver.name.Split(delim)(0) & "]")
            End If
            Return haveDevices() > 0
        End Function

        Private Function setSerialBTDevice(ByVal portnum As Integer, _
                                           ByVal name As String, _
                                           ByVal indicator As IDevice.eDev) As Boolean
            ' Port numbers are 1-based; COMn is stored at index n - 1.
            If portnum < 1 Or portnum > const_MAXPORTS Then
                Return False
            End If
            If ports(portnum - 1) Is Nothing Then ports(portnum - 1) = New commport
            With ports(portnum - 1)
                .bluetooth = True
                .Port = portnum
                .statestring = MSG_BTDEVICE & name
                If .driver Is Nothing Then
                    .driver = New device(name, MSG_BLUETOOTH & name)
                End If
                With .driver
                    .portName = "COM" & portnum.ToString()
                    ' 115200 baud, 8 data bits, no parity, one stop bit.
                    .BaudRate = 115200
                    .DataBit = 8
                    .Parity = Rs232.DataParity.None
                    .StopBit = Rs232.StopBits.one
                    ' Reader example: "123 456789012345" gives MID "123" and EID "456789012345",
                    ' reported as "123 456789012345". Scales example: "-12.5" or "340 kg" captures
                    ' "-12.5" or "340". There is no units group, so units stay empty.
                    If indicator = IDevice.eDev.reader Then
                        .pattern = REGEX_EID_PATTERN
                    Else
                        'scales:
                        .pattern = REGEX_REAL_NUMBER_PATTERN
                    End If
                    .type = indicator
                    .state = IDevice.eState.ready
                    .description = MSG_BLUETOOTH & name
                    .stringtype = MSG_BTDEVICE

                    ' When Open throws, available is not set here. ApplicationException is dropped
                    ' silently and other errors show a message.
                    Try
                        .Open()
                        ports(portnum - 1).available = True
                    Catch ex As ApplicationException
                    Catch ex As Exception
                        MsgBox(MSG_NO_BLUETOOTH_DEV_SELECTED, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Me.GetType.Name)
                    End Try
                End With
            End With
            ' A port left unavailable is cleared, even a commport kept from an earlier run. True
            ' therefore means the slot holds a usable port.
            If Not ports(portnum - 1).available Then ports(portnum - 1) = Nothing
            Return Not IsNothing(ports(portnum - 1))
        End Function 'setSerialBTDevice

        ' <summary>
        ' pollDevices:
        ' this function is called when the timer object calls back.
        ' Reads data from the attached reader and scales, then resets
        ' their state to ready for the next poll.
        ' No start/stops of the timer are done within this method.
        '</summary>
        Public Sub pollDevices()
            ' Do not poll while stopping or when no devices are attached.
            If bStop Or haveDevices = 0 Then Exit Sub

            'these values persist between polls:
            Static m_scaledValue As Single = NULL_WEIGHT
            Static m_scaledUnits As String = ""
            Static m_digitizerValue As String = ""

            ' The reader is polled before the scales. A tag read in the same tick therefore
            ' becomes m_lastTagNo before a weight from that tick is recorded against it.
            pollPorts(m_reader, m_digitizerValue, m_scaledValue, m_scaledUnits)
            pollPorts(m_scales, m_digitizerValue, m_scaledValue, m_scaledUnits)
            If Not IsNothing(m_reader) Then
                ' States above ready are set back to ready so that the next tick reads the device
                ' again.
                If Not IsNothing(m_reader.driver) AndAlso m_reader.driver.state > IDevice.eState.ready Then
                    m_reader.driver.state = IDevice.eState.ready
                End If
            End If
            If Not IsNothing(m_scales) Then
                'applies to all serial scales:
                If Not IsNothing(m_scales.driver) AndAlso m_scales.driver.state > IDevice.eState.ready Then
                    m_scales.driver.state = IDevice.eState.ready
                End If
            End If
            flash.Invoke(False)   'set the flashBTN visibility to false

        End Sub

        Private Sub pollPorts(ByRef serialport As commport, ByRef TagNo As String, ByRef weight As Single, ByRef units As String)
            If IsNothing(serialport) Then Exit Sub

            With serialport
                Try
                    'read only if the port is available and the driver has a pattern:
                    If .available And (.driver.pattern.Length() > 0) Then
                        ' Only states from initialized up to, not including, off are read. The
                        ' state then stays datareading until checkDataReceived or pollDevices
                        ' changes it.
                        If CInt(.driver.state) >= IDevice.eState.initialized And CInt(.driver.state) < IDevice.eState.off Then
                            .driver.state = IDevice.eState.datareading
                            'important: reset the flash device here:
                            flash.Invoke(False)

                            Try
                                If Not .driver.isOpen Then
                                    .driver.Open()
                                End If
                                ' sendchr is sent with CR LF to prompt the device, and the reply
                                ' is read after writeRead_Delay ms.
                                If Not .bluetooth Then
                                    If .driver.sendchr.Length > 0 Then
                                        .driver.Write(.driver.sendchr & Chr(13) & Chr(10))
                                        Thread.Sleep(.driver.writeRead_Delay)
                                    End If
                                Else
                                    'This is needed if you just paired a bluetooth device at the OS level
                                    'and the port is not available until this method is called the first time.
                                    If Not IsNothing(.driver) Then
                                        Try
                                            If .driver.sendchr.Length > 0 Then
                                                If Not .driver.isOpen Then .driver.Open()
                                                .driver.Write(.driver.sendchr & Chr(13) & Chr(10))
                                                Thread.Sleep(.driver.writeRead_Delay)
                                            End If
                                        Catch ex As Exception
                                            .statestring = MSG_DEVICE_ERR & ex.Message
                                            .driver.state = IDevice.eState.unavailable
                                            MsgBox(MSG_BLUETOOTH_MGR_WARNING, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly)
                                        End Try
                                    End If
                                End If
                            Catch ex As Exception
                                ' An open or write error is reported, but the read below still
                                ' runs; its errors are swallowed.
                                If Not .bluetooth Then
                                    status(MSG_MARKING_AS_UNAVAILABLE & ex.Message)
                                Else
                                    MsgBox(MSG_BLUETOOTH_MGR_WARNING, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly)
                                End If
                                .statestring = MSG_DEVICE_ERR & ex.Message
                            End Try

                            'if a device is attached:
                            Dim buffer As String = ""
                            Dim f As Integer = 0
                            Dim c As Byte
                            Try
                                ' Lines end at CR or LF. The first line that yields data returns
                                ' at once, and bytes after it are not read in this call.
                                While (.driver.Read(c) <> (-1))
                                    ' A leading 0 byte is dropped by reading the next byte in its
                                    ' place.
                                    If f = 0 And c = 0 Then
                                        .driver.Read(c)
                                    End If
                                    ' increment the size of the input buffer:

                                    f += 1

                                    'CR (0x0D) and LF (0x0A) terminate a line of data:
                                    If (c <> 10 And c <> 13) Then
                                        buffer &= Chr(c)
                                    Else
                                        'flag that data has been received and its ready to be read
                                        If checkDataReceived(serialport, buffer, TagNo, weight, units) Then Exit Sub

                                        buffer = ""
                                    End If
                                End While
                            Catch ex As Exception
                                'transient serial port errors are ignored
                            End Try

                            ' read the last character:
                            If c > 13 Then
                                ' c still holds the last byte read, so a final line without CR/LF
                                ' is checked here.
                                buffer &= Chr(c)
                            End If
                            ' continue flag that data has been received and its ready to be read
                            If buffer.length > 0 Then
                                checkDataReceived(serialport, buffer, TagNo, weight, units)
                            End If
                        End If
                    End If
                Catch ex As Exception
                    errormsg("Error in pollports():" & vbCrLf & ex.Message)
                End Try
            End With

        End Sub 'end of poll

        ' <summary>
        ' checkDataReceived():
        ' -matches the data against the regular expression pattern supplied by the driver.
        ' -data that does not match the pattern is discarded silently (no exception raised) 
        ' Returns true if the device reported new data, false otherwise.
        ' </summary>
        Private Function checkDataReceived(ByRef serialport As commport, ByRef buff As String, ByRef TagNo As String, ByRef weight As Single, ByRef units As String) As Boolean
            With serialport.driver

                If .pattern.Length() > 0 Then
                    'its allowed to throw if something bad happens with the regex constructor:
                    'anyway, the driver wasn't written right if an excpt is raised:
                    Dim r As Regex = New Regex(.pattern, RegexOptions.Compiled)
                    ' Every line matching the pattern is echoed to status, new data or not.
                    If r.IsMatch(buff) Then
                        Select Case .type
                            Case IDevice.eDev.reader
                                If getCaptures(buff, r, TagNo) Then .state = IDevice.eState.dataready
                            Case IDevice.eDev.scales
                                If getCaptures(buff, r, weight, units) Then .state = IDevice.eState.dataready
                        End Select
                        status(buff)
                        ' pollPorts set the state to datareading before reading, so dataready can
                        ' only come from this line. getCaptures returns True for any match, so a
                        ' repeated tag or weight still flashes and returns True, though no event
                        ' is raised.
                        If .state() = IDevice.eState.dataready Then
                            r = Nothing : buff = ""

                            flash.Invoke(True)
                            Return True   'flag that new data is ready to be read
                        End If

                    End If
                    r = Nothing
                End If
            End With
            Return False
        End Function

        'A reader returns EID information.
        Private Function getCaptures(ByRef s As String, ByRef r As Regex, ByRef EID As String) As Boolean
            ' Every match in the line is processed in turn.
            Dim m As Match = r.Match(s)
            Dim MID As String = ""
            Dim n As Integer = 0
            EID = ""
            Do While (m.Success)
                n += 1
                'Match object accumulates the captured EID and MID
                Dim cc As CaptureCollection
                Dim t As String
                Dim g As GroupCollection = m.Groups
                For i As Integer = 0 To g.Count - 1
                    cc = g(i).Captures
                    If cc.Count > 0 Then
                        ' Group names are compared upper-cased, so a driver pattern may name them
                        ' in any case. A MID or RESERVED capture is put in front of the EID with a
                        ' space.
                        t = r.GroupNameFromNumber(i).ToUpper()
                        If t = "EID" Then
                            EID = cc(cc.Count - 1).ToString()
                        ElseIf t = "MID" OrElse _
                               t = "RESERVED" Then
                            MID = cc(cc.Count - 1).ToString().Trim()
                        End If
                    End If
                    If EID <> "" And MID <> "" Then
                        EID = MID & " " & EID
                        MID = ""
                        Exit For
                    End If
                Next
                ' A repeated tag is ignored. A new tag is stored with the weight read last (-9999
                ' if none since discovery). A later, different weight then replaces that row's
                ' weight through the duplicate-key path in countScan.
                If EID <> m_lastTagNo Then
                    m_lastTagNo = EID
                    countScan(EID, m_lastWeight)

                    Dim nScans As Integer = ScanCount
                    If IsNothing(emit) Then
                        RaiseEvent dataCaptured(nScans, EID, m_lastWeight, m_lastUnits)
                    Else
                        emit.Invoke(nScans, EID, m_lastWeight, m_lastUnits)
                    End If
                End If
                m = m.NextMatch()
            Loop    'while

            'n counts the number of matches found
            Return (n > 0)
        End Function 'EID_getCaptures

        ' <summary>
        ' Processes regular expression matches for weight and units data.
        ' </summary>
        Private Function getCaptures(ByRef s As String, _
                                     ByRef r As Regex, _
                                     ByRef weight As Single, _
                                     ByRef units As String) As Boolean
            Dim n As Integer = 0
            Dim m As Match = r.Match(s)
            ' -9999 and "" remain when the line has no weight or units group.
            weight = NULL_WEIGHT
            units = ""
            Dim code As String
            Do While (m.Success)
                n += 1
                Dim cc As CaptureCollection
                Dim t As String
                Dim g As GroupCollection = m.Groups
                For i As Integer = 0 To g.Count - 1
                    'note: cc contains always one item
                    cc = g(i).Captures
                    If cc.Count > 0 Then
                        t = r.GroupNameFromNumber(i).ToUpper()
                        If t = "WGHT" _
                        OrElse t = "WEIGHT" _
                        OrElse t = "WT" Then
                            ' Devices send a dot as the decimal separator, whatever the culture.
                            weight = Single.Parse(cc(cc.Count - 1).Value, Globalization.CultureInfo.InvariantCulture)
                        ElseIf t = "UNITS" OrElse _
                               t = "UNIT" Then
                            units = cc(cc.Count - 1).ToString()
                            ' Groups after a units group are not read for this match.
                            Exit For
                        ElseIf t = "CODE" Then
                            code = cc(cc.Count - 1).ToString()
                        End If
                    End If
                Next
                ' A weight equal to the previous one raises nothing and stores nothing. If the
                ' next animal has the same weight, that weight still reaches its row when its tag
                ' is read.
                If weight <> m_lastWeight Then
                    m_lastWeight = weight
                    m_lastUnits = units
                    ' Before any tag has been read, m_lastTagNo is empty and countScan returns -1.
                    ' The weight is still reported but is not stored.
                    countScan(m_lastTagNo, m_lastWeight)
                    Dim nScans As Integer = ScanCount
                    If IsNothing(emit) Then
                        RaiseEvent dataCaptured(nScans, m_lastTagNo, weight, units)
                    Else
                        emit.Invoke(nScans, m_lastTagNo, weight, units)
                    End If
                End If
                m = m.NextMatch()
            Loop
            Return (n > 0)
        End Function

        Private Sub storeConnections()
            Const METHOD_NAME As String = ".storeConnections(): "
            Dim threadName As String = Me.GetType.Name & METHOD_NAME
            Dim sessionFileName As String = getExecutableFolderPath() & "conn.txt"
            ' The 6-character "file:\" prefix is removed so that File and StreamWriter get a plain
            ' path.
            If sessionFileName.StartsWith("file:\") Then sessionFileName = sessionFileName.Remove(0, 6)
            ' The old file is deleted first, so a discovery that finds nothing leaves no history
            ' for the next run.
            If File.Exists(sessionFileName) Then File.Delete(sessionFileName)

            Dim i, n As Integer
            n = 0
            i = haveDevices()
            If i = 0 Then Exit Sub

            Dim currentDevice As device
            Dim writer As StreamWriter = New StreamWriter(sessionFileName, True, System.Text.Encoding.ASCII)
            Try
                'write the port, driver index and bluetooth flag of each discovered device:
                For j As Integer = 0 To devList.Count - 1
                    ' One line "port,index,bluetooth" is written per found device, matched by
                    ' driver name. A driver whose name is not in devList is not written.
                    currentDevice = CType(devList.Item(j), device)
                    If Not IsNothing(m_reader) Then
                        If currentDevice.name() = m_reader.driver.name() Then
                            n += 1
                            writer.WriteLine(m_reader.Port.ToString() & _
                                            "," & _
                                             j.ToString & _
                                             "," & _
                                             m_reader.bluetooth.ToString())
                        End If
                    End If
                    If Not IsNothing(m_scales) Then
                        If currentDevice.name() = m_scales.driver.name() Then
                            n += 1
                            writer.WriteLine(m_scales.Port.ToString() & _
                                            "," & _
                                             j.ToString & _
                                             "," & _
                                             m_scales.bluetooth.ToString())
                        End If
                    End If
                    If Not IsNothing(m_datalogger) Then
                        If currentDevice.name() = m_datalogger.driver.name() Then
                            n += 1
                            writer.WriteLine(m_datalogger.Port.ToString() & _
                                            "," & _
                                             j.ToString & _
                                             "," & _
                                             m_datalogger.bluetooth.ToString())
                        End If
                    End If
                    ' i is the number of found devices, so writing stops once each one is written.
                    If n = i Then Exit For
                Next
                status("Saving device history.")
            Catch ex As Exception
                MsgBox(threadName & "error writing: '" & _
                        sessionFileName & _
                        "'" & vbCrLf & _
                        ex.Message, MsgBoxStyle.Exclamation)
            End Try
            currentDevice = Nothing
            If Not IsNothing(writer) Then writer.Close()
            writer = Nothing
        End Sub

        Private Sub loadConnections(ByVal aPortOK() As Boolean)
            Dim threadName As String = Me.GetType.Name & ".loadConnections(): "
            Dim sessionFileName As String = getExecutableFolderPath() & "conn.txt"
            If sessionFileName.StartsWith("file:\") Then sessionFileName = sessionFileName.Remove(0, 6)
            If Not File.Exists(sessionFileName) Then Exit Sub
            status("Loading device history...")

            Dim tokens() As String
            Dim nport, j As Integer

            Dim line As String = ""
            Dim oldDevice As device
            Dim isBluetooth As Boolean = False
            Dim ct As Integer = 0

            Dim tReader As StreamReader = Nothing
            Try
                tReader = New StreamReader(sessionFileName)
                ' Only the first two lines are read, usable or not.
                While ((tReader.Peek >= 0) And (ct < 2))
                    Try
                        line = tReader.ReadLine()
                        'retrieve line and tokenize each item:
                        tokens = line.Split(",")
                        'check if a port was already used by previous instance of this application:
                        nport = tokens(0)
                        ' A saved entry is used only for a port that exploreReg already marked.
                        ' aPortOK is never written, so history alone never adds a port to the
                        ' scan.
                        If aPortOK(nport - 1) Then
                            j = tokens(1)
                            isBluetooth = tokens(2)
                            ' The saved index is a position in devList. Reordering the description
                            ' file makes old entries point at other drivers.
                            oldDevice = CType(devList.Item(j), device)

                            'the serial port is free and the connection file indicates
                            'that the device was previously connected through that port:
                            If ports(nport - 1) Is Nothing Then
                                ports(nport - 1) = New commport
                                ports(nport - 1).Port = nport
                            End If
                            With ports(nport - 1)
                                .statestring = MSG_SERIALDEVICE
                                .available = True
                                .bluetooth = isBluetooth
                                .driver = oldDevice
                                status("Retrying Port" & nport.ToString() & " -> " & oldDevice.name)
                            End With
                        End If
                    Catch ex As Exception
                        'Continue with the next line
                    End Try
                    ct += 1
                End While
            Catch ex As Exception
                MsgBox(threadName & "error opening: '" & _
                        sessionFileName & _
                        "'" & vbCrLf & _
                        ex.Message, MsgBoxStyle.Exclamation)
            End Try
            If Not IsNothing(tReader) Then
                tReader.Close()
            End If
        End Sub

        Public Delegate Sub flashLED(ByVal bFinished As Boolean)
        ''' <summary>
        ''' weight is -9999 when no weight has been read.
        ''' </summary>
        Public Delegate Sub gotData(ByVal nScans As Integer, ByVal Tag As String, ByVal weight As Single, ByVal units As String)
        Public Delegate Sub showStatus(ByVal s As String)

    End Class

End Namespace
