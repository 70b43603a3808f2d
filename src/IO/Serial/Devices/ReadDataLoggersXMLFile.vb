' Reads an XML file that describes serial devices. IndicatorListString only counts and lists the
' text of devicename elements. Run opens a reader and hands it to FormatXml, which builds device
' objects as it streams through the nodes. A devicename element starts a new device held in
' m_newdev, the following elements set its settings, and a closing tag whose name ends in
' "dataloggers" appends the device to the caller's list. Because m_newdev carries state between
' nodes, each record must start with devicename and end with that closing tag.
Option Strict On
Imports System.Xml
Imports System.Diagnostics
Namespace IO.Serial.Devices

    Public Class ReadDataLoggersXMLFile
        ''' <summary>
        ''' Holds the path last passed to Run.
        ''' </summary>
        Dim m_document As String = ""

        ''' <summary>
        ''' The device currently being built. It is Nothing before the first devicename and after
        ''' each device has been added to the list.
        ''' </summary>
        Dim m_newdev As device = Nothing

        ''' <summary>
        ''' Returns the number of devicename elements and puts their trimmed texts, joined by CRLF,
        ''' into s. For example, names "A" and "B" give s = "A" &amp; vbCrLf &amp; "B" and a result
        ''' of 2. Element names are matched without regard to case.
        ''' </summary>
        Public Function IndicatorListString(ByVal filename As String, ByRef s As String) As Integer
            Dim tmps As String = ""
            Dim reader As XmlTextReader
            Dim sep As String = ""

            reader = New XmlTextReader(filename)
            ' With no resolver, external DTDs and entities are not fetched.
            reader.XmlResolver = Nothing

            IndicatorListString = 0
            While reader.Read
                If reader.NodeType = XmlNodeType.Element Then
                    If reader.Name.ToLower = "devicename" Then
                        ' Moves to the node inside the element, whose Value is the name. For an
                        ' empty element, the next node's Value is used instead.
                        reader.Read()
                        tmps += sep + reader.Value.Trim()
                        sep = vbCrLf
                        IndicatorListString += 1
                    End If
                End If
            End While
            reader.Close()

            s = tmps
            Return IndicatorListString
        End Function

        Public Function Run(ByVal args As String,
                            ByRef devlist As ArrayList) As Integer
            Dim reader As XmlTextReader = Nothing
            Run = 0

            Debug.WriteLine("Reading file " & args)
            m_document = args

            ' If the reader cannot be created, the error is reported and the Finally block still
            ' calls FormatXml with a reader of Nothing. That call throws, the inner Catch reports
            ' the error, and Run returns 0.
            Try
                reader = New XmlTextReader(args)
                reader.XmlResolver = Nothing
            Catch ex As Exception
                globals.errormsg(MSG_FILE_READ_ERR & args & vbCrLf & ex.Message)
            Finally
                Try
                    ' The result is the number of devices appended to devlist.
                    Run = FormatXml(reader, args, devlist)
                Catch ex As Exception
                    globals.errormsg(MSG_XML_STREAM_ERR & args & vbCrLf & ex.Message)
                Finally
                    Debug.WriteLine("Processing of the file complete.")
                End Try

                ' The reader is closed whether or not parsing succeeded.
                If reader IsNot Nothing Then
                    reader.Close()
                    reader = Nothing
                End If
            End Try
        End Function

        ''' <summary>
        ''' Every branch except devicename writes through m_newdev, so a property element that
        ''' appears before any devicename, or after a record has been closed, throws. Run catches
        ''' that exception, and parsing stops.
        ''' </summary>
        Private Function FormatXml(ByVal reader As XmlTextReader,
                                   ByVal filename As String,
                                   ByRef devlist As ArrayList) As Integer

            Dim tempstr As String, nElements As Integer = 0
            ' if the format is right we will have on valid device class

            While reader.Read()
                Select Case reader.NodeType

                    Case XmlNodeType.Element
                        tempstr = reader.Name.ToLower
                        If tempstr = "devicename" Then
                            reader.Read()
                            Try
                                ' The device starts with REGEX_GENERIC_PATTERN, which a later
                                ' regex or pattern element replaces. If construction fails, the
                                ' method returns 0 at once, but devices already appended stay in
                                ' devlist.
                                m_newdev = New device(reader.Value.Trim, REGEX_GENERIC_PATTERN)
                            Catch ex As Exception
                                globals.errormsg(MSG_COM_PORT_OBJ_ERR & ex.ToString())
                                Return 0
                            End Try
                        ElseIf tempstr = "devicetype" Then ' determine the type based on the basic type
                            reader.Read()
                            ' The order of the tests matters because they check for substrings.
                            ' "bluetooth scale" must be tested before "scale", so it becomes
                            ' btscales rather than scales, and "scale reader" becomes scales. Text
                            ' that matches none of the tests leaves type at the device's default,
                            ' unknown.
                            m_newdev.stringtype = reader.Value.Trim.ToLower
                            If m_newdev.stringtype.IndexOf("bluetooth reader") <> -1 Then
                                m_newdev.type = Interfaces.IDevice.eDev.btreader
                            ElseIf m_newdev.stringtype.IndexOf("bluetooth scale") <> -1 Then
                                m_newdev.type = Interfaces.IDevice.eDev.btscales
                            ElseIf m_newdev.stringtype.IndexOf("datalogger") <> -1 Then
                                m_newdev.type = Interfaces.IDevice.eDev.datalogger
                            ElseIf m_newdev.stringtype.IndexOf("scale") <> -1 Then
                                m_newdev.type = Interfaces.IDevice.eDev.scales
                            ElseIf m_newdev.stringtype.IndexOf("reader") <> -1 Then
                                m_newdev.type = Interfaces.IDevice.eDev.reader
                            End If
                        ElseIf tempstr = "description" Then ' Description of the device for the user.
                            reader.Read()
                            m_newdev.description = reader.Value.Trim
                        ElseIf tempstr = "baudrate" Then
                            reader.Read()
                            ' Non-numeric text makes CInt throw, which ends the parse through
                            ' Run's Catch.
                            m_newdev.BaudRate = CInt(reader.Value)
                        ElseIf tempstr = "stopbit" Or tempstr = "stopbits" Then
                            reader.Read()
                            ' For example, "2" gives Two, while "0" or "3" falls back to One.
                            Select Case CInt(reader.Value)
                                Case 1
                                    m_newdev.StopBit = Rs232.StopBits.One
                                Case 2
                                    m_newdev.StopBit = Rs232.StopBits.Two
                                Case Else ' case inavalid value
                                    m_newdev.StopBit = Rs232.StopBits.One
                            End Select
                        ElseIf tempstr = "parity" Then
                            reader.Read()
                            Dim PR As String = reader.Value.Trim
                            ' Any value not listed, for example "space", gives None.
                            Select Case PR.ToLower
                                Case "none"
                                    m_newdev.Parity = Rs232.DataParity.None
                                Case "odd"
                                    m_newdev.Parity = Rs232.DataParity.Odd
                                Case "even"
                                    m_newdev.Parity = Rs232.DataParity.Even
                                Case "mark"
                                    m_newdev.Parity = Rs232.DataParity.Mark
                                Case Else ' case inavalid value
                                    m_newdev.Parity = Rs232.DataParity.None
                            End Select

                        ElseIf tempstr = "regex" Or tempstr = "pattern" Then
                            reader.Read()
                            m_newdev.pattern = reader.Value.Trim
                        ElseIf tempstr = "regex_discover" Then
                            reader.Read()
                            m_newdev.pattern_device = reader.Value.Trim
                        ElseIf tempstr = "databit" Or tempstr = "databits" Then
                            reader.Read()
                            ' A value outside 0–255 makes CByte throw an overflow exception.
                            m_newdev.DataBit = CByte(reader.Value)
                        ElseIf tempstr = "wr_delay" Or tempstr = "delay" Then
                            reader.Read()
                            ' This replaces the 300 set by the device constructor.
                            m_newdev.writeRead_Delay = CInt(reader.Value)
                        ElseIf tempstr = "sendchr" Or tempstr = "cmd" Then
                            reader.Read()
                            m_newdev.sendchr = reader.Value.Trim
                        ElseIf tempstr = "sendchr_discover" Or tempstr = "cmd_discover" Then
                            reader.Read()
                            m_newdev.sendchr_device = reader.Value.Trim
                        ElseIf tempstr = "cmd_readmem" Then
                            reader.Read()
                            m_newdev.cmd_readmem = reader.Value.Trim
                        ElseIf tempstr = "cmd_clearmem" Then
                            reader.Read()
                            m_newdev.cmd_clearmem = reader.Value.Trim
                        ElseIf tempstr = "cmd_init" Then
                            reader.Read()
                            m_newdev.cmd_init = reader.Value.Trim
                        ElseIf tempstr = "rts" Then
                            ' The value is read past and ignored.
                            reader.Read()
                            ' does nothing
                        End If

                    Case XmlNodeType.EndElement
                        ' Matches any end tag whose lower-cased name ends in "dataloggers", for
                        ' example </DataLoggers>. The m_newdev check means an end tag without a
                        ' device in progress adds nothing. devlist is created only if the caller
                        ' passed Nothing.
                        If reader.Name.ToLower Like "*dataloggers" And Not m_newdev Is Nothing Then
                            If devlist Is Nothing Then
                                devlist = New ArrayList
                            End If

                            devlist.Add(m_newdev)

                            ' Cleared so that the next device must begin with its own devicename.
                            m_newdev = Nothing

                            nElements += 1
                        End If
                    Case Else

                End Select
            End While

            Return nElements
        End Function

        ''' <summary>
        ''' Writes one debug line for a node: its depth, its attribute count, one tab per depth
        ''' level, then the node type, name, value and each attribute's value. A node at depth 2 is
        ''' indented with two tabs.
        ''' </summary>
        Private Shared Sub Format(ByRef reader As XmlTextReader, ByVal nodeType As String)
            Dim cnt As Integer

            'Display the depth of the node.'
            Debug.Write(reader.Depth & " ")

            'Display the number of attributes.'
            Debug.Write(reader.AttributeCount & " ")

            ' indent
            For cnt = 0 To reader.Depth - 1
                Debug.Write(vbTab)
            Next

            'Display the type of node.'
            Debug.Write(nodeType & " <" & reader.Name & "> " & reader.Value)

            'Display all the attributes of element node.'
            If reader.HasAttributes Then
                Debug.Write(" Attributes:")
                For cnt = 0 To reader.AttributeCount - 1
                    Debug.Write(" [" & reader.Item(cnt) & "]")
                Next
            End If
            Debug.WriteLine("")
        End Sub
    End Class
End Namespace
