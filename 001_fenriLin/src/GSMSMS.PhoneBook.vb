Partial Public Class GSMSMS

    Dim mvarPhoneBookMemory As String = String.Empty

    Dim strPhoneBookName() As String

    Dim strPhoneBookPhone() As String

    ''' <summary>
    ''' The phonebook memory code, such as SM for the SIM. Like InboxMemory, the setter selects the
    ''' memory on the modem and keeps the value even when that fails.
    ''' </summary>
    Public Property PhoneBookMemory() As String

        Get

            Return mvarPhoneBookMemory

        End Get
        Set(ByVal value As String)

            mvarPhoneBookMemory = value

            sub_SetError(0)

            If Not OpenCOMPort() Then

                Exit Property

            End If

            If RecvCmd("AT+CPBS=""" & fStripControl(value) & """") = String.Empty Then

                sub_SetError(2005)

            End If

        End Set

    End Property

    ''' <summary>
    ''' Reads every entry of the selected phonebook memory. The arrays are 1-based like the inbox:
    ''' slot 0 stays empty. Trial and standard levels keep at most ten entries, as ReadInbox does,
    ''' and the first four characters of each number.
    ''' </summary>
    Public Function ReadPhoneBook() As Boolean

        Dim RecvAnswer As String

        Dim strLine As String

        Dim strFields() As String

        Dim intQuote(3) As Integer

        Dim intCount As Integer = 0

        Dim intStart As Integer

        Dim i As Integer

        sub_SetError(0)

        If Not OpenCOMPort() Then

            Return False

        End If

        ReDim strPhoneBookName(0)

        ReDim strPhoneBookPhone(0)

        ' The memory status reply carries the memory, the entries used and the entries it holds.
        RecvAnswer = RecvCmd("AT+CPBS?")

        ' An empty reply, a timeout or an error, holds no status line either.
        intStart = RecvAnswer.IndexOf("+CPBS:")

        If intStart < 0 Then

            sub_SetError(2006)

            Return False

        End If

        strFields = RecvAnswer.Substring(intStart).Split(ControlChars.Lf)(0).Split(","c)

        If strFields.Length < 3 OrElse Val(strFields(1)) = 0 Then

            Return True

        End If

        RecvAnswer = RecvCmd("AT+CPBR=1," & CStr(Val(strFields(2))))

        If RecvAnswer = String.Empty Then

            sub_SetError(2006)

            Return False

        End If

        ' Each entry line holds the index, the quoted number, its type and the quoted name.
        For Each strLine In RecvAnswer.Split(ControlChars.Lf)

            strLine = strLine.Trim()

            intQuote(0) = strLine.IndexOf("""")

            intQuote(1) = strLine.IndexOf("""", intQuote(0) + 1)

            intQuote(2) = strLine.IndexOf("""", intQuote(1) + 1)

            intQuote(3) = strLine.LastIndexOf("""")

            If strLine.StartsWith("+CPBR:") And intQuote(0) >= 0 And intQuote(3) > intQuote(2) And intQuote(2) > intQuote(1) Then

                intCount = intCount + 1

                ReDim Preserve strPhoneBookName(intCount)

                ReDim Preserve strPhoneBookPhone(intCount)

                strPhoneBookPhone(intCount) = strLine.Substring(intQuote(0) + 1, intQuote(1) - intQuote(0) - 1)

                strPhoneBookName(intCount) = strLine.Substring(intQuote(2) + 1, intQuote(3) - intQuote(2) - 1)

            End If

        Next

        ' The trial note in the Read Phone Book dialog: ten entries, four characters of each number.
        If mvarLicenseType <= LicenseLevel.licStandard Then

            If intCount > 10 Then

                ReDim Preserve strPhoneBookName(10)

                ReDim Preserve strPhoneBookPhone(10)

            End If

            For i = 1 To strPhoneBookPhone.GetUpperBound(0)

                strPhoneBookPhone(i) = Left(strPhoneBookPhone(i), 4)

            Next

        End If

        Return True

    End Function

    Public ReadOnly Property PhoneBookCount() As Integer

        Get

            Return strPhoneBookName.GetUpperBound(0)

        End Get

    End Property

    Public ReadOnly Property PhoneBookName(ByVal Number As Integer) As String

        Get

            Return strPhoneBookName(Number)

        End Get

    End Property

    Public ReadOnly Property PhoneBookPhone(ByVal Number As Integer) As String

        Get

            Return strPhoneBookPhone(Number)

        End Get

    End Property

End Class
