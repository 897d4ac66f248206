''' <summary>
''' The serial port that GSMSMS talks to the modem through.
''' </summary>
Friend Class CommunicationGsmSMS

    Dim mPort As SerialPort

    ''' <summary>
    ''' Opens the port. Settings are baud rate, parity letter, data bits and stop bits joined by the
    ''' separator, followed by the flow-control suffix, as OpenCOMPort and DetectModem build them.
    ''' </summary>
    ''' <returns>False when the settings cannot be read or the port cannot be opened</returns>
    Public Function Open(ByVal PortName As String, ByVal Settings As String) As Boolean

        Dim strSuffixes() As String = {StringTable.At(1635106157), StringTable.At(1635106454), StringTable.At(1635106463)}

        Dim hsFlow() As Handshake = {Handshake.None, Handshake.RequestToSend, Handshake.XOnXOff}

        Dim intFlow As Integer = -1

        Dim i As Integer

        ' The longest suffix that ends the settings decides the flow control.
        For i = 0 To 2

            If Settings.EndsWith(strSuffixes(i), StringComparison.Ordinal) AndAlso (intFlow < 0 OrElse strSuffixes(i).Length > strSuffixes(intFlow).Length) Then

                intFlow = i

            End If

        Next

        If intFlow < 0 Then

            Return False

        End If

        Dim strFields() As String = Left(Settings, Settings.Length - strSuffixes(intFlow).Length).Split(New String() {StringTable.At(1635105936)}, StringSplitOptions.None)

        If strFields.Length <> 4 Then

            Return False

        End If

        Dim intBaudRate, intDataBits As Integer

        Dim intParity As Integer = Array.IndexOf(New String() {"N", "O", "E", "M", "S"}, strFields(1))

        Dim intStopBits As Integer = Array.IndexOf(New String() {"1", "2", "1.5"}, strFields(3))

        If intParity < 0 OrElse intStopBits < 0 OrElse Not Integer.TryParse(strFields(0), intBaudRate) OrElse Not Integer.TryParse(strFields(2), intDataBits) Then

            Return False

        End If

        Try

            ' Parity follows the order of the letters above; the stop bits enum starts with None.
            mPort = New SerialPort(PortName, intBaudRate, CType(intParity, Parity), intDataBits, CType(intStopBits + 1, StopBits))

            mPort.Handshake = hsFlow(intFlow)

            mPort.Open()

            Return True

        Catch

            Return False

        End Try

    End Function

    ''' <returns>The number of characters written, or -1 on failure</returns>
    Public Function Send(ByVal Text As String) As Integer

        Try

            mPort.Write(Text)

            Return Text.Length

        Catch

            Return -1

        End Try

    End Function

    ''' <summary>
    ''' Returns what has arrived since the last call without waiting, or an empty string.
    ''' </summary>
    Public Function ReadString() As String

        Try

            Return mPort.ReadExisting()

        Catch

            Return String.Empty

        End Try

    End Function

    Public Function Close() As Boolean

        Try

            mPort.Close()

            Return True

        Catch

            Return False

        End Try

    End Function

End Class
