Imports System.Xml.XPath
Imports dalritix.IO.Serial
Imports System.Text.RegularExpressions
Imports System.Text

Namespace Misc
Public Class Convert

    Public Shared Function Bytes2String(ByVal buffer() As Byte) As String
        Return Encoding.ASCII.GetString(buffer, 0, buffer.Length)
    End Function

    Public Shared Function String2Bytes(ByVal buffer As String) As Byte()
        Return Encoding.ASCII.GetBytes(buffer)
    End Function
    '=============================================================
    'This function calculate the number of seconds between a given date and 1-1-1970
    '=============================================================
    Public Shared Function Date2UTIS(ByVal oldDate As Date) As Integer
        ' Whole seconds since 1 January 1970, so 2 January 1970 00:00:00 gives 86400.
        Return DateDiff("s", "01/01/1970 00:00:00", oldDate)
    End Function
    '=============================================================
    'This function calculates the date given the its UTIS (seconds ellapsed from 1-1-1970)
    '=============================================================
    Public Shared Function UTIS2Date(ByVal intTimeStamp As Integer) As Date
        ' This reverses Date2UTIS, so 86400 gives 2 January 1970.
        Return DateAdd("s", intTimeStamp, "01/01/1970 00:00:00")
    End Function

    '=============================================================
    'This funtion converts long int type device ID in string RFID form aaa bbbbb c ddd eeeeeeeeeeee
    '=============================================================
    Public Shared Function Long2RFID(ByVal lRFID As Long) As String
        ' Bits 38 to 47 hold the three-digit group, bits 49 to 62 the five-digit group, bit 48 the
        ' single flag digit and bits 0 to 37 the twelve-digit number.
        Dim ID1 As Long = (lRFID And &HFFC000000000L) >> 38
        Dim ID2 As Long
        Dim ID3 As Long = (lRFID And &H3FFFFFFFFFL)
        Dim ID4 As Long
        ' Bit 63 selects the prefix: set gives "A", clear gives "R". Only a test against zero is
        ' made, so the sign produced by the shift does not matter.
        Dim ID_Type As Long = (lRFID And &H8000000000000000L) >> 63
        ID4 = (lRFID And &H7FFE000000000000L) >> 49
        ID2 = (lRFID And &H1000000000000L) >> 48

        Dim sRFID As String = "A"

        If ID_Type = 0 Then
            sRFID = "R"
        End If

        ' Each field is zero-padded to its fixed width, so for example a group value of 7 prints
        ' as "007".
        sRFID = sRFID & " " & ID4.ToString("00000") & " " & ID2.ToString("0") & " " & ID1.ToString("000") & " " & ID3.ToString("000000000000")

        Return sRFID
    End Function
    '=====================================
    'This function converts RFID tag (in the form T ABCDE 1 F GHI 000000000000) 
    'to a long int in the packed key format
    '=========================================
    Public Shared Function RFID2Long(ByVal RFID As String) As Long
        ' Separators must repeat the same character via \k<IFS>. The reserved and flag block is
        ' optional, so "123 000000000456" is accepted.
        Dim RFIDRegex As New Regex("^(?<FIRSTCHAR>[\#,L,X,G])?(?<TAGTYPE>[A,F,H,R,W])?((?<IFS>[\,, ,\t,;])(?<RESERVED>\d{4,5})\k<IFS>(?<DATAFLAG>\d)\k<IFS>){0,1}(?<MID>\d{3,4})[\,, ,\t,;]{0,1}(?<EID>\d{12,16})", RegexOptions.ExplicitCapture)

        Dim RFIDCaptures As CaptureCollection
        Dim RFIDGroups As GroupCollection
        Dim RFIDMatch As Match
        Dim MID As Long = 0
        Dim EID As Long = 0
        Dim Reserved As Long = 0
        ' With no tag letter the tag type stays 1, the same as "A". Every other letter gives 0.
        Dim TagType As Long = 1
        Dim DataFlag As Long = 0

        RFIDMatch = RFIDRegex.Match(RFID)

        RFIDGroups = RFIDMatch.Groups
        For i As Integer = 0 To RFIDGroups.Count - 1
            RFIDCaptures = RFIDGroups(i).Captures
            If RFIDCaptures.Count > 0 Then
                Select Case (RFIDRegex.GroupNameFromNumber(i)).ToUpper
                    Case "EID"
                        ' Only the last capture of each group is used.
                        EID = CLng(RFIDCaptures.Item(RFIDCaptures.Count - 1).Value)
                    Case "MID"
                        MID = CLng(RFIDCaptures.Item(RFIDCaptures.Count - 1).Value)
                    Case "RESERVED"
                        Reserved = CLng(RFIDCaptures.Item(RFIDCaptures.Count - 1).Value)
                    Case "TAGTYPE"
                        If RFIDCaptures.Item(RFIDCaptures.Count - 1).Value = "A" Then
                            TagType = 1
                        Else : TagType = 0
                        End If
                    Case "DATAFLAG"
                        DataFlag = CLng(RFIDCaptures.Item(RFIDCaptures.Count - 1).Value)
                End Select
            End If
        Next

        ' This is the same bit layout that Long2RFID unpacks, each field cut to its width. A string
        ' that does not match leaves every field at its default, so only bit 63 is set.
        RFID2Long = (TagType << 63) Or ((Reserved And &H3FFFL) << 49) Or (DataFlag And 1L) << 48 Or ((MID And &H3FFL) << 38) Or (EID And &H3FFFFFFFFFL)

    End Function

End Class
End Namespace
