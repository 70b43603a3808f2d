' Provides a constant weight, -9999, through a shared read-only property.
Namespace IO.Serial.Devices
    Public Class NULL
        Public Shared ReadOnly Property Weight As Single
            Get
                Return -9999
            End Get
        End Property
    End Class
End Namespace
