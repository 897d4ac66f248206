' With the string table stand-in no serial settings can be read, so every operation that needs
' the modem ends in the library's error path: OpenCOMPort fails and ErrorNo is 2.
Public Class GSMSMSTests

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

        Assert.Equal(String.Empty, objSMS.SendMessage(New String("x"c, 200), "+441234567890", False, False))

        Assert.Equal(2, objSMS.ErrorNo)

    End Sub

    <Fact>
    Public Sub WapPushEncodeRejectsEmptyMessageAndUrlAndSendFailsWithoutPort()

        Dim objSMS As New GSMSMS()

        Assert.False(objSMS.WapPushEncode("+441234567890", " ", "http://wap.example", False))

        Assert.Equal(3001, objSMS.ErrorNo)

        Assert.False(objSMS.WapPushEncode("+441234567890", "Hello", " ", False))

        Assert.Equal(3002, objSMS.ErrorNo)

        Assert.True(objSMS.WapPushEncode("+441234567890", "Hello", "http://wap.example", False))

        Assert.Equal(String.Empty, objSMS.WapPushSend())

        Assert.Equal(2, objSMS.ErrorNo)

    End Sub

    <Fact>
    Public Sub EmptyPinSetsError10AndFlowControlIgnoresValuesAbove2()

        Dim objSMS As New GSMSMS()

        objSMS.PIN = " "

        Assert.Equal(10, objSMS.ErrorNo)

        objSMS.FlowControl = 1

        objSMS.FlowControl = 3

        Assert.Equal(1, objSMS.FlowControl)

    End Sub

    <Fact>
    Public Sub SettingsOutsideTheirRangesFallBack()

        Dim objSMS As New GSMSMS()

        objSMS.SMSInterval = 0

        Assert.Equal(0, objSMS.SMSInterval)

        objSMS.SMSInterval = -5

        Assert.Equal(10, objSMS.SMSInterval)

        objSMS.Timeout = 0

        Assert.Equal(10, objSMS.Timeout)

        objSMS.SMSRetry = 9

        Assert.Equal(1, objSMS.SMSRetry)

    End Sub

    <Fact>
    Public Sub ReadInboxRejectsUnknownTypeBeforeThePortAndFailsWithoutPort()

        Dim objSMS As New GSMSMS()

        Assert.False(objSMS.ReadInbox(2))

        Assert.Equal(2004, objSMS.ErrorNo)

        Assert.False(objSMS.ReadInbox(4))

        Assert.Equal(2, objSMS.ErrorNo)

    End Sub

    <Fact>
    Public Sub NewLibraryHasEmptyInboxAndClearFailsWithoutPort()

        Dim objSMS As New GSMSMS()

        Assert.Equal(0, objSMS.InboxCount)

        Assert.False(objSMS.InboxClear())

        Assert.Equal(2, objSMS.ErrorNo)

    End Sub

    <Fact>
    Public Sub PhoneBookMemoryAndReadFailWithoutPort()

        Dim objSMS As New GSMSMS()

        objSMS.PhoneBookMemory = "SM"

        Assert.Equal(2, objSMS.ErrorNo)

        Assert.Equal("SM", objSMS.PhoneBookMemory)

        Assert.False(objSMS.ReadPhoneBook())

        Assert.Equal(2, objSMS.ErrorNo)

    End Sub

    <Fact>
    Public Sub ModemQueriesGiveEmptyResultsWithTheLibraryError()

        Dim objSMS As New GSMSMS()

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

        Assert.Null(objSMS.DetectModem("/dev/ttyNoSuchPort", 100))

    End Sub

    <Fact>
    Public Sub LicenseWithMismatchingKeyStaysUnlicensed()

        Dim objSMS As New GSMSMS()

        Assert.False(objSMS.License("Someone", "0000000000000", "Standard"))

        Assert.False(objSMS.IsLicensed)

    End Sub

End Class
