Imports dalritix.Misc

Public Class ConvertTests

    <Fact>
    Public Sub ConvertsTagsDatesAndBytesBothWays()
        ' Each field lands in a fixed bit range. Letter A sets bit 63, 00001 is placed from bit
        ' 49, the single digit at bit 48, 982 from bit 38, and the twelve-digit number fills the
        ' low bits.
        Dim full As Long = Convert.RFID2Long("A 00001 1 982 000123456789")
        Assert.Equal((1L << 63) Or (1L << 49) Or (1L << 48) Or (982L << 38) Or 123456789L, full)
        Assert.Equal("A 00001 1 982 000123456789", Convert.Long2RFID(full))

        ' Date2UTIS counts seconds: one day after the epoch gives 86400.
        Assert.Equal(86400, Convert.Date2UTIS(#1/2/1970#))
        Assert.Equal(#12/15/2026 10:30:00 AM#, Convert.UTIS2Date(Convert.Date2UTIS(#12/15/2026 10:30:00 AM#)))

        Assert.Equal(New Byte() {65, 66, 67}, Convert.String2Bytes("ABC"))
        Assert.Equal("ABC", Convert.Bytes2String(New Byte() {65, 66, 67}))
    End Sub

    <Fact>
    Public Sub TagWithoutLetterOrReservedBlockIsTypeA()
        ' With only two fields given, the letter becomes A and the block and digit become zeros,
        ' as the string produced back shows.
        Dim plain As Long = Convert.RFID2Long("982 000123456789")
        Assert.Equal((1L << 63) Or (982L << 38) Or 123456789L, plain)
        Assert.Equal("A 00000 0 982 000123456789", Convert.Long2RFID(plain))
    End Sub

    <Fact>
    Public Sub LettersOtherThanAClearTheTypeBit()
        ' Semicolons separate fields just as spaces do. A letter other than A leaves bit 63 clear.
        Dim r As Long = Convert.RFID2Long("R;00002;0;982;000123456789")
        Assert.Equal((2L << 49) Or (982L << 38) Or 123456789L, r)
        Assert.Equal("R 00002 0 982 000123456789", Convert.Long2RFID(r))
    End Sub

End Class
