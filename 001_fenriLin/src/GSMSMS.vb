' Drives a GSM modem over the serial link held in myCom. It opens and probes the port, sends text
' commands and gathers replies until a completion marker or an error marker arrives, builds and
' sends SMS and WAP push PDUs, and reads, decodes, joins and deletes inbox messages. Device
' operations call OpenCOMPort first, and mvarPortOpen keeps the port open until CloseCOMPort,
' which also clears mSMSCSet so the next send repeats the setup command. Outcomes are reported
' through mvarErrorNo and mvarErrorDescription, which sub_SetError or sub_CmgsRespErrTranslation
' set and most operations clear when they start. SendMessage passes text to sub_BuildPDUs, which
' fills mPDUCommands and mSMSCLen for fSendPDU, while ReadInbox fills parallel inbox arrays
' indexed from 1 through sub_ParseInbox, sub_ReadInbox and sub_ReadInboxJoin.
Imports System.Text
Imports System.Threading
Imports Microsoft.Win32

Partial Public Class GSMSMS

    ''' <summary>
    ''' When True, OpenCOMPort opens the log file once the probe succeeds, and each command, PDU and
    ''' reply is then written through sub_WriteLogEntry.
    ''' </summary>
    Dim mvarLog As Boolean

    ''' <summary>
    ''' Prefix that OpenLog joins directly to a fixed file name from the table, with no separator
    ''' inserted between them.
    ''' </summary>
    Dim mvarLogPath As String = String.Empty

    ''' <summary>
    ''' Text staged for the next sub_WriteLogEntry call; each caller sets it just before calling.
    ''' </summary>
    Dim mLogEntry As String = String.Empty

    ''' <summary>
    ''' File number from FreeFile while the log is open. 0 means no log is open: sub_WriteLogEntry
    ''' opens one on demand, and CloseCOMPort calls CloseLog only when this is non-zero.
    ''' </summary>
    Dim FileNo As Integer

    ''' <summary>
    ''' Complete PDU text built by fWapPushEncode and sent as it stands by WapPushSend, so a
    ''' successful WapPushEncode must come first or the earlier content goes out.
    ''' </summary>
    Dim WapPushCommand As String = String.Empty

    ''' <summary>
    ''' Characters taken by the SMSC part at the front of WapPushCommand; WapPushSend subtracts them
    ''' from the length it announces.
    ''' </summary>
    Dim mWapPushSMSCLen As Integer

    ''' <summary>
    ''' Character length of the user-data header, WSP header and body of the last WAP push;
    ''' WapPushCheckLength compares it with 280.
    ''' </summary>
    Dim mWapPushLen As Integer

    ''' <summary>
    ''' One PDU per message part. sub_BuildPDUs replaces the array on each build, and fSendPDU walks
    ''' it from index 0 to the upper bound.
    ''' </summary>
    Dim mPDUCommands() As String

    ''' <summary>
    ''' Characters taken by the SMSC part at the front of each mPDUCommands entry; fSendPDU leaves
    ''' them out because the length it announces covers only what follows that part.
    ''' </summary>
    Dim mSMSCLen As Integer

    ''' <summary>
    ''' Raw PDU text of each listed inbox entry, filled by sub_ParseInbox. As in the other inbox
    ''' arrays, slot 0 stays unused and entries start at 1.
    ''' </summary>
    Dim strInboxPDU() As String

    ''' <summary>
    ''' Device storage index of each entry as text. After sub_ReadInboxJoin it can hold several
    ''' indexes joined by a separator, and InboxDelete splits it to delete every stored part.
    ''' </summary>
    Dim strInboxIndex() As String

    Dim strInboxMessage() As String

    Dim strInboxSMSC() As String

    Dim strInboxPhone() As String

    Dim strInboxTime() As String

    ''' <summary>
    ''' Part text built by sub_ReadInbox from the user-data header. It is empty for messages without
    ''' a header and is cleared by sub_ReadInboxJoin once every part of a message has been found.
    ''' </summary>
    Dim strInboxPart() As String

    ''' <summary>
    ''' PDU type octet of each entry; sub_ReadInboxJoin tests its second binary digit to decide
    ''' whether the entry carries a user-data header.
    ''' </summary>
    Dim strInboxPDUType() As String

    ''' <summary>
    ''' The mth_ fields hold the result of the latest sub_StripDeliveredEntry call, which resets
    ''' them when it starts; sub_ReadInbox copies them into the arrays right after each call, before
    ''' the next decode overwrites them.
    ''' </summary>
    Dim mth_PDUType As String = String.Empty

    ''' <summary>
    ''' For each entry: the captured header text, a separator and the entry's own slot number.
    ''' sub_ReadInboxJoin groups entries by a prefix of the header text and reads the slot number
    ''' back; sub_StrDelete renumbers it when slots shift.
    ''' </summary>
    Dim strInboxMemoryParts() As String

    ''' <summary>
    ''' User-data header text taken from the current PDU, starting with its length octet. It is
    ''' compared with the WAP push header and cut into part fields by sub_ReadInbox.
    ''' </summary>
    Dim mth_UDH As String = String.Empty

    ''' <summary>
    ''' Header length in octets as decimal text; fDecode7Bit checks it before removing the fill bit
    ''' from the first octet.
    ''' </summary>
    Dim mth_UDHLen As String = String.Empty

    Dim mth_SMSC As String = String.Empty

    Dim mth_Phone As String = String.Empty

    Dim mth_Time As String = String.Empty

    Dim mth_Message As String = String.Empty

    ''' <summary>
    ''' True when the second binary digit of the PDU type is set. fDecode7Bit reads it, so it must
    ''' be set before the body is decoded, and it stays False while the sender address is decoded.
    ''' </summary>
    Dim mth_HasUDH As Boolean

    Private mBaudRate As Integer

    Dim mvarDataBits As Integer

    Dim mvarParity As String = String.Empty

    Dim mvarStopBits As String = String.Empty

    Dim mvarCOMPort As String = String.Empty

    Dim mvarConcatenate As Boolean

    ''' <summary>
    ''' Validity-period field copied into every SMS PDU and WAP push. The ValidityPeriod setter
    ''' recomputes it from a count and a unit letter.
    ''' </summary>
    Dim ValidityPeriodValue As String = String.Empty

    Dim mvarValidityPeriod As String = String.Empty

    ''' <summary>
    ''' SendMessage and sub_BuildPDUs act on 7, 8 or 16; the setter accepts any value.
    ''' </summary>
    Dim mvarCharEncoding As Integer

    Dim mvarSMSC As String = String.Empty

    Dim mvarSMSInterval As Integer

    Dim mvarTimeout As Integer

    ''' <summary>
    ''' Timeout in milliseconds, kept in step by the Timeout setter. The retrying loops use it as
    ''' their last, long wait, and fSendPDU, ReadInbox, USSD and DialCall use it as their only
    ''' limit.
    ''' </summary>
    Dim to_msec As Integer

    ''' <summary>
    ''' Number of resends after an error reply in fSendPDU and WapPushSend, so each part is tried at
    ''' most this many times plus one.
    ''' </summary>
    Dim mvarSMSRetry As Integer

    ''' <summary>
    ''' True between a successful OpenCOMPort and CloseCOMPort. DetectModem opens and closes the
    ''' port without changing it.
    ''' </summary>
    Dim mvarPortOpen As Boolean

    Dim mvarErrorDescription As String = String.Empty

    Dim mvarErrorNo As Integer

    ''' <summary>
    ''' Set once the setup command has been accepted since the port was opened. While it is set,
    ''' fSendPDU and WapPushSend skip that command and wait SMSInterval seconds instead;
    ''' CloseCOMPort clears it.
    ''' </summary>
    Dim mSMSCSet As Boolean

    ''' <summary>
    ''' Starts at trial until License accepts a key. At trial, SendMessage prepends a notice; below
    ''' enterprise, WapPushEncode does; at licStandard or below, ReadInbox keeps at most ten
    ''' entries.
    ''' </summary>
    Dim mvarLicenseType As LicenseLevel

    ''' <summary>
    ''' 0, 1 or 2 pick the flow-control suffix of the serial settings string; other values add no
    ''' suffix.
    ''' </summary>
    Dim mvarFlowControl As Integer

    Dim mvarInboxMemory As String = String.Empty

    Dim mvarInboxConcatenate As Boolean

    Dim mvarWapPushCreatedOn As Boolean

    Dim mvarWapPushExpiryTime As String = String.Empty

    Dim mvarWapPushAction As Integer

    ''' <summary>
    ''' Serial transport shared by every operation. The code compares Send's result with the number
    ''' of characters it sent and treats a mismatch as a failed write, and it calls ReadString
    ''' repeatedly, taking each result as a new chunk.
    ''' </summary>
    Dim myCom As New CommunicationGsmSMS

    ''' <summary>
    ''' Sets the defaults. Randomize seeds Rnd, which later supplies the concatenation reference in
    ''' sub_BuildPDUs; fWapPushEncode reseeds before drawing its transaction id.
    ''' </summary>
    Public Sub New()

        'Initialize random number generator

        Randomize()

        mBaudRate = 115200
        mvarCharEncoding = 7
        COMPort = StringTable.At(1635106042)
        mvarDataBits = 8
        sub_SetError(0)
        mvarParity = StringTable.At(1635105928)
        mvarConcatenate = True
        mvarSMSC = String.Empty
        mvarSMSInterval = 0
        mvarSMSRetry = 1
        mvarStopBits = StringTable.At(1635105960)
        ' The constructor writes the fields directly rather than through the Timeout setter, so
        ' to_msec is set here as well: 15 seconds is 15000 ms.
        mvarTimeout = 15
        to_msec = 15000
        ValidityPeriodValue = StringTable.At(1635106029)
        mvarValidityPeriod = StringTable.At(1635105814)
        mvarFlowControl = 0
        mvarWapPushCreatedOn = False
        mvarWapPushExpiryTime = String.Empty
        mvarWapPushAction = 1
        mvarPortOpen = False
        mSMSCSet = False
        mvarLicenseType = LicenseLevel.licTrial
        mvarInboxMemory = StringTable.At(1635105823)
        mvarInboxConcatenate = False
        mvarLog = False
        mvarLogPath = StringTable.At(1635105792)
        ' Gives the main inbox arrays a single unused slot 0, so InboxCount reads 0 before the
        ' first ReadInbox.
        ReDim strInboxPDU(0), strInboxIndex(0), strInboxMessage(0), strInboxSMSC(0), strInboxPhone(0), strInboxTime(0), strInboxPart(0)

    End Sub

    ''' <summary>
    ''' Baud rate that OpenCOMPort and DetectModem put first in the settings string; a change takes
    ''' effect only at the next open.
    ''' </summary>
    Public Property BaudRate() As Integer

        Get

            Return mBaudRate

        End Get
        Set(ByVal value As Integer)

            mBaudRate = value

        End Set

    End Property

    ''' <summary>
    ''' Sends a query and returns the number that follows the first comma of the reply, read up to
    ''' the line end. An empty reply gives -100 with error 9; a reply with nothing between the comma
    ''' and the line end gives -100 with no error.
    ''' </summary>
    Public ReadOnly Property BatteryIndicator() As Integer

        Get

            Dim intStart, intEnd As Integer

            Dim intValue As Integer = 0

            sub_SetError(0)

            Dim RecvAnswer As String

            If Not OpenCOMPort() Then

                Return intValue

            End If

            RecvAnswer = RecvCmd(StringTable.At(1635105802))

            If Not RecvAnswer = String.Empty Then

                ' IndexOf is zero-based while Mid and InStr are one-based, so the first +1
                ' converts and the second moves past the comma: a comma at index 4 gives start 6.
                ' Without a comma IndexOf returns -1 and reading starts at position 1.
                intStart = RecvAnswer.IndexOf(","c) + 1 + 1

                intEnd = InStr(intStart, RecvAnswer, Environment.NewLine)

                If intEnd > intStart Then

                    intValue = CInt(Mid(RecvAnswer, intStart, intEnd - intStart))

                Else

                    intValue = -100

                End If

            Else

                intValue = -100

                sub_SetError(9)

            End If

            Return intValue

        End Get

    End Property

    ''' <summary>
    ''' SendMessage and sub_BuildPDUs compare this with 7, 8 and 16 only.
    ''' </summary>
    Public Property CharEncoding() As Integer

        Get

            Return mvarCharEncoding

        End Get
        Set(ByVal value As Integer)

            mvarCharEncoding = value

        End Set

    End Property

    Public Property DataBits() As Integer

        Get

            Return mvarDataBits

        End Get
        Set(ByVal value As Integer)

            mvarDataBits = value

        End Set

    End Property

    Public Property Parity() As String

        Get

            Return mvarParity

        End Get
        Set(ByVal value As String)

            mvarParity = value

        End Set

    End Property

    ''' <summary>
    ''' Put into the serial settings string exactly as given.
    ''' </summary>
    Public Property StopBits() As String

        Get

            Return mvarStopBits

        End Get
        Set(ByVal value As String)

            mvarStopBits = value

        End Set

    End Property

    ''' <summary>
    ''' Port name passed to myCom.Open; it is used only when the port is next opened.
    ''' </summary>
    Public Property COMPort() As String

        Get

            Return mvarCOMPort

        End Get
        Set(ByVal value As String)

            mvarCOMPort = value

        End Set

    End Property

    ''' <summary>
    ''' The getter returns the trimmed text as it was set. The setter reads a count followed by a
    ''' unit letter and turns them into ValidityPeriodValue with one of four formulas chosen by the
    ''' unit.
    ''' </summary>
    Public Property ValidityPeriod() As String

        Get

            Return mvarValidityPeriod

        End Get
        Set(ByVal value As String)

            mvarValidityPeriod = value.Trim()

            Dim intResult As Integer

            Dim intVal As Integer = CInt(Left(value, mvarValidityPeriod.Length - 1))

            Dim strUnit As String = Right(mvarValidityPeriod, 1).ToUpper

            ' The unit is upper-cased before comparing, so lower case works. The formulas give 720
            ' / count - 1, count + 132, count + 166 and count + 192; with the third unit a count
            ' of 2 gives 168 before fByteToHex. An unknown unit leaves intResult at 0.
            If strUnit = StringTable.At(1635105968) Then

                intResult = CInt(720 / intVal - 1)

            ElseIf strUnit = StringTable.At(1635105855) Then

                intResult = intVal - 12 + 1 + 143

            ElseIf strUnit = StringTable.At(1635105831) Then

                intResult = intVal + 166

            ElseIf strUnit = StringTable.At(1635105839) Then

                intResult = intVal + 192

            End If

            ValidityPeriodValue = fByteToHex(intResult)

        End Set

    End Property

    Public Property Concatenate() As Boolean

        Get

            Return mvarConcatenate

        End Get
        Set(ByVal value As Boolean)

            mvarConcatenate = value

        End Set

    End Property

    ''' <summary>
    ''' The getter asks the device and returns the first quoted text of its reply; the setter only
    ''' stores mvarSMSC for the PDUs. Setting a value therefore does not change what the getter
    ''' reports.
    ''' </summary>
    Public Property SMSC() As String

        Get

            Dim intEnd, intStart As Integer

            Dim strTmpInfo As String = String.Empty

            sub_SetError(0)

            Dim RecvAnswer As String

            If Not OpenCOMPort() Then

                Return strTmpInfo

            End If

            RecvAnswer = RecvCmd(StringTable.At(1635105879))

            If Not RecvAnswer = String.Empty Then

                ' The first +1 converts to one-based and the second skips the quote itself; the
                ' value runs to the next quote. With no quote, or two adjacent quotes, the result
                ' is empty.
                intStart = RecvAnswer.IndexOf("""") + 1 + 1

                intEnd = InStr(intStart, RecvAnswer, """")

                If intEnd > intStart Then

                    strTmpInfo = Mid(RecvAnswer, intStart, intEnd - intStart)

                End If

            Else

                strTmpInfo = String.Empty

            End If

            Return strTmpInfo

        End Get
        Set(ByVal value As String)

            mvarSMSC = value

        End Set

    End Property

    ''' <summary>
    ''' Seconds that fSendPDU and WapPushSend sleep before each send except the first one after the
    ''' port was opened.
    ''' </summary>
    Public Property SMSInterval() As Integer

        Get

            Return mvarSMSInterval

        End Get
        Set(ByVal value As Integer)

            ' 0 is allowed: it is the default, no wait between messages.
            If value < 0 Or value > 60 Then

                ' Out-of-range values are replaced with 10 rather than clamped, so 75 becomes 10,
                ' not 60.
                value = 10

            End If

            mvarSMSInterval = value

        End Set

    End Property

    Public Property Timeout() As Integer

        Get

            Return mvarTimeout

        End Get
        Set(ByVal value As Integer)

            ' Same replacement rule as SMSInterval, except that 0 is also out of range here; 20
            ' gives to_msec 20000.
            If value < 1 Or value > 60 Then

                value = 10

            End If

            mvarTimeout = value

            to_msec = mvarTimeout * 1000

        End Set

    End Property

    Public Property SMSRetry() As Integer

        Get

            Return mvarSMSRetry

        End Get
        Set(ByVal value As Integer)

            ' Values outside 0 to 5 become 1. With 0, the first error reply already exceeds the
            ' limit, so no resend happens.
            If value < 0 Or value > 5 Then

                value = 1

            End If

            mvarSMSRetry = value

        End Set

    End Property

    ''' <summary>
    ''' False when the port cannot be opened, because Exit Property leaves the default; otherwise
    ''' True for any non-empty reply to the query.
    ''' </summary>
    Public ReadOnly Property SMSSupported() As Boolean

        Get

            Dim strTmp As String

            If Not OpenCOMPort() Then

                Exit Property

            Else

                strTmp = RecvCmd(StringTable.At(1635105862))

                SMSSupported = Not strTmp = String.Empty

            End If

        End Get

    End Property

    Public ReadOnly Property ErrorNo() As Integer

        Get

            ErrorNo = mvarErrorNo

        End Get

    End Property

    Public ReadOnly Property ErrorDescription() As String

        Get

            ErrorDescription = mvarErrorDescription

        End Get

    End Property

    ''' <summary>
    ''' Sends the PIN only when the device reports a state other than the one the code accepts as
    ''' ready. It tries the PIN quoted, then unquoted, then reads the state again. An empty PIN
    ''' gives error 10, an unreadable state error 11, and a rejected or ineffective PIN error 12.
    ''' </summary>
    Public WriteOnly Property PIN() As String

        Set(ByVal value As String)

            sub_ClearError()

            Dim intStart, intEnd As Integer

            Dim RecvAnswer As String

            If value.Trim.Length = 0 Then

                sub_SetError(10)

            Else

                If Not OpenCOMPort() Then
                    Exit Property
                Else
                    ' fStripControl removes CR, LF, Ctrl-Z and quotes, so the PIN cannot end the
                    ' command early or break its quoting.
                    value = fStripControl(value)

                    RecvAnswer = RecvCmd(StringTable.At(1635105910))

                    If Not RecvAnswer = String.Empty Then

                        ' One-based start two characters after the colon; the state text then runs
                        ' to the line end.
                        intStart = RecvAnswer.IndexOf(":"c) + 1 + 2

                        intEnd = InStr(intStart, RecvAnswer, Environment.NewLine)

                        If intEnd > intStart Then

                            RecvAnswer = Mid(RecvAnswer, intStart, intEnd - intStart)

                        End If

                    Else

                        sub_SetError(11)

                        Exit Property

                    End If

                    If Not RecvAnswer = StringTable.At(1635105893) Then

                        ' RecvCmd writes any command that starts with this prefix to the log with
                        ' the value masked, so the PIN does not reach the log file.
                        RecvAnswer = RecvCmd(StringTable.At(1635105897) & """" & value & """")

                        If RecvAnswer.IndexOf(StringTable.At(1635106200)).Equals(-1) Then

                            ' When the reply lacks the completion marker, the same PIN is tried
                            ' once more without quotes before error 12 is set.
                            RecvAnswer = RecvCmd(StringTable.At(1635105897) & value)

                            If RecvAnswer.IndexOf(StringTable.At(1635106200)).Equals(-1) Then

                                sub_SetError(12)

                                Exit Property

                            End If

                        End If

                        ' A completion marker alone is not taken as success: the state is read
                        ' again and must now match the ready value.
                        RecvAnswer = RecvCmd(StringTable.At(1635105910))

                        If Not RecvAnswer = String.Empty Then

                            intStart = RecvAnswer.IndexOf(":"c) + 1 + 2

                            intEnd = InStr(intStart, RecvAnswer, Environment.NewLine)

                            If intEnd > intStart Then

                                RecvAnswer = Mid(RecvAnswer, intStart, intEnd - intStart)

                            End If

                        Else

                            sub_SetError(11)

                            Exit Property

                        End If

                        If Not RecvAnswer = StringTable.At(1635105893) Then

                            sub_SetError(12)

                        End If

                    End If

                End If
            End If

        End Set

    End Property

    ''' <summary>
    ''' Major, minor and revision of the running application, joined by a table separator; the build
    ''' number is left out.
    ''' </summary>
    Public ReadOnly Property Version() As String

        Get

            Version = My.Application.Info.Version.Major & StringTable.At(1635106177) & My.Application.Info.Version.Minor & StringTable.At(1635106177) & My.Application.Info.Version.Revision

        End Get

    End Property

    ''' <summary>
    ''' True for any level other than licTrial.
    ''' </summary>
    Public ReadOnly Property IsLicensed() As Boolean

        Get

            Return Not mvarLicenseType = LicenseLevel.licTrial

        End Get
    End Property

    Public Property FlowControl() As Integer

        Get

            Return mvarFlowControl

        End Get
        Set(ByVal value As Integer)

            ' Values above 2 are ignored and the old value stays. Negative values are stored but
            ' match no case in OpenCOMPort or DetectModem, so no flow-control suffix is appended.
            If value > 2 Then

                Exit Property

            End If

            mvarFlowControl = value

        End Set

    End Property

    ''' <summary>
    ''' Asks the device and cuts the answer out of the reply. IMSI, Manufacturer, Model and Firmware
    ''' use the same parsing with their own command and filler string.
    ''' </summary>
    Public ReadOnly Property IMEI() As String

        Get

            Dim strTmpInfo As String = String.Empty

            sub_ClearError()

            Dim intStart As Integer, intEnd As Integer

            Dim RecvAnswer As String

            If Not OpenCOMPort() Then

                Return strTmpInfo

            End If

            RecvAnswer = RecvCmd(StringTable.At(1635106185))

            If Not RecvAnswer = String.Empty Then

                ' Removes the echoed command with its line break, then replaces a table string
                ' with the table delimiter, so the first line break left is the one just before
                ' the value.
                RecvAnswer = RecvAnswer.Replace(StringTable.At(1635106185) & Environment.NewLine, String.Empty)

                RecvAnswer = RecvAnswer.Replace(StringTable.At(1635106239), StringTable.At(1635106220))

                ' IndexOf of the line break is zero-based; +1 makes it one-based and +2 steps over
                ' both break characters. A break at index 0 puts the value's start at position 3.
                intStart = RecvAnswer.IndexOf(Environment.NewLine) + 1 + 2

                ' The value ends two characters before the line break that precedes the completion
                ' marker, hence the extra -2: start 3 and end 20 give 15 characters.
                intEnd = InStr(intStart, RecvAnswer, Environment.NewLine & StringTable.At(1635106200))

                If intEnd > intStart Then

                    strTmpInfo = Mid(RecvAnswer, intStart, intEnd - intStart - 2)

                End If

            Else

                strTmpInfo = String.Empty

            End If

            Return strTmpInfo

        End Get

    End Property

    ''' <summary>
    ''' Same parsing as IMEI, with its own command and filler string.
    ''' </summary>
    Public ReadOnly Property IMSI() As String

        Get

            Dim strTmpInfo As String = String.Empty

            sub_ClearError()

            Dim intStart As Integer, intEnd As Integer

            Dim RecvAnswer As String

            If Not OpenCOMPort() Then

                Return strTmpInfo
            End If

            RecvAnswer = RecvCmd(StringTable.At(1635106260))

            If Not RecvAnswer = String.Empty Then

                RecvAnswer = RecvAnswer.Replace(StringTable.At(1635106260) & Environment.NewLine, String.Empty)

                RecvAnswer = RecvAnswer.Replace(StringTable.At(1635106266), StringTable.At(1635106220))

                intStart = RecvAnswer.IndexOf(Environment.NewLine) + 1 + 2

                intEnd = InStr(intStart, RecvAnswer, Environment.NewLine & StringTable.At(1635106200))

                If intEnd > intStart Then

                    strTmpInfo = Mid(RecvAnswer, intStart, intEnd - intStart - 2)

                End If

            Else

                strTmpInfo = String.Empty

            End If

            Return strTmpInfo

        End Get

    End Property

    ''' <summary>
    ''' Same parsing as IMEI, with its own command and filler string.
    ''' </summary>
    Public ReadOnly Property Manufacturer() As String

        Get

            Dim strTmpInfo As String = String.Empty

            sub_ClearError()

            Dim intStart As Integer, intEnd As Integer

            Dim RecvAnswer As String

            If Not OpenCOMPort() Then

                Return strTmpInfo

            End If

            RecvAnswer = RecvCmd(StringTable.At(1635106255))

            If Not RecvAnswer = String.Empty Then

                RecvAnswer = RecvAnswer.Replace(StringTable.At(1635106255) & Environment.NewLine, String.Empty)

                RecvAnswer = RecvAnswer.Replace(StringTable.At(1635106300), StringTable.At(1635106220))

                intStart = RecvAnswer.IndexOf(Environment.NewLine) + 1 + 2

                intEnd = InStr(intStart, RecvAnswer, Environment.NewLine & StringTable.At(1635106200))

                If intEnd > intStart Then

                    strTmpInfo = Mid(RecvAnswer, intStart, intEnd - intStart - 2)

                End If

            Else

                strTmpInfo = String.Empty

            End If

            Return strTmpInfo

        End Get

    End Property

    ''' <summary>
    ''' Same parsing as IMEI; DetectModem removes the same filler string when it reads the model
    ''' during a probe.
    ''' </summary>
    Public ReadOnly Property Model() As String

        Get

            Dim strTmpInfo As String = String.Empty

            sub_ClearError()

            Dim intStart As Integer, intEnd As Integer

            Dim RecvAnswer As String

            If Not OpenCOMPort() Then

                Return strTmpInfo

            End If
            RecvAnswer = RecvCmd(StringTable.At(1635106272))

            If Not RecvAnswer = String.Empty Then

                RecvAnswer = RecvAnswer.Replace(StringTable.At(1635106272) & Environment.NewLine, String.Empty)

                RecvAnswer = RecvAnswer.Replace(StringTable.At(1635106069), StringTable.At(1635106220))

                intStart = RecvAnswer.IndexOf(Environment.NewLine) + 1 + 2

                intEnd = InStr(intStart, RecvAnswer, Environment.NewLine & StringTable.At(1635106200))

                If intEnd > intStart Then

                    strTmpInfo = Mid(RecvAnswer, intStart, intEnd - intStart - 2)

                End If

            Else

                strTmpInfo = String.Empty

            End If

            Return strTmpInfo

        End Get

    End Property

    ''' <summary>
    ''' Same parsing as IMEI, with its own command and filler string.
    ''' </summary>
    Public ReadOnly Property Firmware() As String

        Get

            Dim strTmpInfo As String = String.Empty

            sub_ClearError()

            Dim intStart As Integer, intEnd As Integer

            Dim RecvAnswer As String

            If Not OpenCOMPort() Then

                Return strTmpInfo

            End If

            RecvAnswer = RecvCmd(StringTable.At(1635106073))

            If Not RecvAnswer = String.Empty Then

                RecvAnswer = RecvAnswer.Replace(StringTable.At(1635106073) & Environment.NewLine, String.Empty)

                RecvAnswer = RecvAnswer.Replace(StringTable.At(1635106062), StringTable.At(1635106220))

                intStart = RecvAnswer.IndexOf(Environment.NewLine) + 1 + 2

                intEnd = InStr(intStart, RecvAnswer, Environment.NewLine & StringTable.At(1635106200))

                If intEnd > intStart Then

                    strTmpInfo = Mid(RecvAnswer, intStart, intEnd - intStart - 2)

                End If

            Else

                strTmpInfo = String.Empty

            End If

            Return strTmpInfo

        End Get

    End Property

    ''' <summary>
    ''' Returns 0 when the port cannot be opened, the reply is empty, no value is found or the
    ''' device reports 99; otherwise it returns the reported value scaled by 3.23.
    ''' </summary>
    Public ReadOnly Property SignalStrength() As Integer

        Get

            sub_ClearError()

            Dim intValue, intReturn As Integer

            Dim intStart, intEnd As Integer

            Dim RecvAnswer As String

            If Not OpenCOMPort() Then

                Exit Property

            End If

            RecvAnswer = RecvCmd(StringTable.At(1635106098))

            If Not RecvAnswer = String.Empty Then

                RecvAnswer = RecvAnswer.Replace(StringTable.At(1635106087), StringTable.At(1635106220))

                ' Reading starts just after the first space and stops at the table separator, the
                ' same one that joins the serial settings; Val takes the leading number of that
                ' slice.
                intStart = RecvAnswer.IndexOf(" "c) + 1 + 1

                intEnd = InStr(intStart, RecvAnswer, StringTable.At(1635105936))

                If intEnd > intStart Then

                    intValue = CInt(Val(Mid(RecvAnswer, intStart, intEnd - intStart)))

                Else

                    intValue = 99

                End If

                If intValue = 99 Then

                    intReturn = 0

                Else

                    ' CInt rounds the product: 20 gives 64.6, so 65, and 31 gives 100.13, so 100.
                    intReturn = CInt(intValue * 3.23)

                End If

            Else

                intReturn = 0

            End If

            Return intReturn

        End Get

    End Property

    ''' <summary>
    ''' Returns the first quoted text of the reply, parsed as in the SMSC getter.
    ''' </summary>
    Public ReadOnly Property NetworkInfo() As String

        Get

            Dim strTmpInfo As String = String.Empty

            sub_ClearError()

            Dim intStart As Integer, intEnd As Integer

            Dim RecvAnswer As String

            If Not OpenCOMPort() Then

                Return strTmpInfo

            End If

            RecvAnswer = RecvCmd(StringTable.At(1635106091))

            If Not RecvAnswer = String.Empty Then

                intStart = RecvAnswer.IndexOf("""") + 1 + 1

                intEnd = InStr(intStart, RecvAnswer, """")

                If intEnd > intStart Then

                    strTmpInfo = Mid(RecvAnswer, intStart, intEnd - intStart)

                End If

            Else

                strTmpInfo = String.Empty

            End If

            Return strTmpInfo

        End Get

    End Property

    ''' <summary>
    ''' Default property over the inbox arrays. Valid numbers run from 1 to InboxCount; 0 is the
    ''' unused slot, and larger numbers raise IndexOutOfRangeException.
    ''' </summary>
    Default Public ReadOnly Property InboxMessage(ByVal Number As Integer) As String

        Get

            Return strInboxMessage(Number)

        End Get

    End Property

    Public ReadOnly Property InboxSMSC(ByVal Number As Integer) As String

        Get

            Return strInboxSMSC(Number)

        End Get

    End Property

    Public ReadOnly Property InboxPhone(ByVal Number As Integer) As String

        Get

            Return strInboxPhone(Number)

        End Get

    End Property

    Public ReadOnly Property InboxTime(ByVal Number As Integer) As String

        Get

            Return strInboxTime(Number)

        End Get

    End Property

    Public ReadOnly Property InboxPart(ByVal Number As Integer) As String

        Get

            Return strInboxPart(Number)

        End Get

    End Property

    ''' <summary>
    ''' ReadInbox reads this on each call: when True, the parts of one message are merged into a
    ''' single entry.
    ''' </summary>
    Public Property InboxConcatenate() As Boolean

        Get

            Return mvarInboxConcatenate

        End Get
        Set(ByVal value As Boolean)

            mvarInboxConcatenate = value

        End Set

    End Property

    Public ReadOnly Property InboxCount() As Integer

        Get

            ' Slot 0 is unused, so the upper bound is the message count.
            Return strInboxMessage.GetUpperBound(0)

        End Get

    End Property

    ''' <summary>
    ''' The setter stores the name before talking to the device. If the port cannot be opened the
    ''' name is kept and no command is sent; an empty reply sets error 2002 but also keeps the name.
    ''' </summary>
    Public Property InboxMemory() As String

        Get

            Return mvarInboxMemory

        End Get
        Set(ByVal value As String)

            mvarInboxMemory = value

            sub_SetError(0)

            Dim RecvAnswer As String

            If Not OpenCOMPort() Then

                Exit Property

            End If

            RecvAnswer = RecvCmd(StringTable.At(1635106138) & """" & fStripControl(value) & """")

            If RecvAnswer = String.Empty Then

                sub_SetError(2002)

            End If

        End Set

    End Property

    Public Property WapPushCreatedOn() As Boolean

        Get

            Return mvarWapPushCreatedOn

        End Get
        Set(ByVal value As Boolean)

            mvarWapPushCreatedOn = value

        End Set

    End Property

    ''' <summary>
    ''' A count followed by a unit letter, read by fWapPushEncode; empty means the PDU gets no
    ''' expiry field.
    ''' </summary>
    Public Property WapPushExpiryTime() As String

        Get

            Return mvarWapPushExpiryTime

        End Get
        Set(ByVal value As String)

            mvarWapPushExpiryTime = value

        End Set

    End Property

    ''' <summary>
    ''' 0, 1 or 2 pick a body suffix in fWapPushEncode; other values add none.
    ''' </summary>
    Public Property WapPushAction() As Integer

        Get

            Return mvarWapPushAction

        End Get
        Set(ByVal value As Integer)

            mvarWapPushAction = value

        End Set

    End Property

    ''' <summary>
    ''' Read only when OpenLog opens the file, so a change affects the next log file, not one that
    ''' is already open.
    ''' </summary>
    Public Property LogPath() As String

        Get

            Return mvarLogPath

        End Get
        Set(ByVal value As String)

            mvarLogPath = value

        End Set

    End Property

    ''' <summary>
    ''' Turning this off stops new entries but does not close an open log; CloseCOMPort does that.
    ''' </summary>
    Public Property Log() As Boolean

        Get

            Return mvarLog

        End Get
        Set(ByVal value As Boolean)

            mvarLog = value

        End Set

    End Property

    ''' <summary>
    ''' Encodes MessageText for the current CharEncoding (7, 8 or 16), builds one PDU or one per
    ''' part, and sends them. Returns the message reference of the last part sent, or an empty
    ''' string when sending fails; ErrorNo and ErrorDescription tell why. Any other CharEncoding
    ''' matches no case, so the text is not encoded and no coding scheme is set.
    ''' </summary>
    Public Function SendMessage(ByVal MessageText As String, ByVal DestinationNo As String, ByVal DelReport As Boolean, ByVal Alert As Boolean) As String

        Dim IsMultiPart As Boolean

        Dim intEncoded As Integer

        Dim msgText As String = String.Empty

        IsMultiPart = False

        Dim b As Char

        Dim i As Integer

        ' The notice is added before encoding, so it counts toward the length limits and the split
        ' into parts.
        If mvarLicenseType = LicenseLevel.licTrial Then

            MessageText = StringTable.At(1635106121) & Environment.NewLine & MessageText

        End If

        Dim ConvertedMsgText As String = String.Empty

        Select Case mvarCharEncoding

            Case 7

                ConvertedMsgText = MessageText

                ' The loop reads the unchanged copy while replacements go into MessageText.
                ' Replace changes every occurrence, so a repeated character is rewritten on its
                ' first visit and later visits find nothing left to replace.
                For i = 0 To ConvertedMsgText.Length - 1

                    b = ConvertedMsgText.Chars(i)

                    intEncoded = fGSMEncode(b)

                    ' fGSMEncode reports an extension-table character as 27 followed by its
                    ' extension code in decimal, so 2740 is escape 27 plus code 40. Each such
                    ' character is rewritten as Chr(255), which fGSMEncode maps back to 27, plus a
                    ' character whose own code is the extension code. fMsgSegment then packs
                    ' the pair as two septets. Other four- or five-digit results match no case and
                    ' leave the text as it is.
                    If CStr(intEncoded).Length = 4 Or CStr(intEncoded).Length = 5 Then

                        Select Case intEncoded

                            Case 2710

                                ' form feed

                                MessageText = MessageText.Replace(b, Chr(255) & vbLf)

                            Case 2720

                                ' ^

                                MessageText = MessageText.Replace(b, Chr(255) & "Λ")

                            Case 2740

                                ' {

                                MessageText = MessageText.Replace(b, Chr(255) & "(")

                            Case 2741

                                ' }

                                MessageText = MessageText.Replace(b, Chr(255) & ")")

                            Case 2747

                                ' \

                                MessageText = MessageText.Replace(b, Chr(255) & "/")

                            Case 2760

                                ' [

                                MessageText = MessageText.Replace(b, Chr(255) & "<")

                            Case 2761

                                ' ~

                                MessageText = MessageText.Replace(b, Chr(255) & "=")

                            Case 2762

                                ' ]

                                MessageText = MessageText.Replace(b, Chr(255) & ">")

                            Case 2764

                                ' |

                                MessageText = MessageText.Replace(b, Chr(255) & "¡")

                            Case 27101

                                ' €

                                MessageText = MessageText.Replace(b, Chr(255) & "e")

                        End Select

                    End If

                Next

                ' The limit is applied after rewriting, so each extension character counts twice:
                ' 159 plain characters plus one brace make 161 and force several parts. Trim
                ' affects only the single-part text.
                msgText = Left(MessageText, 160).Trim

                If MessageText.Length > 160 Then

                    IsMultiPart = True

                End If

            ' 8-bit text is not rewritten, and 140 characters fit one part.
            Case 8

                msgText = Left(MessageText, 140).Trim

                If MessageText.Length > 140 Then

                    IsMultiPart = True

                End If

            ' 16-bit text allows 70 characters per part.
            Case 16

                msgText = Left(MessageText, 70).Trim

                If MessageText.Length > 70 Then

                    IsMultiPart = True

                End If

        End Select

        ' The full rewritten text goes in here, and sub_BuildPDUs splits it into parts.
        If mvarConcatenate And IsMultiPart Then

            sub_BuildPDUs(DestinationNo, MessageText, mvarSMSC, mvarCharEncoding, ValidityPeriodValue, DelReport, Alert, True)

        Else

            ' Without Concatenate, or for text within the limit, only msgText is built, so
            ' anything beyond 160, 140 or 70 characters is not sent.
            sub_BuildPDUs(DestinationNo, msgText, mvarSMSC, mvarCharEncoding, ValidityPeriodValue, DelReport, Alert)

        End If

        ' fSendPDU sends whatever mPDUCommands holds when it runs.
        Return fSendPDU()

    End Function

    ''' <summary>
    ''' Opens the COM port
    ''' </summary>
    ''' <returns>Returns True if the operation is successful otherwise returns False</returns>
    Public Function OpenCOMPort() As Boolean

        Dim intT As Integer

        Dim intI As Integer

        Dim intTt As Integer


        Dim modemString As String = String.Empty

        Dim RecvAnswer As String = String.Empty

        ' mvarPortOpen is true while the port is open. Every public operation calls this
        ' first. Once the port is open it returns True at once, without clearing the error, until
        ' CloseCOMPort.
        If (mvarPortOpen = False) Then

            sub_ClearError()

            ' Settings string: baud rate, parity, data bits and stop bits joined by the table
            ' separator, followed by a flow-control suffix.
            modemString = CStr(mBaudRate) & StringTable.At(1635105936) & mvarParity & StringTable.At(1635105936) & CStr(mvarDataBits) & StringTable.At(1635105936) & mvarStopBits

            Select Case mvarFlowControl

                Case 0

                    modemString = modemString & StringTable.At(1635106157)

                Case 1

                    modemString = modemString & StringTable.At(1635106454)

                Case 2

                    modemString = modemString & StringTable.At(1635106463)

            End Select

            ' If Open fails, error 2 is set and the port is not counted as open.
            If Not myCom.Open(mvarCOMPort, modemString) Then

                ' RS232 Port could not be opened

                sub_SetError(2)

                OpenCOMPort = False

                Exit Function

            End If

            RecvAnswer = String.Empty

            ' Retry plan shared with RecvCmd and SendCmdAT: attempts 1 to 3 wait 3000 ms each,
            ' attempt 4 waits to_msec, and a timeout after that ends with failure. With Timeout 15
            ' the code waits 9 s plus 15 s before giving up.
            intI = 1

            intTt = 3000

            Thread.Sleep(100)

CheckModemReady:

            ' The probe must be reported as 5 characters written; any other count gives error 6
            ' and closes the port.
            If Not myCom.Send(StringTable.At(1635106432)) = 5 Then

                'No answer from the serial port: an error occured

                sub_SetError(6)

                myCom.Close()

                OpenCOMPort = False

                Exit Function

            End If

            Thread.Sleep(100)

            intT = Environment.TickCount

            Do

                ' Here intT is not reset when data arrives, and the end test looks only at the
                ' latest ReadString chunk, not at all the text received so far.
                If Environment.TickCount - intT > intTt Then

                    Select Case intI

                        Case Is < 3

                            intI = intI + 1

                            GoTo CheckModemReady

                        Case Is > 3

                            sub_SetError(6)

                            myCom.Close()

                            OpenCOMPort = False

                            Exit Function

                        Case 3

                            intTt = to_msec

                            intI = intI + 1

                            GoTo CheckModemReady

                    End Select
                End If

                Thread.Sleep(5)

                RecvAnswer = myCom.ReadString()

            Loop Until RecvAnswer.IndexOf(StringTable.At(1635106200)) >= 0 Or RecvAnswer.IndexOf(StringTable.At(1635106484)) >= 0

            ' An error reply counts as a failed probe: error 7 is set and the port is closed
            ' again.
            If RecvAnswer.IndexOf(StringTable.At(1635106484)) >= 0 Then

                sub_SetError(7)

                myCom.Close()

                OpenCOMPort = False

                Exit Function

            Else

                ' Logging starts only here, after the probe has succeeded, and the first entry
                ' records the port and the settings string.
                mvarPortOpen = True

                If (mvarLog = True) Then

                    Call OpenLog()

                    mLogEntry = StringTable.At(1635106488) & mvarCOMPort & StringTable.At(1635106476) & modemString & StringTable.At(1635106516)

                    Call sub_WriteLogEntry()

                End If

            End If

        End If

        ' Reached when the port was already open or has just been opened and probed.
        OpenCOMPort = True

    End Function

    ''' <summary>
    ''' Closes the COM port
    ''' </summary>
    ''' <returns>Returns True if the operation is successful otherwise returns False</returns>
    Public Function CloseCOMPort() As Boolean

        Dim blnResult As Boolean = False

        ' Returns False when the port is not open or myCom.Close fails; in the second case
        ' mvarPortOpen stays True.
        If (mvarPortOpen = True) Then

            If myCom.Close() = True Then

                mvarPortOpen = False

                blnResult = True

                ' After a reopen, the next send must issue the setup command again.
                mSMSCSet = False

                ' A log file opened while Log was on is closed even if Log was turned off since.
                If Not FileNo = 0 Then

                    Call CloseLog()

                End If

            End If

        End If

        CloseCOMPort = blnResult

    End Function

    ''' <summary>
    ''' Sends a command to the GSM SMS device
    ''' </summary>
    ''' <param name="Command">The command to be sent</param>
    ''' <returns>Returns the response from the GSM SMS device</returns>
    Private Function RecvCmd(ByVal Command As String) As String

        Dim intT As Integer

        Dim intI As Integer

        Dim intTt As Integer

        ' Errors are cleared for each command, so a caller sees only the outcome of its latest
        ' RecvCmd.
        sub_ClearError()

        RecvCmd = String.Empty

        Dim sCharRead As String = String.Empty

        Dim Loc_MyBuff As New StringBuilder

        intI = 1 ' Reset the inner counter of the loop option

        intTt = 3000 ' Initial timeout

        ' The table terminator is appended here; SendCmdAT sends commands exactly as given.
        Command = Command & StringTable.At(1635106500)

RepeatSendCommand:

        If (mvarLog = True) Then

            ' Commands with this prefix carry a PIN, so only the prefix and four asterisks are
            ' logged.
            If Command.StartsWith(StringTable.At(1635105897), StringComparison.Ordinal) Then

                mLogEntry = StringTable.At(1635106508) & Environment.NewLine & StringTable.At(1635105897) & "****"

            Else

                mLogEntry = StringTable.At(1635106508) & Environment.NewLine & Command

            End If

            Call sub_WriteLogEntry()

        End If

        ' A short write gives error 3 and an empty result without waiting for a reply.
        If Not myCom.Send(Command) = Command.Length Then

            sub_SetError(3)

            Return RecvCmd

        End If

        Thread.Sleep(100)

        intT = Environment.TickCount

        Do

            If Environment.TickCount - intT > intTt Then

                ' Same retry plan as OpenCOMPort. Each resend jumps back to the label, logs and
                ' sends again, but Loc_MyBuff is not cleared, so text that arrived after an
                ' earlier attempt stays in the result.
                Select Case intI

                    Case Is < 3

                        intI = intI + 1

                        GoTo RepeatSendCommand

                    Case Is > 3

                        sub_SetError(1)

                        GoTo Terminate

                    Case 3

                        intTt = to_msec

                        intI = intI + 1

                        GoTo RepeatSendCommand

                End Select

            End If

            Thread.Sleep(5)

            sCharRead = myCom.ReadString()

            If Not sCharRead.Length = 0 Then

                ' The timer restarts on every chunk, so the limit measures silence rather than
                ' total time.
                intT = Environment.TickCount

                Loc_MyBuff.Append(sCharRead)

            End If

        Loop Until sCharRead.IndexOf(StringTable.At(1635106200)) >= 0 Or sCharRead.IndexOf(StringTable.At(1635106484)) >= 0

        ' The logged reply is the whole buffer, including text from earlier attempts.
        If (mvarLog = True) Then

            mLogEntry = StringTable.At(1635106545) & Loc_MyBuff.ToString()

            Call sub_WriteLogEntry()

        End If

        ' IndexOf + 1 = 0 means the last chunk holds no error marker. On an error reply the result
        ' stays empty with ErrorNo 0, which callers such as fSendPDU tell apart from a timeout
        ' (error 1) or a failed write (error 3).
        If sCharRead.IndexOf(StringTable.At(1635106484)) + 1 = 0 Then

            RecvCmd = Loc_MyBuff.ToString()

        End If

Terminate:

    End Function

    ''' <summary>
    ''' Sends a caller-supplied command as it is and returns the reply with every copy of the
    ''' command removed. An error reply returns the error marker itself, while a timeout or write
    ''' failure returns empty with ErrorNo set.
    ''' </summary>
    Public Function SendCommand(ByVal Command As String) As String

        Dim RecvAnswer As String

        If Not OpenCOMPort() Then

            SendCommand = String.Empty

            Exit Function

        End If

        ' Cleared after OpenCOMPort because an already open port returns True without clearing an
        ' earlier error.
        sub_ClearError()

        RecvAnswer = String.Empty

        RecvAnswer = SendCmdAT(Command)

        If RecvAnswer = String.Empty Then

            If mvarErrorNo = 0 Then

                RecvAnswer = StringTable.At(1635106484)

            End If

        End If

        SendCommand = RecvAnswer.Replace(Command, String.Empty)

    End Function

    ''' <summary>
    ''' Works like RecvCmd, but sends the command unchanged, never masks it in the log, and also
    ''' stops at a '&gt;' prompt, so it can start a command that waits for further input.
    ''' </summary>
    Private Function SendCmdAT(ByVal Command As String) As String

        Dim intT As Integer

        Dim intI As Integer

        Dim intTt As Integer

        sub_ClearError()

        SendCmdAT = String.Empty

        Dim sCharRead As String = String.Empty

        Dim Loc_MyBuff As New StringBuilder

        intI = 1

        intTt = 3000 ' Initial timeout

RepeatSendCommand:

        If mvarLog = True Then

            mLogEntry = StringTable.At(1635106508) & Environment.NewLine & Command

            Call sub_WriteLogEntry()

        End If

        If Not myCom.Send(Command) = Command.Length Then

            sub_SetError(3)

            Exit Function

        End If

        Thread.Sleep(100)

        intT = Environment.TickCount

        Do

            If Environment.TickCount - intT > intTt Then

                Select Case intI

                    Case Is < 3

                        intI = intI + 1

                        GoTo RepeatSendCommand

                    Case Is > 3

                        sub_SetError(1)

                        GoTo Terminate

                    Case 3

                        intTt = to_msec

                        intI = intI + 1

                        GoTo RepeatSendCommand

                End Select

            End If

            Thread.Sleep(5)

            sCharRead = myCom.ReadString()

            If Not sCharRead.Length = 0 Then

                intT = Environment.TickCount

                Loc_MyBuff.Append(sCharRead)

            End If

        Loop Until sCharRead.IndexOf(StringTable.At(1635106200)) >= 0 Or sCharRead.IndexOf(StringTable.At(1635106484)) >= 0 Or sCharRead.IndexOf(">"c) >= 0

        If mvarLog = True Then

            mLogEntry = StringTable.At(1635106545) & Loc_MyBuff.ToString()

            Call sub_WriteLogEntry()

        End If

        If sCharRead.IndexOf(StringTable.At(1635106484)) + 1 = 0 Then

            SendCmdAT = Loc_MyBuff.ToString()

        End If

Terminate:

    End Function

    Private Sub sub_ClearError()

        sub_SetError(0)

    End Sub

    ''' <summary>
    ''' Defines the operation status related to the device and the API
    ''' </summary>
    ''' <param name="ErrorNo">The code of the operation to set</param>
    Private Sub sub_SetError(ByVal ErrorNo As Integer)

        ' Code 0 clears the description. A code not listed still becomes ErrorNo but leaves the
        ' previous description in place.
        Select Case ErrorNo
            Case 0

                mvarErrorDescription = String.Empty

            Case 1

                mvarErrorDescription = StringTable.At(1635106533)

            Case 2

                mvarErrorDescription = StringTable.At(1635106389)

            Case 3

                mvarErrorDescription = StringTable.At(1635106406)

            Case 4

                mvarErrorDescription = StringTable.At(1635106749)

            Case 5

                mvarErrorDescription = StringTable.At(1635106779)

            Case 6

                mvarErrorDescription = StringTable.At(1635106798)

            Case 7

                mvarErrorDescription = StringTable.At(1635106597)

            Case 8

                mvarErrorDescription = StringTable.At(1635106639)

            Case 9

                mvarErrorDescription = StringTable.At(1635106659)

            Case 10

                mvarErrorDescription = StringTable.At(1635104950)

            Case 11

                mvarErrorDescription = StringTable.At(1635104936)

            Case 12

                mvarErrorDescription = StringTable.At(1635104969)

            Case 2001

                mvarErrorDescription = StringTable.At(1635104997)

            Case 2002

                mvarErrorDescription = StringTable.At(1635104804)

            Case 2003

                mvarErrorDescription = StringTable.At(1635105168)

            Case 2004

                mvarErrorDescription = StringTable.At(1635105189)

            Case 2005

                mvarErrorDescription = "The phonebook memory could not be selected."

            Case 2006

                mvarErrorDescription = "The phonebook could not be read."

            Case 3001

                mvarErrorDescription = StringTable.At(1635105267)

            Case 3002

                mvarErrorDescription = StringTable.At(1635105055)

            Case 3003

                mvarErrorDescription = "The WAP push message could not be built."

        End Select

        mvarErrorNo = ErrorNo

    End Sub

    ''' <summary>
    ''' Sends every PDU in mPDUCommands in order. The first send after opening issues the setup
    ''' command once, and later sends first wait SMSInterval seconds. For each part: length command,
    ''' wait for the '&gt;' prompt, PDU plus Ctrl-Z, then wait for the final reply. Returns the
    ''' message reference of the last part, or an empty string on failure.
    ''' </summary>
    Private Function fSendPDU() As String

        Dim intRetry As Integer

        Dim intT As Integer

        Dim RecvAnswer As String = String.Empty

        fSendPDU = String.Empty

        sub_ClearError()

        Dim strCommand As String

        Dim intIdx As Integer

        If Not OpenCOMPort() Then

            Exit Function

        End If

        ' The pause applies only once setup has been done since opening, so the first message
        ' after OpenCOMPort goes out without delay.
        If mSMSCSet Then

            Thread.Sleep(1000 * mvarSMSInterval)

        Else

            ' An empty reply with ErrorNo still 0 means the device answered with the error marker,
            ' reported as error 4; timeouts and write errors keep their own codes.
            If RecvCmd(StringTable.At(1635105074)) = String.Empty Then

                If mvarErrorNo = 0 Then

                    sub_SetError(4)

                End If

                Exit Function

            End If

            mSMSCSet = True

        End If

        strCommand = String.Empty

        For intIdx = 0 To mPDUCommands.GetUpperBound(0)

            intRetry = 0

            Do

                ' The announced length counts octets after the SMSC part: a 52-character PDU with
                ' a 2-character SMSC part gives (52 - 2) / 2 = 25.
                strCommand = StringTable.At(1635105058) & CStr((mPDUCommands(intIdx).Length - mSMSCLen) / 2) & StringTable.At(1635106500)

                If mvarLog = True Then

                    mLogEntry = StringTable.At(1635106508) & Environment.NewLine & strCommand

                    Call sub_WriteLogEntry()

                End If

                If Not myCom.Send(strCommand) = strCommand.Length Then

                    sub_SetError(3)

                    Exit Function

                End If

                Thread.Sleep(100)

                intT = Environment.TickCount

                Do

                    ' The prompt wait has a single to_msec limit and no resend, unlike RecvCmd.
                    If Environment.TickCount - intT > to_msec Then

                        sub_SetError(1)

                        Exit Function

                    End If

                    Thread.Sleep(5)

                    RecvAnswer = myCom.ReadString()

                Loop Until RecvAnswer.IndexOf(">"c) >= 0 Or RecvAnswer.IndexOf(StringTable.At(1635106484)) >= 0

                If mvarLog = True Then

                    mLogEntry = StringTable.At(1635106545) & RecvAnswer

                    Call sub_WriteLogEntry()

                End If

                ' An error instead of the prompt ends the send with error 8; only an error reply
                ' after the PDU itself leads to a retry.
                If RecvAnswer.IndexOf(StringTable.At(1635106484)) >= 0 Then

                    sub_SetError(8)

                    Exit Function

                End If

                If mvarLog = True Then

                    mLogEntry = StringTable.At(1635106508) & Environment.NewLine & mPDUCommands(intIdx) & Chr(26)

                    Call sub_WriteLogEntry()

                End If

                ' Above 8192 characters only a -1 result counts as a failed write; shorter sends
                ' must report their full length.
                If (mPDUCommands(intIdx) & Chr(26)).Length > 8192 Then

                    If myCom.Send(mPDUCommands(intIdx) & Chr(26)) = -1 Then

                        sub_SetError(3)

                        Exit Function

                    End If

                    Thread.Sleep(100)

                Else

                    If Not myCom.Send(mPDUCommands(intIdx) & Chr(26)) = (mPDUCommands(intIdx) & Chr(26)).Length Then

                        sub_SetError(3)

                        Exit Function

                    End If

                    Thread.Sleep(100)

                End If

                intT = Environment.TickCount

                Do

                    If Environment.TickCount - intT > to_msec Then

                        sub_SetError(1)

                        Exit Function

                    End If

                    Thread.Sleep(5)

                    RecvAnswer = myCom.ReadString()

                Loop Until RecvAnswer.IndexOf(StringTable.At(1635106200)) >= 0 Or RecvAnswer.IndexOf(StringTable.At(1635106484)) >= 0

                If mvarLog = True Then

                    mLogEntry = StringTable.At(1635106545) & RecvAnswer

                    Call sub_WriteLogEntry()

                End If

                ' A reply without the error marker ends the retry loop for this part; otherwise
                ' the whole cycle of length command, prompt and PDU repeats.
                If Not RecvAnswer.IndexOf(StringTable.At(1635106484)) >= 0 Then

                    Exit Do

                End If

                intRetry = intRetry + 1

                ' With SMSRetry 1 a part is tried twice, and the second error reply is translated
                ' into ErrorNo.
                If intRetry > mvarSMSRetry Then

                    sub_CmgsRespErrTranslation(RecvAnswer)

                    Exit Function

                End If

            Loop

            ' Parts go out one second apart, with no pause after the last one.
            If Not intIdx = mPDUCommands.GetUpperBound(0) Then

                Thread.Sleep(1000)

            End If

        Next

        ' Only the reference from the last part's reply is returned.
        fSendPDU = fMessageReference(RecvAnswer)

    End Function

    ''' <summary>
    ''' The message reference is the number after the colon in the modem's reply to a sent part.
    ''' </summary>
    Private Function fMessageReference(ByVal RecvAnswer As String) As String

        Dim intStart As Integer = RecvAnswer.IndexOf(":"c) + 1 + 1

        ' IndexOf returned -1, so the reply holds no colon.
        If intStart = 1 Then

            Return String.Empty

        End If

        ' Val skips blanks and stops at the first character that cannot belong to a number, so the
        ' reference is read up to the line end.
        Return CStr(Val(Mid(RecvAnswer, intStart)))

    End Function

    ''' <summary>
    ''' Reads the numeric code after a table prefix in an error reply and maps known codes to 1001
    ''' to 1022, each with a table description. Any other code, or no code at all, gives 1023 with
    ''' the prefix and the raw code as text.
    ''' </summary>
    Private Sub sub_CmgsRespErrTranslation(ByVal RecvAnswer As String)

        Dim intEnd As Integer

        Dim intErrCode As Integer

        ' The number is taken to start 12 characters after the first character of the prefix.
        ' Without the prefix IndexOf gives -1, and reading starts at position 12.
        Dim intStart As Integer = RecvAnswer.IndexOf(StringTable.At(1635105105)) + 1 + 12

        intEnd = InStr(intStart, RecvAnswer, Environment.NewLine)

        ' Without a line break after that point intErrCode stays 0 and falls to Case Else, giving
        ' 1023 and the prefix followed by 0.
        If intEnd > intStart Then

            intErrCode = CInt(Mid(RecvAnswer, intStart, intEnd - intStart))

        End If

        Select Case intErrCode

            Case 1

                mvarErrorDescription = StringTable.At(1635105100)
                intErrCode = 1001

            Case 8

                mvarErrorDescription = StringTable.At(1635105132)
                intErrCode = 1002

            Case 27

                mvarErrorDescription = StringTable.At(1635105495)
                intErrCode = 1003

            Case 38

                mvarErrorDescription = StringTable.At(1635105319)
                intErrCode = 1004

            Case 41

                mvarErrorDescription = StringTable.At(1635105370)
                intErrCode = 1005

            Case 42

                mvarErrorDescription = StringTable.At(1635105402)
                intErrCode = 1006

            Case 69

                mvarErrorDescription = StringTable.At(1635105721)
                intErrCode = 1007

            Case 300

                mvarErrorDescription = StringTable.At(1635105772)
                intErrCode = 1008

            Case 302

                mvarErrorDescription = StringTable.At(1635105560)
                intErrCode = 1009

            Case 303

                mvarErrorDescription = StringTable.At(1635105596)
                intErrCode = 1010

            Case 304

                mvarErrorDescription = StringTable.At(1635105618)
                intErrCode = 1011

            Case 310

                mvarErrorDescription = StringTable.At(1635105651)
                intErrCode = 1012

            Case 311

                mvarErrorDescription = StringTable.At(1635105642)
                intErrCode = 1013

            Case 313

                mvarErrorDescription = StringTable.At(1635103873)
                intErrCode = 1014

            Case 314

                mvarErrorDescription = StringTable.At(1635103923)
                intErrCode = 1015

            Case 316

                mvarErrorDescription = StringTable.At(1635103917)
                intErrCode = 1016

            Case 317

                mvarErrorDescription = StringTable.At(1635103940)
                intErrCode = 1017

            Case 318

                mvarErrorDescription = StringTable.At(1635103996)
                intErrCode = 1018

            Case 330

                mvarErrorDescription = StringTable.At(1635103764)
                intErrCode = 1019

            Case 331

                mvarErrorDescription = StringTable.At(1635103752)
                intErrCode = 1020

            Case 332

                mvarErrorDescription = StringTable.At(1635103784)
                intErrCode = 1021

            Case 500

                mvarErrorDescription = StringTable.At(1635103822)
                intErrCode = 1022

            Case Else

                mvarErrorDescription = StringTable.At(1635105105) & CStr(intErrCode)
                intErrCode = 1023

        End Select

        ' ErrorNo receives the translated code in the 1000 range, not the device code: 38 becomes
        ' 1004.
        mvarErrorNo = intErrCode

    End Sub

    ''' <summary>
    ''' Derives the expected key from a name and a license type. The type, compared upper-cased,
    ''' picks a seed prefix and sets mvarLicenseType as a side effect, which License resets when the
    ''' key does not match. An unknown type leaves the seed empty, so the key is empty.
    ''' </summary>
    Private Function fGenerateKey(ByVal strName As String, ByVal strType As String) As String

        Dim strDigits As String = String.Empty

        Dim intCode As Integer

        Dim strChar As String = String.Empty

        Dim strKey As String = String.Empty

        Dim strSeed As String = String.Empty

        Dim i, j As Integer

        Dim strUpper As String = strType.ToUpper

        If strUpper = StringTable.At(1635104152) Then

            strSeed = StringTable.At(1635104177) & strName
            mvarLicenseType = LicenseLevel.licStandard

        ElseIf strUpper = StringTable.At(1635104187) Then

            strSeed = StringTable.At(1635104223) & strName
            mvarLicenseType = LicenseLevel.licStandard

        ElseIf strUpper = StringTable.At(1635104193) Then

            strSeed = StringTable.At(1635104230) & strName
            mvarLicenseType = LicenseLevel.licProfessional

        ElseIf strUpper = StringTable.At(1635104239) Then

            strSeed = StringTable.At(1635104015) & strName
            mvarLicenseType = LicenseLevel.licProfessional

        ElseIf strUpper = StringTable.At(1635104049) Then

            strSeed = StringTable.At(1635104042) & strName
            mvarLicenseType = LicenseLevel.licEnterprise

        ElseIf strUpper = StringTable.At(1635104092) Then

            strSeed = StringTable.At(1635104112) & strName
            mvarLicenseType = LicenseLevel.licEnterprise

        End If

        For i = 1 To strSeed.Length

            ' Asc of Right(strSeed, i) reads its first character, which is the i-th character from
            ' the end, and pairs it with the i-th from the start. Each result's decimal digits go
            ' in front of the earlier ones.
            intCode = Asc(Right(strSeed, i)) * 99 - 23 + Asc(Mid(strSeed, i, 1))

            strDigits = CStr(intCode) & strDigits

        Next

        ' Every other digit is kept, starting with the first, and the key is then cut to 13
        ' digits.
        For j = 1 To strDigits.Length Step 2

            strChar = Mid(strDigits, j, 1)

            strKey = strKey & strChar

        Next

        strKey = Left(strKey, 13)

        Return strKey

    End Function

    ''' <summary>
    ''' Returns True when the trimmed key equals the key computed from the trimmed name and type.
    ''' For types ending in a table suffix, a non-empty registry value under HKLM must also exist. A
    ''' failed check sets the level back to trial, even after an earlier successful call.
    ''' </summary>
    Public Function License(ByVal LicenseName As String, ByVal LicenseKey As String, ByVal LicenseType As String) As Boolean

        Dim strValue As String = String.Empty

        Dim regKey As RegistryKey

        If fGenerateKey(LicenseName.Trim, LicenseType.Trim) = LicenseKey.Trim Then

            If LicenseType.Trim.ToUpper.EndsWith(StringTable.At(1635104122)) Then

                ' Opened read-only. A missing key sets trial and the final line then returns
                ' False.
                regKey = Registry.LocalMachine.OpenSubKey(StringTable.At(1635104106), False)

                If Not regKey Is Nothing Then

                    strValue = CStr(regKey.GetValue(StringTable.At(1635104464), String.Empty))

                    If strValue.Length = 0 Then

                        mvarLicenseType = LicenseLevel.licTrial

                        Return False

                    End If

                Else

                    mvarLicenseType = LicenseLevel.licTrial

                End If

            End If

        Else

            mvarLicenseType = LicenseLevel.licTrial

        End If

        Return Not mvarLicenseType = LicenseLevel.licTrial

    End Function

    ''' <summary>
    ''' Reads messages of one list type, 0, 1 or 4, into the inbox arrays. Returns True only when
    ''' the list was read and parsed; any other type sets error 2004, and an error reply sets 2001.
    ''' </summary>
    Public Function ReadInbox(ByVal ReadType As Integer) As Boolean

        Dim blnResult As Boolean

        Dim intT As Integer

        Dim strRead, strCommand, strBuffer As String

        If Not ReadType = 0 And Not ReadType = 1 And Not ReadType = 4 Then

            sub_SetError(2004)

        Else

            sub_SetError(0)

            If Not OpenCOMPort() Then

                Return blnResult

            End If

            ' Only the PDU and index arrays are reset here; sub_ParseInbox rebuilds the rest once
            ' a list has been read.
            ReDim strInboxPDU(0)

            ReDim strInboxIndex(0)

            strRead = String.Empty

            strBuffer = String.Empty

            ' The setup command that fSendPDU uses is sent before each read; an empty reply with
            ' no other error is reported as error 6.
            If RecvCmd(StringTable.At(1635105074)) = String.Empty Then

                If mvarErrorNo = 0 Then

                    sub_SetError(6)

                End If

            Else

                ' The list command is sent directly rather than through RecvCmd, with a single
                ' to_msec idle limit and no resend.
                strCommand = StringTable.At(1635104462) & CStr(ReadType) & StringTable.At(1635106500)

                If mvarLog = True Then

                    mLogEntry = StringTable.At(1635106508) & Environment.NewLine & strCommand

                    Call sub_WriteLogEntry()

                End If

                If Not myCom.Send(strCommand) = strCommand.Length Then

                    sub_SetError(3)

                Else

                    Thread.Sleep(100)

                    intT = Environment.TickCount

                    Do

                        Thread.Sleep(5)

                        If Environment.TickCount - intT > to_msec Then

                            sub_SetError(1)

                            Return blnResult

                        End If

                        strRead = myCom.ReadString()

                        If Not strRead.Length = 0 Then

                            intT = Environment.TickCount

                            strBuffer = strBuffer & strRead

                        End If

                    Loop Until strRead.IndexOf(StringTable.At(1635106200)) >= 0 Or strRead.IndexOf(StringTable.At(1635106484)) >= 0

                    If mvarLog = True Then

                        mLogEntry = StringTable.At(1635106545) & strBuffer

                        Call sub_WriteLogEntry()

                    End If

                    ' The end test looks only at the latest chunk, but the whole accumulated
                    ' buffer is what gets parsed.
                    If strRead.IndexOf(StringTable.At(1635106484)) >= 0 Then

                        sub_SetError(2001)

                    Else

                        sub_ParseInbox(strBuffer, mvarInboxConcatenate)

                        ' Compared by enum value. At licStandard or below, the message, SMSC, time
                        ' and part arrays are cut to slots 0 to 10 when more entries were read, so
                        ' at most ten remain.
                        If mvarLicenseType <= LicenseLevel.licStandard Then

                            If InboxCount > 10 Then

                                ReDim Preserve strInboxMessage(10)

                                ReDim Preserve strInboxSMSC(10)

                                ReDim Preserve strInboxTime(10)

                                ReDim Preserve strInboxPart(10)

                                ReDim strInboxPhone(10)

                            Else

                                ReDim strInboxPhone(strInboxMessage.GetUpperBound(0))

                            End If

                        End If

                        blnResult = True

                    End If

                End If

            End If

        End If

        Return blnResult

    End Function

    ''' <summary>
    ''' Number is a 1-based entry. Every device index in its list is deleted; a failed delete makes
    ''' the result False with error 2003, but the remaining indexes are still tried and the entry is
    ''' removed from the arrays either way.
    ''' </summary>
    Public Function InboxDelete(ByVal Number As Integer) As Boolean

        Dim blnResult As Boolean = False

        Dim strIndexes() As String

        Dim RecvAnswer As String = String.Empty

        sub_SetError(0)

        Dim i As Integer

        If Not OpenCOMPort() Then

            Return blnResult

        End If

        blnResult = True

        strIndexes = strInboxIndex(Number).Split(","c)

        For i = 0 To strIndexes.GetUpperBound(0)

            RecvAnswer = RecvCmd(StringTable.At(1635104509) & strIndexes(i))

            If RecvAnswer = String.Empty Then

                blnResult = False

                sub_SetError(2003)

            End If

        Next

        sub_RemoveInboxEntry(Number)

        Return blnResult

    End Function

    Public Function InboxClear() As Boolean

        Dim blnResult As Boolean = False

        Dim i As Integer

        ' Appends every other entry's index list to entry 1, so one InboxDelete call covers all
        ' stored messages.
        For i = 2 To strInboxMessage.GetUpperBound(0)

            strInboxIndex(1) = strInboxIndex(1) & StringTable.At(1635105936) & strInboxIndex(i)

        Next

        blnResult = InboxDelete(1)

        ' All arrays go back to a single unused slot, whatever the result of the delete.
        ReDim strInboxPDU(0)

        ReDim strInboxIndex(0)

        ReDim strInboxMessage(0)

        ReDim strInboxSMSC(0)

        ReDim strInboxPhone(0)

        ReDim strInboxTime(0)

        ReDim strInboxPart(0)

        Return blnResult

    End Function

    ''' <summary>
    ''' Shifts the entries after Number down by one in the message, SMSC, phone, time, part and
    ''' index arrays and shrinks them by one slot. With Number 2 of 4 entries, slots 3 and 4 move to
    ''' 2 and 3 and the upper bound becomes 3.
    ''' </summary>
    Private Sub sub_RemoveInboxEntry(ByVal Number As Integer)

        Dim intLast As Integer = strInboxMessage.GetUpperBound(0) - 1

        Dim i As Integer

        For i = Number To intLast

            strInboxMessage(i) = strInboxMessage(i + 1)

            strInboxSMSC(i) = strInboxSMSC(i + 1)

            strInboxPhone(i) = strInboxPhone(i + 1)

            strInboxTime(i) = strInboxTime(i + 1)

            strInboxPart(i) = strInboxPart(i + 1)

            strInboxIndex(i) = strInboxIndex(i + 1)

        Next

        ReDim Preserve strInboxMessage(intLast)

        ReDim Preserve strInboxSMSC(intLast)

        ReDim Preserve strInboxPhone(intLast)

        ReDim Preserve strInboxTime(intLast)

        ReDim Preserve strInboxPart(intLast)

        ReDim Preserve strInboxIndex(intLast)

    End Sub

    ''' <summary>
    ''' Builds the WAP push PDU into WapPushCommand for WapPushSend. An empty message or URL sets
    ''' error 3001 or 3002, and a PDU that cannot be built error 3003, and each returns False.
    ''' Below enterprise level the trial notice is prepended.
    ''' </summary>
    Public Function WapPushEncode(ByVal Destination As String, ByVal Message As String, ByVal URL As String, ByVal DelReport As Boolean) As Boolean

        If Message.Trim = String.Empty Then

            sub_SetError(3001)

            Exit Function

        End If

        If URL.Trim = String.Empty Then

            sub_SetError(3002)

            Exit Function

        End If

        ' Here only licEnterprise skips the notice, whereas SendMessage adds it only at licTrial.
        If Not mvarLicenseType = LicenseLevel.licEnterprise Then

            Message = StringTable.At(1635106121) & Environment.NewLine & Message

        End If

        If Not fWapPushEncode(Destination, Message, mvarSMSC, URL, mvarWapPushCreatedOn, mvarWapPushExpiryTime, DelReport, ValidityPeriodValue, mvarWapPushAction) Then

            sub_SetError(3003)

            Exit Function

        End If

        WapPushEncode = True

    End Function

    ''' <summary>
    ''' fWapPushEncode halves the same length to get the user-data length, so 280 characters are 140
    ''' octets. Before any encode the length is 0 and the check passes.
    ''' </summary>
    Public Function WapPushCheckLength() As Boolean

        If mWapPushLen > 280 Then

            WapPushCheckLength = False

            Exit Function

        End If

        WapPushCheckLength = True

    End Function

    ''' <summary>
    ''' Sends the WapPushCommand built by WapPushEncode with the same setup, prompt, retry and error
    ''' handling as fSendPDU. mWapPushSMSCLen plays the part of mSMSCLen. Returns the
    ''' message reference, or an empty string on failure.
    ''' </summary>
    Public Function WapPushSend() As String

        Dim intRetry As Integer

        Dim intT As Integer

        Dim RecvAnswer As String = String.Empty

        WapPushSend = String.Empty

        sub_ClearError()

        Dim strCommand As String

        If Not OpenCOMPort() Then

            Exit Function

        End If

        If mSMSCSet Then

            Thread.Sleep(1000 * mvarSMSInterval)

        Else

            If RecvCmd(StringTable.At(1635105074)) = String.Empty Then

                If mvarErrorNo = 0 Then

                    sub_SetError(4)

                End If

                Exit Function

            End If

            mSMSCSet = True

        End If

        ' Length in octets after the SMSC part. It is computed once, because each retry resends
        ' the same PDU.
        strCommand = StringTable.At(1635105058) & CStr((WapPushCommand.Length - mWapPushSMSCLen) / 2) & StringTable.At(1635106500)

        intRetry = 0

        Do

            If (mvarLog = True) Then

                mLogEntry = StringTable.At(1635106508) & Environment.NewLine & strCommand

                Call sub_WriteLogEntry()

            End If

            If Not myCom.Send(strCommand) = strCommand.Length Then

                sub_SetError(3)

                Exit Function

            End If

            Thread.Sleep(100)

            intT = Environment.TickCount

            Do

                If Environment.TickCount - intT > to_msec Then

                    sub_SetError(1)

                    Exit Function

                End If

                Thread.Sleep(5)

                RecvAnswer = myCom.ReadString()

            Loop Until RecvAnswer.IndexOf(">"c) >= 0 Or RecvAnswer.IndexOf(StringTable.At(1635106484)) >= 0

            If mvarLog = True Then

                mLogEntry = StringTable.At(1635106545) & RecvAnswer

                Call sub_WriteLogEntry()

            End If

            If RecvAnswer.IndexOf(StringTable.At(1635106484)) >= 0 Then

                sub_SetError(8)

                Exit Function

            End If

            If mvarLog = True Then

                mLogEntry = StringTable.At(1635106508) & Environment.NewLine & WapPushCommand & Chr(26)

                Call sub_WriteLogEntry()

            End If

            ' Same write checks as fSendPDU, but without the 100 ms pause after the PDU is
            ' written.
            If (WapPushCommand & Chr(26)).Length > 8192 Then

                If myCom.Send(WapPushCommand & Chr(26)) = -1 Then

                    sub_SetError(3)

                    Exit Function

                End If

            Else

                If Not myCom.Send(WapPushCommand & Chr(26)) = (WapPushCommand & Chr(26)).Length Then

                    sub_SetError(3)

                    Exit Function

                End If

            End If

            intT = Environment.TickCount

            Do

                If Environment.TickCount - intT > to_msec Then

                    sub_SetError(1)

                    Exit Function

                End If

                Thread.Sleep(5)

                RecvAnswer = myCom.ReadString()

            Loop Until RecvAnswer.IndexOf(StringTable.At(1635106200)) >= 0 Or RecvAnswer.IndexOf(StringTable.At(1635106484)) >= 0

            If mvarLog = True Then

                mLogEntry = StringTable.At(1635106545) & RecvAnswer

                Call sub_WriteLogEntry()

            End If

            If Not RecvAnswer.IndexOf(StringTable.At(1635106484)) >= 0 Then

                Exit Do

            End If

            intRetry = intRetry + 1

            If intRetry > mvarSMSRetry Then

                sub_CmgsRespErrTranslation(RecvAnswer)

                Exit Function

            End If

        Loop

        WapPushSend = fMessageReference(RecvAnswer)

    End Function

    ''' <summary>
    ''' Assembles one PDU per part into mPDUCommands from the SMSC, type, reference, destination,
    ''' protocol id, coding scheme, validity and user data. Any runtime error jumps to Failed and
    ''' returns silently, leaving mPDUCommands as it stood at that point.
    ''' </summary>
    Private Sub sub_BuildPDUs(ByVal strDestination As String, ByVal strMessage As String, _
ByVal strSMSC As String, ByVal intEncoding As Integer, ByVal strValidity As String, _
ByVal blnDelReport As Boolean, ByVal blnAlert As Boolean, _
Optional ByVal blnConcat As Boolean = False)

        On Error GoTo Failed

        Dim strDCS, strPDUType, strMR As String

        Dim intParts As Integer

        Dim strDALen, strDA, strDAType, strPID As String

        Dim intPos As Integer

        Dim strSMSCPart As String = String.Empty

        strPDUType = String.Empty

        strMR = String.Empty

        strDCS = String.Empty

        Dim strSMSCLen, strSMSCNum, strSMSCType As String

        Dim strUDParts(), strUDHParts() As String

        Dim strUDL As String

        Dim strUDLParts() As String

        Dim strRef, strUD As String

        Dim strVP As String = String.Empty

        Dim i As Integer

        strUDL = String.Empty

        strUD = String.Empty

        ' mSMSCLen records how many hex characters the SMSC part takes, so fSendPDU can leave
        ' it out of the length. Without an SMSC the part is one octet, 2 characters. With one it
        ' holds the length octet, the type octet and the digits, so 12 digits give 16.
        If strSMSC.Trim().Length = 0 Then

            strSMSCPart = StringTable.At(1635104492)

            mSMSCLen = 2

        Else

            If Not strSMSC.IndexOf("+"c) < 0 Then

                strSMSCType = StringTable.At(1635104277)

                strSMSC = Mid(strSMSC, 2)

            Else

                strSMSCType = StringTable.At(1635104286)

            End If

            ' The SMSC length is in octets and includes the type octet: 12 digits give (12 + 3) \
            ' 2 = 7, and 11 digits, padded to 12, give 7 too.
            strSMSCLen = fByteToHex((strSMSC.Length + 3) \ 2)

            strSMSCNum = fEncodeReverseOctetString(strSMSC)

            strSMSCPart = strSMSCLen & strSMSCType & strSMSCNum

            mSMSCLen = strSMSCNum.Length + 4

        End If

        ' Concatenated parts use their own pair of type values, one with a delivery report and one
        ' without; fWapPushEncode uses the same pair.
        If blnConcat Then

            strPDUType = CStr(IIf(blnDelReport, StringTable.At(1635104263), StringTable.At(1635104264)))

        Else

            strPDUType = CStr(IIf(blnDelReport, StringTable.At(1635104305), StringTable.At(1635104314)))

        End If

        ' The reference field always gets the same table value used for an absent SMSC; fSendPDU
        ' reads the device's reference from its reply instead.
        strMR = StringTable.At(1635104492)

        ' A '+' anywhere selects the international type, and Mid(…, 2) then drops the first
        ' character, so the '+' must come first.
        If Not strDestination.IndexOf("+"c) < 0 Then

            strDAType = StringTable.At(1635104277)

            strDestination = Mid(strDestination, 2)

        Else

            strDAType = StringTable.At(1635104286)

        End If

        ' The destination length counts digits, not octets, and is taken after the '+' is removed:
        ' "+441234" gives 6.
        strDALen = fByteToHex(strDestination.Length)

        strDA = fEncodeReverseOctetString(strDestination)

        strPID = StringTable.At(1635104492)

        ' Each encoding picks a coding scheme with or without the alert flag. Any other encoding
        ' leaves it empty, so no user-data case below matches and the part carries no text.
        If intEncoding = 7 Then

            strDCS = CStr(IIf(blnAlert, StringTable.At(1635104291), StringTable.At(1635104492)))

        End If

        If intEncoding = 8 Then

            strDCS = CStr(IIf(blnAlert, StringTable.At(1635104340), StringTable.At(1635104349)))

        End If

        If intEncoding = 16 Then

            strDCS = CStr(IIf(blnAlert, StringTable.At(1635104326), StringTable.At(1635104335)))

        End If

        strVP = strValidity

        strRef = String.Empty

        If Not blnConcat Then

            strUD = String.Empty

            ' The user-data case follows the coding scheme chosen above, so both variants of each
            ' encoding take the same path.
            Select Case strDCS

                Case StringTable.At(1635104492), StringTable.At(1635104291)

                    strUD = fMsgSegment(strMessage, False)

                Case StringTable.At(1635104349), StringTable.At(1635104340)

                    For i = 1 To strMessage.Length

                        strUD = strUD & fByteToHex(Asc(Mid(strMessage, i, 1).Chars(0)))

                    Next

                Case StringTable.At(1635104335), StringTable.At(1635104326)

                    For i = 1 To strMessage.Length

                        strUD = strUD & fShortToHex(AscW(Mid(strMessage, i, 1)))

                    Next

            End Select

            If strDCS = StringTable.At(1635104335) Or strDCS = StringTable.At(1635104326) Then

                ' For 16-bit text the length is in octets, two per character, so 5 characters give
                ' 10. Otherwise it is the character count, where an escape and its partner count
                ' as two septets.
                strUDL = fByteToHex(strMessage.Length * 2)

            Else

                strUDL = fByteToHex(strMessage.Length)

            End If

            ReDim mPDUCommands(0)

            mPDUCommands(0) = strSMSCPart & strPDUType & strMR & strDALen & strDAType & strDA & strPID & strDCS & strVP & strUDL & strUD

        Else

            ' CInt(255 * Rnd() + 1) rounds to a value from 1 to 256, the concatenation reference
            ' that all parts of this message share.
            strRef = fByteToHex(CInt(255 * Rnd() + 1))

            strUD = String.Empty

            Select Case strDCS

                Case StringTable.At(1635104492), StringTable.At(1635104291)

                    ' 152 characters per 7-bit part. fDivider rounds up, so 400 characters make 3
                    ' parts of 152, 152 and 96.
                    intParts = fDivider(Len(strMessage), 152)

                    ReDim strUDParts(intParts - 1)

                    ReDim strUDHParts(intParts - 1)

                    ReDim strUDLParts(intParts - 1)

                    ReDim mPDUCommands(intParts - 1)

                    intPos = 1

                    For i = 0 To intParts - 1

                        ' Each slice is packed separately with the fill bit, so septets never
                        ' straddle two parts.
                        strUDParts(i) = fMsgSegment(Mid(strMessage, intPos, 152), True)

                        ' The header is a table prefix, the reference, the total number of parts
                        ' and this part's 1-based number, each as one octet.
                        strUDHParts(i) = StringTable.At(1635104368) & strRef & fByteToHex(intParts) & fByteToHex(i + 1)

                        ' Every part but the last takes a fixed length from the table. The last
                        ' works out to its character count plus 7: for 400 characters, 400 - 1 -
                        ' 304 + 8 = 103, that is 96 + 7.
                        strUDLParts(i) = CStr(IIf(Not i = intParts - 1, StringTable.At(1635104357), fByteToHex(strMessage.Length - 1 - 152 * (intParts - 1) + 8)))

                        mPDUCommands(i) = strSMSCPart & strPDUType & strMR & strDALen & strDAType & strDA & strPID & strDCS & strVP & strUDLParts(i) & strUDHParts(i) & strUDParts(i)

                        intPos = intPos + 152

                    Next i

                Case StringTable.At(1635104349), StringTable.At(1635104340)

                    ' 134 octets per 8-bit part. The text is converted once and sliced every 268
                    ' characters, two per byte.
                    intParts = fDivider(Len(strMessage), 134)

                    ReDim strUDParts(intParts - 1)

                    ReDim strUDHParts(intParts - 1)

                    ReDim strUDLParts(intParts - 1)

                    ReDim mPDUCommands(intParts - 1)

                    For i = 1 To strMessage.Length

                        strUD = strUD & fByteToHex(Asc(Mid(strMessage, i, 1).Chars(0)))

                    Next

                    intPos = 1

                    For i = 0 To intParts - 1

                        strUDParts(i) = Mid(strUD, intPos, 268)

                        strUDHParts(i) = StringTable.At(1635104368) & strRef & fByteToHex(intParts) & fByteToHex(i + 1)

                        ' Length in octets of header plus data: both strings use two characters
                        ' per octet, so their combined length is halved.
                        strUDLParts(i) = fByteToHex((strUDParts(i).Length + strUDHParts(i).Length) \ 2)

                        mPDUCommands(i) = strSMSCPart & strPDUType & strMR & strDALen & strDAType & strDA & strPID & strDCS & strVP & strUDLParts(i) & strUDHParts(i) & strUDParts(i)

                        intPos = intPos + 268

                    Next i

                Case StringTable.At(1635104335), StringTable.At(1635104326)

                    ' 67 characters per 16-bit part; at four characters each, that is the
                    ' 268-character slice below.
                    intParts = fDivider(Len(strMessage), 67)

                    ReDim strUDParts(intParts - 1)

                    ReDim strUDHParts(intParts - 1)

                    ReDim strUDLParts(intParts - 1)

                    ReDim mPDUCommands(intParts - 1)

                    For i = 1 To strMessage.Length

                        strUD = strUD & fShortToHex(AscW(Mid(strMessage, i, 1)))

                    Next

                    intPos = 1

                    For i = 0 To intParts - 1

                        strUDParts(i) = Mid(strUD, intPos, 268)

                        strUDHParts(i) = StringTable.At(1635104368) & strRef & fByteToHex(intParts) & fByteToHex(i + 1)

                        strUDLParts(i) = fByteToHex((strUDParts(i).Length + strUDHParts(i).Length) \ 2)

                        mPDUCommands(i) = strSMSCPart & strPDUType & strMR & strDALen & strDAType & strDA & strPID & strDCS & strVP & strUDLParts(i) & strUDHParts(i) & strUDParts(i)

                        intPos = intPos + 268

                    Next i

            End Select

        End If

        Exit Sub

Failed:

    End Sub

    ''' <summary>
    ''' Formats with the table format string, pads on the left with the table filler and keeps the
    ''' two rightmost characters. Every octet field is therefore exactly two characters, and larger
    ''' values lose their leading characters.
    ''' </summary>
    Private Function fByteToHex(ByVal intValue As Integer) As String

        Return Right(StringTable.At(1635104492) & intValue.ToString(StringTable.At(1635104366)), 2)

    End Function

    ''' <summary>
    ''' Swaps each pair of digits, padding odd input with a table filler first: "1234" becomes
    ''' "2143", and "123" becomes "21", then the filler, then "3". A second call restores the
    ''' original, which sub_StripDeliveredEntry relies on for the timestamp.
    ''' </summary>
    Private Function fEncodeReverseOctetString(ByVal strValue As String) As String

        Dim strDigits As String

        Dim sbResult As StringBuilder

        strDigits = strValue

        sbResult = New StringBuilder

        Dim i As Integer

        If Not strValue.Length Mod 2 = 0 Then

            strDigits = strDigits & StringTable.At(1635104662)

        End If

        For i = 1 To strDigits.Length Step 2

            sbResult.Append(Mid(strDigits, i + 1, 1) & Mid(strDigits, i, 1))

        Next

        fEncodeReverseOctetString = sbResult.ToString()

    End Function

    ''' <summary>
    ''' Packs text into octets. Each character becomes a 7-bit group from DecToBin, added in front
    ''' of the earlier groups so the first character sits in the lowest bits, and octets are cut
    ''' from the right.
    ''' </summary>
    Private Function fMsgSegment(ByVal strText As String, ByVal blnFill As Boolean) As String

        Dim intChar As Integer

        Dim sbHex As StringBuilder

        Dim strBits As String = String.Empty

        sbHex = New StringBuilder

        Dim sbSeptet As New StringBuilder

        Dim i As Integer

        For i = 1 To strText.Length

            intChar = fGSMEncode(Mid(strText, i, 1))

            sbSeptet = New StringBuilder(DecToBin(intChar))

            If blnFill And i = 1 Then

                ' With blnFill a 0 is added after the first character's bits, at the very bottom,
                ' which shifts every later bit up by one.
                sbSeptet.Append("0"c)

            End If

            strBits = sbSeptet.ToString & strBits

        Next

        ' Example: "AB" gives 1000010 followed by 1000001, 14 bits. The right 8 bits, 01000001
        ' (65), come out first, and the remaining 100001 (33) come out last.
        Do While strBits.Length > 8

            sbHex.Append(fBinaryToHex(Right(strBits, 8)))

            strBits = Mid(strBits, 1, strBits.Length - 8)

        Loop

        sbHex.Append(fBinaryToHex(strBits))

        fMsgSegment = sbHex.ToString

    End Function

    ''' <summary>
    ''' Binary digits of intValue, left-padded from the table and cut to the last 7, so values above
    ''' 127 lose their high bits: 200, binary 11001000, becomes 1001000, which is 72.
    ''' </summary>
    Private Function DecToBin(ByVal intValue As Integer) As String

        Dim strBits As String = String.Empty

        While intValue > 0

            strBits = CStr(intValue Mod 2).Trim() & strBits

            intValue = intValue \ 2

        End While

        DecToBin = Right(StringTable.At(1635104670) & strBits, 7)

    End Function

    Private Function fBinaryToHex(ByVal strBinary As String) As String

        Dim intValue As Integer

        Dim tmpHex As String = String.Empty

        ' Pads to a multiple of four bits. A length that is already a multiple of four still gets
        ' four leading zeros, which do not change the value.
        strBinary = New String("0"c, 4 - strBinary.Length Mod 4) & strBinary

        Dim i As Integer

        For i = 1 To strBinary.Length

            intValue = CInt(intValue + CInt(Mid(strBinary, strBinary.Length - i + 1, 1)) * 2 ^ (i - 1))

        Next

        tmpHex = intValue.ToString(StringTable.At(1635104366))

        ' Odd-length output gets a table character in front, so each byte stays two characters
        ' wide.
        If tmpHex.Length Mod 2 = 1 Then

            tmpHex = StringTable.At(1635105952) & tmpHex

        End If

        fBinaryToHex = tmpHex

    End Function

    ''' <summary>
    ''' Four-character form of a 16-bit code unit, padded and cut the same way fByteToHex does for
    ''' two characters.
    ''' </summary>
    Private Function fShortToHex(ByVal intValue As Integer) As String

        Return Right(StringTable.At(1635104652) & intValue.ToString(StringTable.At(1635104366)), 4)

    End Function

    ''' <summary>
    ''' Maps a character to its value in the GSM 7-bit alphabet. Extension characters return 27
    ''' followed by their extension code as one number, such as 2740, which SendMessage rewrites;
    ''' Chr(255) returns 27 itself. Characters not listed keep their code, and DecToBin later keeps
    ''' only its low 7 bits.
    ''' </summary>
    Private Function fGSMEncode(ByVal strChar As String) As Integer

        Dim intGSMCode As Integer

        Dim intCode As Integer = AscW(strChar)

        Select Case intCode

            ' Space to '#', '%' to '?', and the capital and small letters have the same codes in
            ' both alphabets.
            Case 37 To 63, 65 To 90, 32 To 35

                intGSMCode = intCode

            Case 97 To 122

                intGSMCode = intCode

            Case 64

                intGSMCode = 0

            Case 163

                intGSMCode = 1

            Case 36

                intGSMCode = 2

            Case 165

                intGSMCode = 3

            Case 232

                intGSMCode = 4

            Case 233

                intGSMCode = 5

            Case 249

                intGSMCode = 6

            Case 236

                intGSMCode = 7

            Case 242

                intGSMCode = 8

            Case 199

                intGSMCode = 9

            Case 10

                intGSMCode = 10

            Case 216

                intGSMCode = 11

            Case 248

                intGSMCode = 12

            Case 13

                intGSMCode = 13

            Case 197

                intGSMCode = 14

            Case 229

                intGSMCode = 15

            Case 916

                intGSMCode = 16

            Case 95

                intGSMCode = 17

            Case 934

                intGSMCode = 18

            Case 915

                intGSMCode = 19

            Case 923

                intGSMCode = 20

            Case 937

                intGSMCode = 21

            Case 928

                intGSMCode = 22

            Case 936

                intGSMCode = 23

            Case 931

                intGSMCode = 24

            Case 920

                intGSMCode = 25

            Case 926

                intGSMCode = 26

            Case 255

                intGSMCode = 27

            Case 12

                intGSMCode = 2710

            Case 94

                intGSMCode = 2720

            Case 123

                intGSMCode = 2740

            Case 125

                intGSMCode = 2741

            Case 92

                intGSMCode = 2747

            Case 91

                intGSMCode = 2760

            Case 126

                intGSMCode = 2761

            Case 93

                intGSMCode = 2762

            Case 124

                intGSMCode = 2764

            Case 8364

                intGSMCode = 27101

            Case 161

                intGSMCode = 64

            Case 198

                intGSMCode = 28

            Case 230

                intGSMCode = 29

            Case 223

                intGSMCode = 30

            Case 201

                intGSMCode = 31

            Case 164

                intGSMCode = 36

            Case 196

                intGSMCode = 91

            Case 214

                intGSMCode = 92

            Case 209

                intGSMCode = 93

            Case 220

                intGSMCode = 94

            Case 167

                intGSMCode = 95

            Case 191

                intGSMCode = 96

            Case 228

                intGSMCode = 123

            Case 246

                intGSMCode = 124

            Case 241

                intGSMCode = 125

            Case 252

                intGSMCode = 126

            Case 224

                intGSMCode = 127

            Case Else

                intGSMCode = intCode

        End Select

        fGSMEncode = intGSMCode

    End Function

    ''' <summary>
    ''' Decodes one received PDU into the mth_ fields, moving Position along the text: SMSC, PDU
    ''' type, sender, protocol id, coding scheme, timestamp, user-data length, an optional header,
    ''' and finally the body.
    ''' </summary>
    Private Sub sub_StripDeliveredEntry(ByVal strPDU As String)

        strPDU = strPDU.ToUpper

        mth_SMSC = String.Empty

        mth_Phone = String.Empty

        mth_Time = String.Empty

        mth_Message = String.Empty

        mth_PDUType = String.Empty

        mth_UDH = String.Empty

        mth_HasUDH = False

        Dim strTimeStamp, strDCS, strPhone, strPhoneLen, strPhoneType As String

        Dim Position As Integer = 1

        Dim HoldAddressLength As String = Mid(strPDU, Position, 2)

        HoldAddressLength = CStr(fHexToInt(HoldAddressLength))

        Position = Position + 2

        Dim HoldServiceAddress, HoldAddressType, strUserData, strText As String

        Dim tmp_str() As String

        Dim strEncoding As String

        ' The SMSC length is compared as decimal text with the table string that fHexDigitToInt
        ' reads as 0; a length of 0 means no SMSC part follows.
        If Not HoldAddressLength = StringTable.At(1635105952) Then

            HoldAddressType = Mid(strPDU, Position, 2)

            Position = Position + 2

            ' That length includes the type octet, so the digits take 2 * length - 2 characters: a
            ' length of 7 gives 12.
            HoldServiceAddress = Mid(strPDU, Position, CInt(2 * CDbl(HoldAddressLength) - 2))

            HoldServiceAddress = fDecodeReverseOctetString(HoldServiceAddress)

            ' This is the type value sub_BuildPDUs writes for numbers with a '+', and a table
            ' prefix is put back in front of the number.
            If HoldAddressType = StringTable.At(1635104277) Then

                HoldServiceAddress = StringTable.At(1635104695) & HoldServiceAddress

            End If

            mth_SMSC = HoldServiceAddress

            Position = CInt(Position + (2 * CDbl(HoldAddressLength) - 2))

        End If

        mth_PDUType = Mid(strPDU, Position, 2)

        Position = Position + 2

        strPhoneLen = Mid(strPDU, Position, 2)

        strPhoneLen = CStr(fHexToInt(strPhoneLen))

        Position = Position + 2

        strPhoneType = Mid(strPDU, Position, 2)

        Position = Position + 2

        ' The sender length counts digits. An odd count is rounded up because the digits fill
        ' whole octets with a filler: 11 digits take 12 characters.
        If Not CInt(strPhoneLen) Mod 2 = 0 Then

            strPhoneLen = CStr(CDbl(strPhoneLen) + 1)

        End If

        strPhone = Mid(strPDU, Position, CInt(strPhoneLen))

        ' A type starting with the table character that fHexDigitToInt reads as 13 marks an
        ' alphanumeric sender, which is 7-bit packed. mth_HasUDH is still False here, so no fill
        ' bit is removed.
        If strPhoneType.StartsWith(StringTable.At(1635105831)) Then

            strPhone = fDecode7Bit(strPhone)

        Else

            strPhone = fDecodeReverseOctetString(strPhone)

        End If

        If strPhoneType = StringTable.At(1635104277) Then

            strPhone = StringTable.At(1635104695) & strPhone

        End If

        mth_Phone = strPhone

        Position = CInt(Position + CDbl(strPhoneLen))

        ' The second binary digit of the PDU type is compared with the table string that
        ' fHexDigitToInt reads as 1.
        mth_HasUDH = (Mid(fHexToBin(mth_PDUType), 2, 1) = StringTable.At(1635105960))

        ' Skips the protocol-identifier octet.
        Position = Position + 2

        strDCS = Mid(strPDU, Position, 2)

        Position = Position + 2

        ' Fourteen characters of timestamp, swapped back into reading order. The rebuilt string
        ' takes the third, second and first pairs with separators, then the fourth, fifth and
        ' sixth pairs; the seventh pair is dropped.
        strTimeStamp = Mid(strPDU, Position, 14)

        strTimeStamp = fEncodeReverseOctetString(strTimeStamp)

        ReDim tmp_str(10)

        tmp_str(0) = Mid(strTimeStamp, 5, 2)

        tmp_str(1) = StringTable.At(1635104703)

        tmp_str(2) = Mid(strTimeStamp, 3, 2)

        tmp_str(3) = StringTable.At(1635104703)

        tmp_str(4) = Left(strTimeStamp, 2)

        tmp_str(5) = StringTable.At(1635106220)

        tmp_str(6) = Mid(strTimeStamp, 7, 2)

        tmp_str(7) = StringTable.At(1635104679)

        tmp_str(8) = Mid(strTimeStamp, 9, 2)

        tmp_str(9) = StringTable.At(1635104679)

        tmp_str(10) = Mid(strTimeStamp, 11, 2)

        strTimeStamp = String.Concat(tmp_str)

        Position = Position + 14

        mth_Time = strTimeStamp

        ' Skips the user-data length octet; the body is then taken to the end of the PDU.
        Position = Position + 2

        If mth_HasUDH = True Then

            mth_UDHLen = CStr(fHexToInt(Mid(strPDU, Position, 2)))

            ' mth_UDH starts at the length octet and takes length * 2 characters, so it holds the
            ' length octet and every header octet but the last, while Position moves past the
            ' whole header.
            mth_UDH = Mid(strPDU, Position, CInt(mth_UDHLen) * 2)

            Position = Position + 2 + CInt(mth_UDHLen) * 2

            ' This is the same header that fWapPushEncode puts on WAP push messages. Such an
            ' entry gets a fixed text and its body is not decoded.
            If mth_UDH = StringTable.At(1635104687) Then

                mth_Message = StringTable.At(1635104708)

                Exit Sub

            End If

        End If

        strUserData = Mid(strPDU, Position)

        strText = String.Empty

        ' The fifth and sixth binary digits of the coding scheme choose the decoder; a pair that
        ' matches none of the three cases leaves the message empty.
        strEncoding = Mid(fHexToBin(strDCS), 5, 2)

        Select Case strEncoding

            Case StringTable.At(1635104492)

                strText = fDecode7Bit(strUserData)

            Case StringTable.At(1635104749)

                strText = fDecode8Bit(strUserData)

            Case StringTable.At(1635104291)

                strText = fDecode16Bit(strUserData)

        End Select

        mth_Message = strText

    End Sub

    ''' <summary>
    ''' Only two-character input is read; anything else gives 0. The first digit counts sixteen
    ''' times, so digits worth 1 and 10 give 26.
    ''' </summary>
    Private Function fHexToInt(ByVal strHex As String) As Integer

        Dim intValue As Integer = 0

        If Not strHex.Length = 2 Then

            Return intValue

        End If

        Return fHexDigitToInt(Left(strHex, 1)) * 16 + fHexDigitToInt(Right(strHex, 1))

    End Function

    ''' <summary>
    ''' Case-insensitive; an unknown character counts as 0.
    ''' </summary>
    Private Function fHexDigitToInt(ByVal strDigit As String) As Integer

        Dim intValue As Integer = 0

        Select Case strDigit.ToUpper

            Case StringTable.At(1635105952)

                intValue = 0

            Case StringTable.At(1635105960)

                intValue = 1

            Case StringTable.At(1635106010)

                intValue = 2

            Case StringTable.At(1635104534)

                intValue = 3

            Case StringTable.At(1635104542)

                intValue = 4

            Case StringTable.At(1635104518)

                intValue = 5

            Case StringTable.At(1635104526)

                intValue = 6

            Case StringTable.At(1635104566)

                intValue = 7

            Case StringTable.At(1635104574)

                intValue = 8

            Case StringTable.At(1635104550)

                intValue = 9

            Case StringTable.At(1635104558)

                intValue = 10

            Case StringTable.At(1635104598)

                intValue = 11

            Case StringTable.At(1635104606)

                intValue = 12

            Case StringTable.At(1635105831)

                intValue = 13

            Case StringTable.At(1635105944)

                intValue = 14

            Case StringTable.At(1635104662)

                intValue = 15

        End Select

        Return intValue

    End Function

    ''' <summary>
    ''' Swaps each pair back and, when the last character of the result is the filler
    ''' fEncodeReverseOctetString adds, drops it: "2143" gives "1234".
    ''' </summary>
    Private Function fDecodeReverseOctetString(ByVal strValue As String) As String

        Dim strResult As String = String.Empty

        Dim i As Integer

        If strValue.Length = 0 Then

            Return String.Empty

        End If

        For i = 1 To strValue.Length Step 2

            strResult = strResult & Mid(strValue, i + 1, 1) & Mid(strValue, i, 1)

        Next

        ' Searching from position Length looks only at the last character, since the result is as
        ' long as the input.
        If InStr(strValue.Length, strResult, StringTable.At(1635104662)) > 0 Then

            strResult = Left(strResult, strResult.Length - 1)

        End If

        Return strResult

    End Function

    ''' <summary>
    ''' Unpacks septets: octets are added in front of the earlier ones so the first lies in the
    ''' lowest bits, and 7 bits are taken from the right each time.
    ''' </summary>
    Private Function fDecode7Bit(ByVal strData As String) As String

        Dim strBits As String = String.Empty

        Dim intChar As Integer

        Dim sbText As New StringBuilder

        Dim i As Integer

        For i = 1 To strData.Length Step 2

            ' When a header is present whose length is the table string that fHexDigitToInt reads
            ' as 5, only the top 7 bits of the first octet are kept, dropping its lowest bit.
            If i = 1 And mth_HasUDH And mth_UDHLen = StringTable.At(1635104518) Then

                strBits = Left(fHexToBin(Mid(strData, i, 2)), 7)

            Else

                strBits = fHexToBin(Mid(strData, i, 2)) & strBits

            End If

        Next

        Do While strBits.Length > 7

            intChar = CInt(fBinToDec(Right(strBits, 7)))

            ' An escape of 27 joins with the next septet into one number, such as 27 and 40 into
            ' 2740, which fHexToOctetCharacter maps to an extension character.
            If intChar = 27 Then

                strBits = Mid(strBits, 1, strBits.Length - 7)

                intChar = CInt(fBinToDec(Right(strBits, 7)))

                sbText.Append(fHexToOctetCharacter(CInt(CStr(27) & CStr(intChar))))

                strBits = Mid(strBits, 1, strBits.Length - 7)

            Else

                sbText.Append(fHexToOctetCharacter(intChar))

                strBits = Mid(strBits, 1, strBits.Length - 7)

            End If

        Loop

        ' A final septet of 0 is treated as padding and not added to the text.
        If strBits.Length = 7 Then

            intChar = CInt(fBinToDec(strBits))

            If Not intChar = 0 Then

                sbText.Append(fHexToOctetCharacter(intChar))

            End If

        End If

        Return sbText.ToString

    End Function

    ''' <summary>
    ''' Same right-to-left order as fDecode7Bit with 8-bit groups, so characters come out in sending
    ''' order; a trailing half octet is ignored.
    ''' </summary>
    Private Function fDecode8Bit(ByVal strData As String) As String

        Dim strBits As String = String.Empty

        Dim sbText As New StringBuilder

        Dim i As Integer

        For i = 1 To strData.Length Step 2

            strBits = fHexToBin(Mid(strData, i, 2)) & strBits

        Next

        Do While strBits.Length >= 8

            sbText.Append(Chr(CInt(fBinToDec(Right(strBits, 8)))))

            strBits = Mid(strBits, 1, strBits.Length - 8)

        Loop

        Return sbText.ToString

    End Function

    ''' <summary>
    ''' Four characters per 16-bit code unit, turned into characters with ChrW in sending order.
    ''' </summary>
    Private Function fDecode16Bit(ByVal strData As String) As String

        Dim strBits As String = String.Empty

        Dim sbText As New StringBuilder

        Dim i As Integer

        For i = 1 To strData.Length Step 4

            strBits = fHexToBin(Mid(strData, i, 4)) & strBits

        Next

        Do While strBits.Length >= 16

            sbText.Append(ChrW(CInt(fBinToDec(Right(strBits, 16)))))

            strBits = Mid(strBits, 1, strBits.Length - 16)

        Loop

        Return sbText.ToString

    End Function

    ''' <summary>
    ''' Each digit becomes its bit string from the table; unknown characters add nothing, so the
    ''' result gets shorter rather than failing.
    ''' </summary>
    Private Function fHexToBin(ByVal strHex As String) As String

        Dim sbBin As New StringBuilder

        Dim strNibble As String = String.Empty

        Dim i As Integer

        For i = 1 To strHex.Length

            strNibble = String.Empty

            Select Case Mid(strHex, i, 1).ToUpper

                Case StringTable.At(1635105952)

                    strNibble = StringTable.At(1635104652)

                Case StringTable.At(1635105960)

                    strNibble = StringTable.At(1635104582)

                Case StringTable.At(1635106010)

                    strNibble = StringTable.At(1635104585)

                Case StringTable.At(1635104534)

                    strNibble = StringTable.At(1635104636)

                Case StringTable.At(1635104542)

                    strNibble = StringTable.At(1635104615)

                Case StringTable.At(1635104518)

                    strNibble = StringTable.At(1635104618)

                Case StringTable.At(1635104526)

                    strNibble = StringTable.At(1635102877)

                Case StringTable.At(1635104566)

                    strNibble = StringTable.At(1635102848)

                Case StringTable.At(1635104574)

                    strNibble = StringTable.At(1635102859)

                Case StringTable.At(1635104550)

                    strNibble = StringTable.At(1635102910)

                Case StringTable.At(1635104558)

                    strNibble = StringTable.At(1635102881)

                Case StringTable.At(1635104598)

                    strNibble = StringTable.At(1635102932)

                Case StringTable.At(1635104606)

                    strNibble = StringTable.At(1635102943)

                Case StringTable.At(1635105831)

                    strNibble = StringTable.At(1635102914)

                Case StringTable.At(1635105944)

                    strNibble = StringTable.At(1635102965)

                Case StringTable.At(1635104662)

                    strNibble = StringTable.At(1635102968)

            End Select

            sbBin.Append(strNibble)

        Next

        Return sbBin.ToString

    End Function

    ''' <summary>
    ''' Sums place values from the right as Double and returns decimal text: "1011" gives 11.
    ''' </summary>
    Private Function fBinToDec(ByVal strBin As String) As String

        Dim strResult As String = String.Empty

        strResult = CStr(0)

        Dim i As Integer

        For i = 1 To strBin.Length

            strResult = CStr(2 ^ (i - 1) * CDbl(Mid(strBin, strBin.Length - i + 1, 1)) + CDbl(strResult))

        Next

        Return strResult

    End Function

    ''' <summary>
    ''' Splits a list reply into entries: each entry marker starts a header line, from which the
    ''' storage index is cut, and the next line holds the PDU.
    ''' </summary>
    Private Sub sub_ParseInbox(ByVal strList As String, ByVal blnJoin As Boolean)

        Dim intCount, intUpper, intEnd, intStart As Integer

        Dim intPos As Integer = 1

        intCount = 0

        ReDim strInboxPDU(0)

        intPos = InStr(intPos, strList, StringTable.At(1635102947))

        Do While intPos > 0

            intCount = intCount + 1

            ReDim Preserve strInboxPDU(intCount)

            ReDim Preserve strInboxIndex(intCount)

            ' The index runs from just after the first table delimiter following the marker up to
            ' the next table separator.
            intStart = InStr(intPos, strList, StringTable.At(1635106220)) + 1

            intEnd = InStr(intStart, strList, StringTable.At(1635105936))

            strInboxIndex(intCount) = Mid(strList, intStart, intEnd - intStart)

            ' The PDU is the whole next line, between this line break and the following one.
            intStart = InStr(intEnd, strList, Environment.NewLine) + 2

            intEnd = InStr(intStart, strList, Environment.NewLine)

            strInboxPDU(intCount) = Mid(strList, intStart, intEnd - intStart)

            intPos = InStr(intEnd, strList, StringTable.At(1635102947))

        Loop

        ' All per-entry arrays are sized to match. With no entries only slot 0 remains and
        ' sub_ReadInbox is skipped.
        intUpper = strInboxPDU.GetUpperBound(0)

        ReDim strInboxMessage(intUpper)

        ReDim strInboxSMSC(intUpper)

        ReDim strInboxPhone(intUpper)

        ReDim strInboxTime(intUpper)

        ReDim strInboxPart(intUpper)

        ReDim strInboxPDUType(intUpper)

        ReDim strInboxMemoryParts(intUpper)

        If intCount > 0 Then

            sub_ReadInbox(blnJoin)

        End If

    End Sub

    ''' <summary>
    ''' Decodes each stored PDU and fills slot i of the inbox arrays, then joins multi-part messages
    ''' when blnJoin is True.
    ''' </summary>
    Private Sub sub_ReadInbox(ByVal blnJoin As Boolean)

        Dim i As Integer

        Dim UDH As String

        For i = 1 To strInboxPDU.GetUpperBound(0)

            sub_StripDeliveredEntry(strInboxPDU(i))

            strInboxSMSC(i) = mth_SMSC

            strInboxPhone(i) = mth_Phone

            strInboxTime(i) = mth_Time

            strInboxMessage(i) = mth_Message

            strInboxPDUType(i) = mth_PDUType

            If Mid(fHexToBin(mth_PDUType), 2, 1) = StringTable.At(1635105960) Then

                ' Uses the last six characters of mth_UDH. The first two become a number through
                ' fHexToInt, while the next two pairs are read by Val as decimal text, all joined
                ' by the table separator.
                UDH = Right(mth_UDH, 6)

                strInboxPart(i) = CStr(fHexToInt(Left(UDH, 2))) & StringTable.At(1635105936) & CStr(Val(Mid(UDH, 3, 2))) & StringTable.At(1635105936) & CStr(Val(Mid(UDH, 5, 2)))

            Else

                strInboxPart(i) = String.Empty

            End If

            ' The header text and this slot's number, joined by the table separator;
            ' sub_ReadInboxJoin later reads the slot number back from after it.
            strInboxMemoryParts(i) = mth_UDH & StringTable.At(1635105936) & CStr(i)

        Next

        If blnJoin Then

            sub_ReadInboxJoin()

        End If

    End Sub

    ''' <summary>
    ''' Inverse of fGSMEncode: a GSM value, or a 27-prefixed extension number from fDecode7Bit,
    ''' becomes its character, and values not listed pass through as code points.
    ''' </summary>
    Private Function fHexToOctetCharacter(ByVal intValue As Integer) As String

        Dim Loc_intTmpValue As Integer

        Select Case intValue

            Case 0

                Loc_intTmpValue = 64

            Case 1

                Loc_intTmpValue = 163

            Case 2

                Loc_intTmpValue = 36

            Case 3

                Loc_intTmpValue = 165

            Case 4

                Loc_intTmpValue = 232

            Case 5

                Loc_intTmpValue = 233

            Case 6

                Loc_intTmpValue = 249

            Case 7

                Loc_intTmpValue = 236

            Case 8

                Loc_intTmpValue = 242

            Case 9

                Loc_intTmpValue = 199

            Case 10

                Loc_intTmpValue = 10

            Case 11

                Loc_intTmpValue = 216

            Case 12

                Loc_intTmpValue = 248

            Case 28

                Loc_intTmpValue = 198

            Case 29

                Loc_intTmpValue = 230

            Case 30

                Loc_intTmpValue = 223

            Case 13

                Loc_intTmpValue = 13

            Case 14

                Loc_intTmpValue = 197

            Case 15

                Loc_intTmpValue = 229

            Case 16

                Loc_intTmpValue = 916

            Case 17

                Loc_intTmpValue = 95

            Case 18

                Loc_intTmpValue = 934

            Case 19

                Loc_intTmpValue = 915

            Case 20

                Loc_intTmpValue = 923

            Case 21

                Loc_intTmpValue = 937

            Case 22

                Loc_intTmpValue = 928

            Case 23

                Loc_intTmpValue = 936

            Case 24

                Loc_intTmpValue = 931

            Case 25

                Loc_intTmpValue = 920

            Case 26

                Loc_intTmpValue = 926

            Case 2710

                Loc_intTmpValue = 12

            Case 2720

                Loc_intTmpValue = 94

            Case 2740

                Loc_intTmpValue = 123

            Case 2741

                Loc_intTmpValue = 125

            Case 2747

                Loc_intTmpValue = 92

            Case 2760

                Loc_intTmpValue = 91

            Case 2761

                Loc_intTmpValue = 126

            Case 2762

                Loc_intTmpValue = 93

            Case 2764

                Loc_intTmpValue = 124

            Case 27101

                Loc_intTmpValue = 8364

            Case 31

                Loc_intTmpValue = 201

            Case 64

                Loc_intTmpValue = 161

            Case 32 To 35, 37 To 90, 97 To 122

                Loc_intTmpValue = intValue

            Case 36

                Loc_intTmpValue = 164

            Case 91

                Loc_intTmpValue = 196

            Case 92

                Loc_intTmpValue = 214

            Case 93

                Loc_intTmpValue = 209

            Case 94

                Loc_intTmpValue = 220

            Case 95

                Loc_intTmpValue = 167

            Case 96

                Loc_intTmpValue = 191

            Case 123

                Loc_intTmpValue = 228

            Case 124

                Loc_intTmpValue = 246

            Case 125

                Loc_intTmpValue = 241

            Case 126

                Loc_intTmpValue = 252

            Case 127

                Loc_intTmpValue = 224

            Case Else

                Loc_intTmpValue = intValue

        End Select

        fHexToOctetCharacter = ChrW(Loc_intTmpValue)

    End Function

    ''' <summary>
    ''' Merges the parts of each multi-part message into the first entry found for it. Entries are
    ''' matched by a prefix of their header text, the other matches are removed from the arrays, and
    ''' their texts are ordered by part number and joined.
    ''' </summary>
    Private Sub sub_ReadInboxJoin()

        Dim intI As Integer

        Dim j As Integer

        Dim intNo As Integer

        Dim k As Integer

        Dim strPart() As String

        Dim intLast As Integer

        Dim intPartNo() As Integer

        Dim InboxMemoryParts() As String

        Dim sbMessage As StringBuilder

        Dim sbIndexes As StringBuilder

        Dim strKey As String = String.Empty

        sbMessage = New StringBuilder

        sbIndexes = New StringBuilder

        k = strInboxPDU.GetUpperBound(0)

        intI = 1

        Dim intTmp As Integer

        Dim strTmp As String = String.Empty

        Dim i, intPartTotal, m, n, p, q As Integer

        Do While intI <= k

            If Mid(fHexToBin(strInboxPDUType(intI)), 2, 1) = StringTable.At(1635105960) Then

                strKey = String.Empty

                sbIndexes = New StringBuilder(String.Empty)

                sbMessage = New StringBuilder(String.Empty)

                InboxMemoryParts = New String(0) {}

                ' i is the one-based position of the separator, so Left(…, i - 3) keeps everything
                ' before it except the last two characters; that prefix is the key shared by all
                ' parts.
                i = InStr(strInboxMemoryParts(intI), StringTable.At(1635105936))

                strKey = Left(strInboxMemoryParts(intI), i - 3)

                ' Filter keeps every memory string containing the key, case-insensitively and in
                ' array order. Slot 0 of the result is taken to be the current entry, and slots
                ' from 1 on are the other parts.
                InboxMemoryParts = Filter(strInboxMemoryParts, strKey, True, CompareMethod.Text)

                strPart = New String(0) {}

                intPartNo = New Integer(0) {}

                ' The two characters just before the separator are read as this part's number, and
                ' the two before those as the total.
                intPartTotal = CInt(Val(Mid(strInboxMemoryParts(intI), i - 4, 2)))

                intPartNo(0) = CInt(Val(Mid(strInboxMemoryParts(intI), i - 2, 2)))

                strPart(0) = strInboxMessage(intI)

                sbIndexes = New StringBuilder(strInboxIndex(intI))

                For m = 1 To InboxMemoryParts.GetUpperBound(0)

                    intLast = intPartNo.GetUpperBound(0) + 1

                    ReDim Preserve intPartNo(intLast)

                    ReDim Preserve strPart(intLast)

                    ' The slot number is read from just after the first comma of the match.
                    j = CInt(Val(Mid(InboxMemoryParts(m), InboxMemoryParts(m).IndexOf(","c) + 1 + 1)))

                    i = InStr(strInboxMemoryParts(j), StringTable.At(1635105936))

                    intPartNo(intLast) = CInt(Val(Mid(strInboxMemoryParts(j), i - 2, 2)))

                    strPart(intLast) = strInboxMessage(j)

                    sbIndexes.Append(StringTable.At(1635105936) & strInboxIndex(j))

                    ' Deleting slot j shifts later slots down by one, so the slot numbers kept in
                    ' the remaining matches go down with them, and k shrinks with the array. If
                    ' slot 1 is part 2 and slots 3 and 4 hold parts 1 and 3, removing slot 3 moves
                    ' the other into slot 3, which is removed next.
                    sub_StrDelete(j)

                    For n = m + 1 To InboxMemoryParts.GetUpperBound(0)

                        intNo = CInt(Val(Mid(InboxMemoryParts(n), InboxMemoryParts(n).IndexOf(","c) + 1 + 1)))

                        intNo = intNo - 1

                        InboxMemoryParts(n) = Left(InboxMemoryParts(n), InboxMemoryParts(n).IndexOf(","c) + 1) & CStr(intNo)

                    Next

                    k = k - 1

                Next

                intLast = intPartNo.GetUpperBound(0)

                ' Exchange sort on part number that moves the texts along with it: numbers 2, 1, 3
                ' become 1, 2, 3.
                For p = 0 To intLast - 1

                    For q = p + 1 To intLast

                        If intPartNo(q) < intPartNo(p) Then

                            intTmp = intPartNo(q)

                            intPartNo(q) = intPartNo(p)

                            intPartNo(p) = intTmp

                            strTmp = strPart(q)

                            strPart(q) = strPart(p)

                            strPart(p) = strTmp

                        End If

                    Next q

                Next p

                For p = 0 To intLast

                    sbMessage.Append(strPart(p))

                Next

                strInboxMessage(intI) = sbMessage.ToString()

                strInboxIndex(intI) = sbIndexes.ToString()

                ' The part text is cleared only when the number of collected parts equals the
                ' total, so an incomplete message keeps its part marker.
                If intPartTotal = InboxMemoryParts.GetUpperBound(0) + 1 Then

                    strInboxPart(intI) = String.Empty

                End If

            End If

            intI = intI + 1

        Loop

    End Sub

    ''' <summary>
    ''' Removes slot intIndex from all nine inbox arrays by shifting later slots down. Each moved
    ''' memory string keeps its text up to the last separator and gets its new slot number.
    ''' </summary>
    Private Sub sub_StrDelete(ByVal intIndex As Integer)

        Dim intLast As Integer = strInboxPDU.GetUpperBound(0) - 1

        Dim intPos, i As Integer

        For i = intIndex To intLast

            strInboxPDU(i) = strInboxPDU(i + 1)

            strInboxIndex(i) = strInboxIndex(i + 1)

            strInboxPDUType(i) = strInboxPDUType(i + 1)

            intPos = strInboxMemoryParts(i + 1).LastIndexOf(StringTable.At(1635105936)) + 1

            strInboxMemoryParts(i) = Left(strInboxMemoryParts(i + 1), intPos) & CStr(i)

            strInboxMessage(i) = strInboxMessage(i + 1)

            strInboxSMSC(i) = strInboxSMSC(i + 1)

            strInboxPhone(i) = strInboxPhone(i + 1)

            strInboxTime(i) = strInboxTime(i + 1)

            strInboxPart(i) = strInboxPart(i + 1)

        Next

        ReDim Preserve strInboxPDU(intLast), strInboxIndex(intLast), strInboxPDUType(intLast), strInboxMemoryParts(intLast), strInboxMessage(intLast), strInboxSMSC(intLast), strInboxPhone(intLast), strInboxTime(intLast), strInboxPart(intLast)

    End Sub

    ''' <summary>
    ''' Builds WapPushCommand from the SMSC, type, reference, destination, protocol id, a fixed
    ''' coding scheme, validity, length, a fixed header, a WSP header with a random transaction id,
    ''' and a body holding the action, the URL, optional dates and the message text. On success it
    ''' also sets mWapPushLen and returns True.
    ''' </summary>
    Private Function fWapPushEncode(ByVal Destination As String, ByVal Message As String, ByVal SMSC As String, ByVal URL As String, _
   ByVal CreatedOn As Boolean, ByVal ExpiryTime As String, ByVal DelReport As Boolean, ByVal ValidityPeriod As String, _
   ByVal Action As Integer) As Boolean

        Dim intIdPos As Integer

        ' Any runtime error ends the build with False, and WapPushCommand keeps its earlier value.
        On Error GoTo Failed

        Dim strCreated, strDCS, strURLPrefix, strURLSuffix, strExpiry, strPDUType As String

        Dim intCount As Integer

        Dim strText, strMR, strDALen, strDA, strDAType, strPID, strWSPHeader As String

        Dim strSMSCPart As String = String.Empty

        strPDUType = String.Empty

        strMR = String.Empty

        strDCS = String.Empty

        Dim strSMSCLen, strSMSCNum, strSMSCType, strDate, strUDH As String

        Dim strUDL As String = String.Empty

        Dim strTID, strURLHost, strURLRest, strURLPart As String

        Dim sbBuffer As New StringBuilder

        Dim i As Integer

        Dim dtParsed As DateTime

        ' A destination shorter than 3 or longer than 20 characters returns False without
        ' building anything.
        If Destination.Length < 3 Or Destination.Length > 20 Then

            Exit Function

        End If

        ' The SMSC part and its length are built as in sub_BuildPDUs but stored in
        ' mWapPushSMSCLen.
        If SMSC.Trim().Length = 0 Then

            strSMSCPart = StringTable.At(1635104492)

            mWapPushSMSCLen = 2

        Else

            If Not SMSC.IndexOf("+"c) < 0 Then

                strSMSCType = StringTable.At(1635104277)

                SMSC = Mid(SMSC, 2)

            Else

                strSMSCType = StringTable.At(1635104286)

            End If

            strSMSCLen = fByteToHex((SMSC.Length + 3) \ 2)

            strSMSCNum = fEncodeReverseOctetString(SMSC)

            strSMSCPart = strSMSCLen & strSMSCType & strSMSCNum

            mWapPushSMSCLen = strSMSCNum.Length + 4

        End If

        strPDUType = CStr(IIf(DelReport, StringTable.At(1635104263), StringTable.At(1635104264)))

        strMR = StringTable.At(1635104492)

        If Not Destination.IndexOf("+"c) < 0 Then

            strDAType = StringTable.At(1635104277)

            Destination = Mid(Destination, 2)

        Else

            strDAType = StringTable.At(1635104286)

        End If

        strDALen = fByteToHex(Destination.Length)

        strDA = fEncodeReverseOctetString(Destination)

        strPID = StringTable.At(1635104492)

        strDCS = StringTable.At(1635102736)

        Dim strVP As String = String.Empty

        strVP = ValidityPeriod

        strUDH = String.Empty

        ' The same fixed header that sub_StripDeliveredEntry checks for, so these messages are
        ' recognised when they are read back.
        strUDH = StringTable.At(1635104687)

        strWSPHeader = String.Empty

        Randomize()

        strTID = String.Empty

        ' Random transaction id from 1 to 256 after rounding.
        strTID = fByteToHex(CInt(255 * Rnd() + 1))

        strWSPHeader = strTID & StringTable.At(1635102745)

        Dim strBody As String = String.Empty

        strBody = StringTable.At(1635102734)

        Select Case Action

            Case 0

                strBody = strBody & StringTable.At(1635102777)

            Case 1

                strBody = strBody & StringTable.At(1635102754)

            Case 2

                strBody = strBody & StringTable.At(1635104335)

        End Select

        strURLSuffix = String.Empty

        strURLPrefix = String.Empty

        strURLHost = String.Empty

        strURLRest = String.Empty

        strURLPart = String.Empty

        ' Each check overwrites the one before, so if several scheme strings occur the last one
        ' checked decides. If none occurs the host stays empty.
        If Not URL.IndexOf(StringTable.At(1635102763)) < 0 Then

            strURLPrefix = StringTable.At(1635102809)

        End If

        If Not URL.IndexOf(StringTable.At(1635102786)) < 0 Then

            strURLPrefix = StringTable.At(1635102844)

        End If

        If Not URL.IndexOf(StringTable.At(1635102821)) < 0 Then

            strURLPrefix = StringTable.At(1635103124)

        End If

        If Not URL.IndexOf(StringTable.At(1635103133)) < 0 Then

            strURLPrefix = StringTable.At(1635103112)

        End If

        If Not URL.IndexOf(StringTable.At(1635103153)) < 0 Then

            strURLSuffix = StringTable.At(1635103140)

        End If

        If Not URL.IndexOf(StringTable.At(1635103149)) < 0 Then

            strURLSuffix = StringTable.At(1635103184)

        End If

        If Not URL.IndexOf(StringTable.At(1635103193)) < 0 Then

            strURLSuffix = StringTable.At(1635103180)

        End If

        If Not URL.IndexOf(StringTable.At(1635103221)) < 0 Then

            strURLSuffix = StringTable.At(1635103224)

        End If

        ' intIdPos is the zero-based position of the matched suffix string. It stays 0 when
        ' nothing matched, and the host then runs to the end of the URL.
        Select Case strURLSuffix

            Case StringTable.At(1635103140)

                intIdPos = URL.IndexOf(StringTable.At(1635103153))

            Case StringTable.At(1635103184)

                intIdPos = URL.IndexOf(StringTable.At(1635103149))

            Case StringTable.At(1635103180)

                intIdPos = URL.IndexOf(StringTable.At(1635103193))

            Case StringTable.At(1635103224)

                intIdPos = URL.IndexOf(StringTable.At(1635103221))

        End Select

        Select Case strURLPrefix

            Case StringTable.At(1635102809)

                If intIdPos = 0 Then

                    ' Mid skips a fixed number of scheme characters, 7, 11, 8 or 12 depending on
                    ' the prefix. The host stops just before the suffix, and the rest starts five
                    ' characters after the suffix begins.
                    strURLHost = Mid(URL, 8)

                Else

                    strURLHost = Mid(URL, 8, intIdPos - 7)

                    strURLRest = Mid(URL, intIdPos + 6)

                End If

            Case StringTable.At(1635102844)

                If intIdPos = 0 Then

                    strURLHost = Mid(URL, 12)

                Else

                    strURLHost = Mid(URL, 12, intIdPos - 11)

                    strURLRest = Mid(URL, intIdPos + 6)

                End If

            Case StringTable.At(1635103124)

                If intIdPos = 0 Then

                    strURLHost = Mid(URL, 9)

                Else

                    strURLHost = Mid(URL, 9, intIdPos - 8)

                    strURLRest = Mid(URL, intIdPos + 6)

                End If

            Case StringTable.At(1635103112)

                If intIdPos = 0 Then

                    strURLHost = Mid(URL, 13)

                Else

                    strURLHost = Mid(URL, 13, intIdPos - 12)

                    strURLRest = Mid(URL, intIdPos + 6)

                End If

        End Select

        sbBuffer = New StringBuilder(String.Empty)

        For i = 1 To strURLHost.Length

            sbBuffer.Append(fByteToHex(Asc(Mid(strURLHost, i, 1).Chars(0))))

        Next

        ' The host bytes are wrapped between table markers with a terminator and followed by the
        ' suffix token; any rest of the URL gets the same wrapping.
        strURLPart = strURLPrefix & StringTable.At(1635103201) & sbBuffer.ToString() & StringTable.At(1635104492) & strURLSuffix

        If Not strURLRest = String.Empty Then

            sbBuffer = New StringBuilder(String.Empty)

            For i = 1 To strURLRest.Length

                sbBuffer.Append(fByteToHex(Asc(Mid(strURLRest, i, 1).Chars(0))))

            Next

            strURLPart = strURLPart & StringTable.At(1635103201) & sbBuffer.ToString() & StringTable.At(1635104492)

        End If

        strCreated = String.Empty

        If CreatedOn Then

            ' The creation time is the local time now, in the table format.
            strCreated = StringTable.At(1635103210) & DateTime.Now.ToString(StringTable.At(1635103007))

        End If

        strExpiry = String.Empty

        strDate = String.Empty

        ' The count and unit letter use the same letters as the ValidityPeriod setter and add
        ' hours, days, a DateAdd interval or months to now. A non-numeric count raises an error,
        ' which On Error turns into a False result.
        If Not ExpiryTime = String.Empty Then

            intCount = CInt(Left(ExpiryTime, ExpiryTime.Length - 1))

            Dim strTime As String = Right(ExpiryTime, 1)

            If strTime = StringTable.At(1635105855) Then

                strDate = DateTime.Now.AddHours(intCount).ToString

            ElseIf strTime = StringTable.At(1635105831) Then

                strDate = DateTime.Now.AddDays(intCount).ToString

            ElseIf strTime = StringTable.At(1635105839) Then

                strDate = DateAdd(StringTable.At(1635103028), intCount, DateTime.Now).ToString

            ElseIf strTime = StringTable.At(1635105968) Then

                strDate = DateTime.Now.AddMonths(intCount).ToString

            End If

            ' The computed date is formatted again in the table format when it parses; otherwise
            ' the raw text, which is empty for an unknown unit, follows the prefix.
            strExpiry = CStr(StringTable.At(1635103037) & IIf(DateTime.TryParse(strDate, dtParsed), dtParsed.ToString(StringTable.At(1635103007)), strDate))

        End If

        strText = String.Empty

        strText = strText & StringTable.At(1635103010)

        sbBuffer = New StringBuilder(String.Empty)

        For i = 1 To Message.Length

            sbBuffer.Append(fByteToHex(Asc(Mid(Message, i, 1).Chars(0))))

        Next

        strText = strText & sbBuffer.ToString() & StringTable.At(1635103061)

        sbBuffer = New StringBuilder(String.Empty)

        sbBuffer = New StringBuilder(strBody & strURLPart & strCreated & strExpiry & strText)

        ' The user-data length is half the character count of the header, WSP header and body,
        ' rounded by CInt.
        strUDL = fByteToHex(CInt((sbBuffer.ToString().Length + strWSPHeader.Length + strUDH.Length) / 2))

        WapPushCommand = strSMSCPart & strPDUType & strMR & strDALen & strDAType & strDA & strPID & strDCS & strVP & strUDL & strUDH & strWSPHeader & sbBuffer.ToString()

        mWapPushLen = (strUDH & strWSPHeader & sbBuffer.ToString()).Length

        Return True

Failed:

    End Function

    ''' <summary>
    ''' Sends a USSD command
    ''' </summary>
    ''' <param name="strCommand">USSD Command</param>
    ''' <returns>Returns the USSD command's response</returns>
    Public Function USSD(ByVal strCommand As String) As String

        Dim intStart, intEnd As Integer

        Dim USSDVal As String = String.Empty

        sub_ClearError()

        Dim RecvAnswer As String

        Dim USSDText As String

        If Not OpenCOMPort() Then

            USSD = USSDVal

            Exit Function

        End If

        ' Sends the same preparatory command as DialCall and ignores its reply.
        Call RecvCmd(StringTable.At(1635103066))

        USSDVal = String.Empty

        RecvAnswer = String.Empty

        USSDText = String.Empty

        ' The text is stripped of control characters and quotes, then quoted between a table
        ' prefix and suffix.
        strCommand = StringTable.At(1635103043) & """" & fStripControl(strCommand) & """" & StringTable.At(1635103100)

        If (mvarLog = True) Then

            mLogEntry = StringTable.At(1635106508) & Environment.NewLine & strCommand

            Call sub_WriteLogEntry()

        End If

        If Not myCom.Send(strCommand) = strCommand.Length Then

            sub_SetError(3)

            USSD = USSDVal

            Exit Function

        End If

        Thread.Sleep(100)

        Dim intT As Integer = Environment.TickCount

        ' And binds tighter than Or, so the loop ends when the whole text holds both the
        ' completion marker and a second table string, or when the latest chunk holds the error
        ' marker.
        Do

            If Environment.TickCount - intT > to_msec Then

                sub_SetError(1)

                USSD = USSDVal

                Exit Function

            End If

            Thread.Sleep(5)

            RecvAnswer = myCom.ReadString()

            If Not RecvAnswer.Length = 0 Then

                intT = Environment.TickCount

                USSDText = USSDText & RecvAnswer

            End If

        Loop Until USSDText.IndexOf(StringTable.At(1635106200)) >= 0 And USSDText.IndexOf(StringTable.At(1635103079)) >= 0 Or RecvAnswer.IndexOf(StringTable.At(1635106484)) >= 0

        If mvarLog = True Then

            mLogEntry = StringTable.At(1635106545) & USSDText

            Call sub_WriteLogEntry()

        End If

        If RecvAnswer.IndexOf(StringTable.At(1635106484)) >= 0 Then

            USSDVal = String.Empty

        Else

            ' Returns the first quoted text of the reply, or empty when there is none or the
            ' device answered with an error.
            intStart = USSDText.IndexOf("""") + 1 + 1

            intEnd = InStr(intStart, USSDText, """")

            If intEnd > intStart Then

                USSDVal = Mid(USSDText, intStart, intEnd - intStart)

            End If

        End If

        USSD = USSDVal

    End Function

    ''' <summary>
    ''' Nothing becomes an empty string. CR, LF, Chr(26), which fSendPDU uses to end a PDU, and
    ''' double quotes are removed.
    ''' </summary>
    Private Function fStripControl(ByVal strValue As String) As String

        Return If(strValue, String.Empty).Replace(vbCr, String.Empty).Replace(vbLf, String.Empty).Replace(Chr(26), String.Empty).Replace("""", String.Empty)

    End Function

    ''' <summary>
    ''' Appends to the file named by mvarLogPath plus a table file name and writes a start line with
    ''' the current time.
    ''' </summary>
    Private Sub OpenLog()

        FileNo = FreeFile() ' Get unused file number.

        Dim strFile As String = mvarLogPath & StringTable.At(1635103380)

        FileOpen(FileNo, strFile, OpenMode.Append) ' Open file.

        PrintLine(FileNo, Environment.NewLine & StringTable.At(1635103367) & DateTime.Now.ToString)

    End Sub

    ''' <summary>
    ''' Opens the log on demand, so entries written while Log is on always find a file; each entry
    ''' starts with the current time.
    ''' </summary>
    Private Sub sub_WriteLogEntry()

        If FileNo = 0 Then

            OpenLog()

        End If

        PrintLine(FileNo, Environment.NewLine & DateTime.Now.ToString & StringTable.At(1635103417) & mLogEntry)

    End Sub

    ''' <summary>
    ''' An error while writing the closing line is ignored, so the file is still closed and FileNo
    ''' reset to 0.
    ''' </summary>
    Private Sub CloseLog()

        Try

            PrintLine(FileNo, Environment.NewLine & StringTable.At(1635103395) & DateTime.Now.ToString)

        Catch

        End Try

        FileClose(FileNo) ' Close file.

        FileNo = 0

    End Sub

    ''' <summary>
    ''' Divides an integer value by another integer value and returns an integer value
    ''' </summary>
    ''' <param name="intDividend">Dividend</param>
    ''' <param name="intDivisor">Divisor</param>
    ''' <returns>Quotient rounded up to the next integer where necessary</returns>
    Private Function fDivider(ByVal intDividend As Integer, ByVal intDivisor As Integer) As Integer

        Dim intQuotient As Integer

        ' The integer quotient is rounded up: 400 and 152 give 2 with remainder 96, so 3. A
        ' divisor of 0 raises DivideByZeroException.
        intQuotient = intDividend \ intDivisor

        If Not intDividend Mod intDivisor = 0 Then

            intQuotient = intQuotient + 1

        End If

        Return intQuotient

    End Function

    ''' <summary>
    ''' Returns an array of all the available COM ports in the system
    ''' </summary>
    ''' <returns>String array of available ports</returns>
    Public Function GetAvailableCOMPorts() As String()

        Dim strValues() As String

        ReDim strValues(0)

        Dim LComPort() As String

        Dim i As Integer

        ' Reads the value names of a registry key under HKLM, opened read-only.
        Dim modemKey As RegistryKey = Registry.LocalMachine.OpenSubKey(StringTable.At(1635103429), False)

        ' The key is missing when the system has no serial ports.
        If modemKey Is Nothing Then

            Return New String() {}

        End If

        strValues = modemKey.GetValueNames

        ReDim LComPort(UBound(strValues))

        Dim c As Integer

        For i = 0 To UBound(strValues)

            ' Each value's data is cut before the first occurrence of a table string when that
            ' occurrence comes after the first character; otherwise the whole data is used.
            c = InStr(CStr(modemKey.GetValue(strValues(i))), StringTable.At(1635103457)) - 1

            If c > 0 Then

                LComPort(i) = Left(CStr(modemKey.GetValue(strValues(i))), c)

            Else

                LComPort(i) = CStr(modemKey.GetValue(strValues(i)))

            End If

        Next

        modemKey.Close()

        ' The order follows GetValueNames.
        Return LComPort

    End Function

    ''' <summary>
    ''' Probes a port with the current serial settings and returns the port name joined to the model
    ''' text, or Nothing. Timeout here is in milliseconds, unlike the Timeout property. The port is
    ''' closed again on every path. mvarPortOpen is not changed, so the instance does not count
    ''' the port as open.
    ''' </summary>
    Public Function DetectModem(ByVal COMPort As String, ByVal Timeout As Integer) As String

        Dim strReply, strModel, strModelReply As String

        Dim Start, EndModem, StartResult As Integer


        Dim modemString As String

        modemString = CStr(mBaudRate) & StringTable.At(1635105936) & mvarParity & StringTable.At(1635105936) & CStr(mvarDataBits) & StringTable.At(1635105936) & mvarStopBits

        Select Case mvarFlowControl

            Case 0

                modemString = modemString & StringTable.At(1635106157)

            Case 1

                modemString = modemString & StringTable.At(1635106454)

            Case 2

                modemString = modemString & StringTable.At(1635106463)

        End Select

        ' Waits one second before opening the port.
        Thread.Sleep(1000)

        If myCom.Open(COMPort, modemString) = True Then

            strReply = Nothing


            Thread.Sleep(100)

            ' The probe must be written in full; its reply is then gathered until a marker appears
            ' or Timeout milliseconds pass.
            If myCom.Send(StringTable.At(1635106432)) = Len(StringTable.At(1635106432)) Then

                Thread.Sleep(100)

                Start = Environment.TickCount

                Do

                    Thread.Sleep(5)

                    strReply = strReply & myCom.ReadString()

                Loop Until strReply.IndexOf(StringTable.At(1635106200)) >= 0 Or strReply.IndexOf(StringTable.At(1635106484)) >= 0 Or _
                     Environment.TickCount - Start > Timeout

                ' Only a completion marker counts. An error reply or a timeout falls through to
                ' Close and the result is Nothing.
                If InStr(strReply, StringTable.At(1635106200)) > 0 Then

                    strModel = String.Empty

                    strReply = String.Empty

                    If myCom.Send(StringTable.At(1635103465)) = Len(StringTable.At(1635103465)) Then

                        Thread.Sleep(100)

                        Start = Environment.TickCount

                        Do

                            Thread.Sleep(5)

                            strReply = strReply & myCom.ReadString()

                        Loop Until strReply.IndexOf(StringTable.At(1635106200)) >= 0 Or strReply.IndexOf(StringTable.At(1635106484)) >= 0 Or _
                             Environment.TickCount - Start > Timeout

                        If strReply.IndexOf(StringTable.At(1635106200)) >= 0 Then

                            strModelReply = strReply

                            If Not strModelReply = Nothing Then

                                ' The model text is cut out as in the Model property, after the
                                ' echoed command has been removed.
                                strModelReply = Replace(strModelReply, StringTable.At(1635103263), String.Empty, Compare:=CompareMethod.Binary)

                                strModelReply = Replace(strModelReply, StringTable.At(1635106069), StringTable.At(1635106220), Compare:=CompareMethod.Binary)

                                StartResult = InStr(strModelReply, Environment.NewLine, CompareMethod.Binary) + 2

                                EndModem = InStr(StartResult, strModelReply, Environment.NewLine & StringTable.At(1635106200))

                                If EndModem > StartResult Then

                                    strModel = Mid(strModelReply, StartResult, EndModem - StartResult - 2)

                                End If

                                ' A reply without the expected layout still returns the port name
                                ' and separator, with an empty model.
                                strReply = COMPort & StringTable.At(1635103246) & strModel

                                myCom.Close()

                                Return strReply

                            End If

                        End If

                    End If

                End If

            End If

            myCom.Close()

        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns True when the accumulated reply contains the completion marker. An error marker in
    ''' the latest chunk ends the wait with False, and silence longer than to_msec gives error 1.
    ''' </summary>
    Public Function DialCall(ByVal PhoneNo As String) As Boolean

        Dim RecvAnswer As String

        Dim strBuffer As String = String.Empty

        Dim strCommand As String = String.Empty

        Dim blnResult As Boolean = False

        Dim intT As Integer

        RecvAnswer = String.Empty

        strBuffer = String.Empty

        strCommand = String.Empty

        blnResult = False

        sub_ClearError()

        If Not OpenCOMPort() Then

            DialCall = blnResult

            Exit Function

        End If

        Call RecvCmd(StringTable.At(1635103066))

        ' The number is stripped of control characters and quotes, then placed between a table
        ' prefix and suffix.
        strCommand = StringTable.At(1635103287) & fStripControl(PhoneNo) & StringTable.At(1635103290)

        If (mvarLog = True) Then

            mLogEntry = StringTable.At(1635106508) & Environment.NewLine & strCommand

            Call sub_WriteLogEntry()

        End If

        If Not myCom.Send(strCommand) = strCommand.Length Then

            sub_SetError(3)

            DialCall = blnResult

            Exit Function

        End If

        Thread.Sleep(100)

        intT = Environment.TickCount

        Do

            If Environment.TickCount - intT > to_msec Then

                sub_SetError(1)

                DialCall = blnResult

                Exit Function

            End If

            Thread.Sleep(5)

            RecvAnswer = myCom.ReadString()

            If Not RecvAnswer.Length = 0 Then

                intT = Environment.TickCount

                strBuffer = strBuffer & RecvAnswer

            End If

        Loop Until strBuffer.IndexOf(StringTable.At(1635106200)) >= 0 Or RecvAnswer.IndexOf(StringTable.At(1635106484)) >= 0

        If mvarLog = True Then

            mLogEntry = StringTable.At(1635106545) & strBuffer

            Call sub_WriteLogEntry()

        End If

        If strBuffer.IndexOf(StringTable.At(1635106200)) >= 0 Then

            blnResult = True

        Else

            blnResult = False

        End If

        DialCall = blnResult

    End Function

    ''' <summary>
    ''' Sends two commands in turn, and only the second decides the result. In VB, comparing a
    ''' string with Nothing matches an empty string, so any non-empty reply counts as success.
    ''' Returns False when the port cannot be opened.
    ''' </summary>
    Public Function EndCall() As Boolean

        If Not OpenCOMPort() Then

            Exit Function

        End If

        If Not RecvCmd(StringTable.At(1635103266)) = Nothing Then

            EndCall = True

        Else

            EndCall = False

        End If

        If Not RecvCmd(StringTable.At(1635103316)) = Nothing Then

            EndCall = True

        Else

            EndCall = False

        End If

    End Function

End Class
