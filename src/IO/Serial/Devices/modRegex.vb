' Tests strings against regular expressions. The two-argument overload builds a new Regex on every
' call. The three-argument overload builds one only when the caller's ByRef variable is Nothing,
' then keeps reusing it.
Option Strict On
Namespace IO.Serial.Devices
    Friend Module modRegex

        Function validatePattern(ByRef s As String, ByVal patt As String) As Boolean
            Dim r As Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex(patt, Text.RegularExpressions.RegexOptions.None)
            If s Is Nothing Then
                Return False
            Else
                Return r.IsMatch(s)
            End If
        End Function

        ''' <summary>
        ''' Once r is set, patt is ignored, so a later call with a different pattern still uses the
        ''' cached Regex. Only the first overload returns False for a string of Nothing.
        ''' </summary>
        Function validatePattern(ByRef s As String, ByVal patt As String, ByRef r As Text.RegularExpressions.Regex) As Boolean

            If r Is Nothing Then
                r = New System.Text.RegularExpressions.Regex(patt, Text.RegularExpressions.RegexOptions.None)
            End If

            Return r.IsMatch(s)

        End Function
    End Module
End Namespace
