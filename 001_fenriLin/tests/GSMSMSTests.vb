' With the string table stand-in no serial settings can be read, so every operation that needs
' the modem ends in the library's error path: OpenCOMPort fails and ErrorNo is 2.
Public Class GSMSMSTests

    ''' <summary>
    ''' CloseCOMPort is called on an instance whose port never opened, and the test expects it to
    ''' report False rather than throw.
    ''' </summary>
    <Fact>
    Public Sub PortOpenFailsWithError2AndCloseWithoutOpenPortFails()

        Dim objSMS As New GSMSMS()

        Assert.False(objSMS.OpenCOMPort())

        Assert.Equal(2, objSMS.ErrorNo)

        Assert.False(objSMS.CloseCOMPort())

    End Sub

    <Fact>
    Public Sub SendMessageInPartsReturnsEmptyReferenceWhenNoPortOpens()

        Dim objSMS As New GSMSMS()

        objSMS.CharEncoding = 16

        ' The test name says the 200-character text with CharEncoding 16 takes the split-message
        ' path. Either way, the send must give an empty reference and error 2 once the port cannot
        ' open.
        Assert.Equal(String.Empty, objSMS.SendMessage(New String("x"c, 200), "+441234567890", False, False))

        Assert.Equal(2, objSMS.ErrorNo)

    End Sub

    <Fact>
    Public Sub WapPushEncodeRejectsWhatItCannotBuildAndSendFailsWithoutPort()

        Dim objSMS As New GSMSMS()

        ' ErrorNo is read right after each rejected call, so each code belongs to that call. A
        ' blank text gives 3001, a blank URL gives 3002, and a two-digit number gives 3003.
        Assert.False(objSMS.WapPushEncode("+441234567890", " ", "http://wap.example", False))

        Assert.Equal(3001, objSMS.ErrorNo)

        Assert.False(objSMS.WapPushEncode("+441234567890", "Hello", " ", False))

        Assert.Equal(3002, objSMS.ErrorNo)

        Assert.False(objSMS.WapPushEncode("12", "Hello", "http://wap.example", False))

        Assert.Equal(3003, objSMS.ErrorNo)

        ' An expiry text that cannot be read is rejected with the same 3003 as the short number.
        objSMS.WapPushExpiryTime = "xH"

        Assert.False(objSMS.WapPushEncode("+441234567890", "Hello", "http://wap.example", False))

        Assert.Equal(3003, objSMS.ErrorNo)

        objSMS.WapPushExpiryTime = String.Empty

        ' With the expiry cleared, encoding succeeds without a port. Only WapPushSend reaches the
        ' modem, so it alone fails with 2.
        Assert.True(objSMS.WapPushEncode("+441234567890", "Hello", "http://wap.example", False))

        Assert.Equal(String.Empty, objSMS.WapPushSend())

        Assert.Equal(2, objSMS.ErrorNo)

    End Sub

    <Fact>
    Public Sub EmptyPinSetsError10AndFlowControlIgnoresValuesAbove2()

        Dim objSMS As New GSMSMS()

        objSMS.PIN = " "

        Assert.Equal(10, objSMS.ErrorNo)

        ' Setting 1 and then 3 shows that a value above 2 leaves the earlier value in place rather
        ' than being clamped.
        objSMS.FlowControl = 1

        objSMS.FlowControl = 3

        Assert.Equal(1, objSMS.FlowControl)

    End Sub

    <Fact>
    Public Sub SettingsOutsideTheirRangesFallBack()

        Dim objSMS As New GSMSMS()

        ' The fallbacks differ per setting. SMSInterval keeps 0 but turns -5 into 10, Timeout
        ' turns 0 into 10, and SMSRetry turns 9 into 1.
        objSMS.SMSInterval = 0

        Assert.Equal(0, objSMS.SMSInterval)

        objSMS.SMSInterval = -5

        Assert.Equal(10, objSMS.SMSInterval)

        objSMS.Timeout = 0

        Assert.Equal(10, objSMS.Timeout)

        objSMS.SMSRetry = 9

        Assert.Equal(1, objSMS.SMSRetry)

    End Sub

    ' The GSM 7-bit alphabet is private to the library, so its two tables are reached directly.
    <Fact>
    Public Sub GsmAlphabetMapsEachCharacterToItsOwnCodeBothWays()

        Dim objSMS As New GSMSMS()

        Dim Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

        ' GetMethod returns Nothing for a renamed or missing method, so a rename fails this test
        ' at Invoke time rather than at build time.
        Dim Encode As Reflection.MethodInfo = GetType(GSMSMS).GetMethod("fGSMEncode", Flags)

        Dim Decode As Reflection.MethodInfo = GetType(GSMSMS).GetMethod("fHexToOctetCharacter", Flags)

        ' Æ, æ and ß; the currency sign; the inverted exclamation mark, which also follows the
        ' escape for '|'; and the euro sign as the escape pair 27 101.
        Dim Pairs As New Dictionary(Of String, Integer) From {{ChrW(198), 28}, {ChrW(230), 29}, {ChrW(223), 30}, {ChrW(164), 36}, {ChrW(161), 64}, {ChrW(8364), 27101}}

        For Each Pair As KeyValuePair(Of String, Integer) In Pairs

            ' Invoke returns a boxed Object, and Assert.Equal compares it by value against the
            ' Integer code and the one-character string.
            Assert.Equal(Pair.Value, Encode.Invoke(objSMS, New Object() {Pair.Key}))

            Assert.Equal(Pair.Key, Decode.Invoke(objSMS, New Object() {Pair.Value}))

        Next

    End Sub

    <Fact>
    Public Sub ReadInboxRejectsUnknownTypeBeforeThePortAndFailsWithoutPort()

        Dim objSMS As New GSMSMS()

        ' Type 2 is refused with 2004 before any port is opened. Type 4 passes that check and then
        ' fails at the port with 2.
        Assert.False(objSMS.ReadInbox(2))

        Assert.Equal(2004, objSMS.ErrorNo)

        Assert.False(objSMS.ReadInbox(4))

        Assert.Equal(2, objSMS.ErrorNo)

    End Sub

    <Fact>
    Public Sub NewLibraryHasEmptyInboxAndClearFailsWithoutPort()

        Dim objSMS As New GSMSMS()

        ' A fresh instance reports zero messages without contacting the modem.
        Assert.Equal(0, objSMS.InboxCount)

        Assert.False(objSMS.InboxClear())

        Assert.Equal(2, objSMS.ErrorNo)

    End Sub

    <Fact>
    Public Sub PhoneBookMemoryAndReadFailWithoutPort()

        Dim objSMS As New GSMSMS()

        ' The setter stores the value before it opens the port, so the getter still returns "SM"
        ' after the port fails with 2.
        objSMS.PhoneBookMemory = "SM"

        Assert.Equal(2, objSMS.ErrorNo)

        Assert.Equal("SM", objSMS.PhoneBookMemory)

        Assert.False(objSMS.ReadPhoneBook())

        Assert.Equal(2, objSMS.ErrorNo)

    End Sub

    <Fact>
    Public Sub ModemQueriesGiveEmptyResultsWithTheLibraryError()

        Dim objSMS As New GSMSMS()

        ' Each query is followed by its own ErrorNo check. Numeric queries must give 0 and text
        ' queries an empty string when no port opens.
        Assert.Equal(0, objSMS.BatteryIndicator)

        Assert.Equal(2, objSMS.ErrorNo)

        Assert.Equal(String.Empty, objSMS.IMEI)

        Assert.Equal(2, objSMS.ErrorNo)

        Assert.Equal(0, objSMS.SignalStrength)

        Assert.Equal(2, objSMS.ErrorNo)

        Assert.Equal(String.Empty, objSMS.SendCommand("ATI" & vbCr))

        Assert.Equal(2, objSMS.ErrorNo)

        Assert.Equal(String.Empty, objSMS.USSD("*100#"))

        Assert.Equal(2, objSMS.ErrorNo)

        Assert.False(objSMS.DialCall("+441234567890"))

        Assert.Equal(2, objSMS.ErrorNo)

        Assert.False(objSMS.EndCall())

        Assert.Equal(2, objSMS.ErrorNo)

        ' Only the Nothing result is checked here; ErrorNo is not asserted after DetectModem.
        Assert.Null(objSMS.DetectModem("/dev/ttyNoSuchPort", 100))

    End Sub

    <Fact>
    Public Sub LicenseWithMismatchingKeyStaysUnlicensed()

        Dim objSMS As New GSMSMS()

        ' A key that does not match the name and level makes License return False, and IsLicensed
        ' stays False afterwards.
        Assert.False(objSMS.License("Someone", "0000000000000", "Standard"))

        Assert.False(objSMS.IsLicensed)

    End Sub

End Class
