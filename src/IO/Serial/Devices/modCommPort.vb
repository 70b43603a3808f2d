' Probes whether COM port number PortNum responds by renaming the given Rs232 object and calling
' Query; the rename remains afterwards.
Option Strict On
Namespace IO.Serial.Devices
    Friend Module modCommPort
        Friend Function IsPortAvailable(ByVal PortNum As Integer, ByRef commport As Rs232) As Boolean
            commport.portName = "COM" & PortNum.ToString
            Return commport.Query()
        End Function

    End Module
End Namespace
