' Wraps one shared serial port, Serial_Comport, for request-and-reply traffic with an external
' controller. interface_open_comport configures and opens the port, and interface_close_comport
' closes it. MXI_mode uses the open, switches on RTS/CTS handshaking and DTR, waits for DSR and
' then sends a one-byte mode command through interface_communication_cis. Both exchange routines
' need an open port and share state through common variables: a cancel flag, timeout flags, timing
' and progress values, and the Communication_protocoll log. Results are 0 for success, 1 for an
' open failure, 2 for a closed port, an I/O error or a timeout, and 30 for a cancel.
Imports System.IO.Ports
Imports System.Threading

Module Interfacemodul
    ''' <summary>
    ''' Tests whether a port name can be opened. It returns 0 if Open succeeds and 1 if closing,
    ''' renaming or opening throws. The shared port is closed afterwards in every case, so a port
    ''' that was open before the call is left closed.
    ''' </summary>
    Function port_schnell_öffnen(ByVal Portname As String) As Integer
        Dim ergebnis As Integer = 0

        Try
            If Serial_Comport.IsOpen() = True Then Serial_Comport.Close()

            Serial_Comport.PortName = Portname
            Serial_Comport.Open()
        Catch
            ergebnis = 1
        End Try

        ' This close runs whatever the first Try did, and its errors are swallowed, so a failed
        ' probe leaves no half-open port behind.
        Try
            Serial_Comport.Close()
        Catch

        End Try

        Return ergebnis
    End Function

    ''' <summary>
    ''' Returns 0 only when the port ends up open. A failure while configuring or opening ends as 1
    ''' because of the IsOpen check at the end. Each call also advances the shared progress counter
    ''' fortschrittsnummer.
    ''' </summary>
    Function interface_open_comport(ByVal Portname As String)

        Dim ergebnis As Object = 0
        fortschrittsnummer += 1

        Try
            ' An open port is closed and disposed before it is renamed, because SerialPort rejects
            ' a change of PortName while the port is open.
            If Serial_Comport.IsOpen() = True Then Serial_Comport.Close()
            Serial_Comport.Dispose()

            Serial_Comport.PortName = Portname

            ' baudrate comes from shared state. The fixed settings are 8 data bits, no parity, one
            ' stop bit, 1000 ms read and write timeouts and a receive buffer of 100000 bytes.
            Serial_Comport.BaudRate = baudrate

            Serial_Comport.ReadTimeout = 1000
            Serial_Comport.WriteTimeout = 1000
            Serial_Comport.StopBits = StopBits.One
            Serial_Comport.Parity = Parity.None
            Serial_Comport.DataBits = 8
            Serial_Comport.ReadBufferSize = 100000

        Catch
            ergebnis = 1
        End Try

        Try

            Serial_Comport.Open()

        Catch

            ergebnis = 1

            ergebnis = False

        End Try

        ' This check decides the result: a port that is not open always yields 1 here, whatever
        ' the Catch stored before.
        If Serial_Comport.IsOpen <> True Then ergebnis = 1

        Return ergebnis

    End Function

    ''' <summary>
    ''' Switches the port to RTS/CTS hardware handshaking, so writes wait for the peer's CTS signal.
    ''' </summary>
    Function Flow_control_setzen()

        Serial_Comport.Handshake = Handshake.RequestToSend

    End Function

    ''' <summary>
    ''' DTR_setzen and RTS_setzen drive the outgoing control lines directly. MXI_mode raises DTR and
    ''' then polls DSR_abfragen to detect the controller.
    ''' </summary>
    Function DTR_setzen(logic As Boolean)

        Serial_Comport.DtrEnable = logic

    End Function

    Function RTS_setzen(logic As Boolean)

        Serial_Comport.RtsEnable = logic

    End Function

    ''' <summary>
    ''' No return type is declared, so the CDHolding state comes back boxed as Object.
    ''' </summary>
    Function DCD_abfragen()

        Return Serial_Comport.CDHolding

    End Function

    Function DSR_abfragen() As Boolean

        Return Serial_Comport.DsrHolding

    End Function

    Function CTS_abfragen() As Boolean

        Return Serial_Comport.CtsHolding

    End Function

    ''' <summary>
    ''' Sends number_of_sending_bytes bytes one at a time and, if with_echo is set, waits for an
    ''' echo after each one. It then waits for exactly number_of_receiving_bytes reply bytes. When
    ''' echo is used, echo_byte needs at least number_of_sending_bytes entries, and read_bytes needs
    ''' at least number_of_receiving_bytes entries.
    ''' </summary>
    Function interface_communication_mcu_comport( _
            ByVal write_byte_all() As Byte, ByVal number_of_sending_bytes As Integer, ByRef echo_byte() As Byte, ByVal with_echo As Boolean, ByRef read_bytes() As Byte, ByVal number_of_receiving_bytes As Integer, count_progress As Boolean) As Integer

        Dim ergebnis As Integer = 0
        ' Both timeouts are reset to 3 seconds on every call, so values stored in echozeit or
        ' antwortzeit beforehand do not carry into the exchange.
        echozeit = 3
        antwortzeit = 3

        If Serial_Comport.IsOpen() <> True Then
            ergebnis = 2
        Else
            Dim zeit_timer_start As ULong = 0
            Dim zeit_timer_now As ULong = 0

            ' Stale input is drained before sending, so leftover bytes are not taken as an echo or
            ' a reply. A failed drain sets 2 but the exchange goes on, and no later step sets the
            ' result back to 0.
            If number_of_sending_bytes Then
                Dim x As Integer = Serial_Comport.BytesToRead
                Dim dummy(x) As Byte

                Try
                    If x Then Serial_Comport.Read(dummy, 0, x)
                Catch
                    ergebnis = 2
                End Try
            End If

            Dim i As Integer
            Dim puffer3(1) As Byte
            Dim puffer2(1) As Byte

            i = 0

            While i <> number_of_sending_bytes

                puffer2(0) = write_byte_all(i)

                Try
                    Serial_Comport.Write(puffer2, 0, 1)

                Catch
                    ergebnis = 2
                    GoTo ende
                End Try

                If with_echo Then

                    ' These two checks leave puffer3(0) different from the byte just sent before
                    ' the echo is read into it. Example: sending 0 while puffer3(0) is 0 first
                    ' sets it to 0 and then to 1.
                    If puffer2(0) = puffer3(0) Then
                        puffer3(0) = 0
                    End If

                    If puffer2(0) = 0 Then
                        puffer3(0) = 1
                    End If

                    Dim i_echo As ULong = 0
                    Dim zeit_timer_echo As ULong = 0
                    Dim zeit_timer_echo_max As ULong = 0

                    zeit_timer_start = System.DateTime.Now.Ticks
                    ' Ticks are 100 ns units, so 10^7 ticks make one second. With echozeit set to
                    ' 3 the limit is 30,000,000 ticks. The loop also stops after 50,000,000
                    ' passes, whichever limit comes first.
                    zeit_timer_echo_max = 10000000 * echozeit

                    ' Busy-waits without sleeping. Each pass publishes the elapsed seconds in
                    ' periode_time_echo_public and the pass count in echo_i.
                    While Serial_Comport.BytesToRead < 1 And i_echo < 50000000 And zeit_timer_echo <= zeit_timer_echo_max

                        i_echo = i_echo + 1
                        zeit_timer_now = System.DateTime.Now.Ticks
                        zeit_timer_echo = zeit_timer_now - zeit_timer_start
                        periode_time_echo_public = zeit_timer_echo / (10 ^ 7)

                        If communication_cancel = True Then
                            ergebnis = 30
                            ' The cancel flag is cleared once it is honoured, so the next exchange
                            ' does not stop at once.
                            communication_cancel = False
                            GoTo ende
                        End If

                        echo_i = i_echo

                    End While

                    If Serial_Comport.BytesToRead < 1 Then
                        ergebnis = 2
                        ' echo_timeout and antwort_timeout tell the two timeouts apart after a
                        ' result of 2.
                        echo_timeout = True
                        GoTo ende
                    Else
                        Try

                            Serial_Comport.Read(puffer3, 0, 1)

                        Catch
                            ergebnis = 2
                            GoTo ende
                        End Try

                        ' The echo of byte i is stored at the same index. Progress is counted per
                        ' echoed byte, and only when count_progress is set.
                        echo_byte(i) = puffer3(0)

                        If count_progress = True Then
                            fortschrittsnummer += 1
                        End If

                    End If
                End If

                i = i + 1
            End While
            '--------------------------------------------Antwort------------------------------------------
            '--------------------------------------------Empfangsroutine
            Dim anzahl_empfangen As Integer = 0
            Dim anzahl_schon_empfangen_vorher As Integer = 0
            Dim anzahl_bytes12 As Integer

            Dim i_antwort As ULong = 0
            Dim zeit_timer_antwort As ULong
            Dim zeit_timer_antwort_max As ULong

            zeit_timer_start = System.DateTime.Now.Ticks
            zeit_timer_antwort_max = 10000000 * antwortzeit

            ' The reply timer restarts whenever more bytes have arrived since the previous poll,
            ' so antwortzeit limits the silence between bytes, not the total reply time. Example:
            ' a 10-byte reply arriving at 2 bytes per second takes 5 s but never times out,
            ' because no gap reaches 3 s. Each pass sleeps 100 ms.
            While Serial_Comport.BytesToRead < number_of_receiving_bytes And i_antwort < 70000000 And zeit_timer_antwort <= zeit_timer_antwort_max

                i_antwort = i_antwort + 1

                Thread.Sleep(100)

                anzahl_empfangen = Serial_Comport.BytesToRead
                anzahl_bytes12 = anzahl_empfangen - anzahl_schon_empfangen_vorher

                If anzahl_bytes12 > 0 Then
                    zeit_timer_start = System.DateTime.Now.Ticks

                End If
                anzahl_schon_empfangen_vorher = anzahl_empfangen

                zeit_timer_now = System.DateTime.Now.Ticks

                zeit_timer_antwort = zeit_timer_now - zeit_timer_start

                periode_time_antwort_public = zeit_timer_antwort / (10 ^ 7)
                '----------------------Cancel-Button ausgelöst
                If communication_cancel = True Then
                    ergebnis = 30
                    communication_cancel = False
                    GoTo ende
                End If
                '----------------------Ende:-----Cancel-Button ausgelöst

                antwort_i = i_antwort

                Debug.WriteLine("i " & i_antwort)
                Debug.WriteLine("periode_time_antwort " & zeit_timer_antwort)
                Debug.WriteLine("periode_time_antwort : " & zeit_timer_antwort)
                Debug.WriteLine(" bytes_empfangen " & anzahl_empfangen)
                Debug.WriteLine(" ")

                ' These publish the reply progress as the bytes received so far and the bytes
                ' expected.
                Anzahl_schon_empfangen = anzahl_empfangen
                Anzahl_gesamt_anzahl = number_of_receiving_bytes

            End While

            Dim anzahl_bytes_empfangen As Integer = Serial_Comport.BytesToRead

            ' Daten_Antwort keeps a text summary of the final timer values and buffer counts,
            ' written on success and on timeout alike.
            Daten_Antwort = "  periode_time_antwort: " & zeit_timer_antwort & "  timer_now: " & zeit_timer_now & "  timer_start: " & zeit_timer_start & "  Serial_Comport.BytesToRead: " & anzahl_bytes_empfangen & "bytes_empfangen: " & anzahl_empfangen

            Debug.WriteLine(Daten_Antwort)
            Debug.WriteLine(" ")

            ' Exactly the expected count is read. Any further bytes stay buffered until the next
            ' call that sends data drains them. Queuenumber becomes -1 only after a successful
            ' read.
            If Serial_Comport.BytesToRead < number_of_receiving_bytes Then
                ergebnis = 2
                antwort_timeout = True
            Else
                Try

                    Serial_Comport.Read(read_bytes, 0, number_of_receiving_bytes)

                Catch

                    ergebnis = 2
                    GoTo ende
                End Try

                Queuenumber = -1

            End If

        End If

' Every exit, including errors and cancel, meets here, and the port is left open.
ende:

        Return ergebnis

    End Function


    ''' <summary>
    ''' Uses the same result codes, 3-second timeouts and drain step as
    ''' interface_communication_mcu_comport, with these differences. It starts with a 50 ms pause
    ''' and sends the whole frame in one Write. It waits for at most one echo byte, which goes to
    ''' echo_byte(0). It appends the sent and received bytes to Communication_protocoll.
    ''' </summary>
    Function interface_communication_cis( _
           ByVal write_byte_all() As Byte, ByVal number_of_sending_bytes As Integer, ByRef echo_byte() As Byte, ByVal with_echo As Boolean, ByRef read_bytes() As Byte, ByVal number_of_receiving_bytes As Integer, count_progress As Boolean) As Integer
        Thread.Sleep(50)
        Dim ergebnis As Integer = 0
        echozeit = 3
        antwortzeit = 3

        If Serial_Comport.IsOpen() <> True Then
            ergebnis = 2
        Else
            Dim zeit_timer_start As ULong = 0
            Dim zeit_timer_now As ULong = 0

            If number_of_sending_bytes Then
                Dim x As Integer = Serial_Comport.BytesToRead
                Dim dummy(x) As Byte

                Try
                    If x Then Serial_Comport.Read(dummy, 0, x)
                Catch
                    ergebnis = 2
                End Try
            End If

            Dim i As Integer
            Dim puffer3(1) As Byte
            Dim puffer2(1) As Byte

            i = 0

            ' Only the first byte is copied, because the single echo check compares against it.
            ' Reading write_byte_all(0) requires a non-empty array even when nothing is sent.
            puffer2(0) = write_byte_all(i)

            Try
                Serial_Comport.Write(write_byte_all, 0, number_of_sending_bytes)

                ' Each log entry starts with a time stamp in minutes, seconds and milliseconds. It
                ' lists at most the first 16 bytes in hex, followed by a "......." marker if there
                ' are more. Example: a 20-byte frame logs bytes 0 to 15 and then the marker.
                ' Logging shares the Try with Write, so an exception while logging also returns 2.
                Communication_protocoll &= ";" & vbNewLine & DateTime.Now.ToString("mm:ss:fff") & " " & "Send:     "
                If number_of_sending_bytes > 0 Then Communication_protocoll &= "; " & CYMERO.Functions.zweistellig_anzeigen(Hex(write_byte_all(0)))
                If number_of_sending_bytes > 1 Then Communication_protocoll &= "; " & CYMERO.Functions.zweistellig_anzeigen(Hex(write_byte_all(1)))
                If number_of_sending_bytes > 2 Then Communication_protocoll &= "; " & CYMERO.Functions.zweistellig_anzeigen(Hex(write_byte_all(2)))
                If number_of_sending_bytes > 3 Then Communication_protocoll &= "; " & CYMERO.Functions.zweistellig_anzeigen(Hex(write_byte_all(3)))
                If number_of_sending_bytes > 4 Then Communication_protocoll &= "; " & CYMERO.Functions.zweistellig_anzeigen(Hex(write_byte_all(4)))
                If number_of_sending_bytes > 5 Then Communication_protocoll &= "; " & CYMERO.Functions.zweistellig_anzeigen(Hex(write_byte_all(5)))
                If number_of_sending_bytes > 6 Then Communication_protocoll &= "; " & CYMERO.Functions.zweistellig_anzeigen(Hex(write_byte_all(6)))
                If number_of_sending_bytes > 7 Then Communication_protocoll &= "; " & CYMERO.Functions.zweistellig_anzeigen(Hex(write_byte_all(7)))
                If number_of_sending_bytes > 8 Then Communication_protocoll &= "; " & CYMERO.Functions.zweistellig_anzeigen(Hex(write_byte_all(8)))
                If number_of_sending_bytes > 9 Then Communication_protocoll &= "; " & CYMERO.Functions.zweistellig_anzeigen(Hex(write_byte_all(9)))
                If number_of_sending_bytes > 10 Then Communication_protocoll &= "; " & CYMERO.Functions.zweistellig_anzeigen(Hex(write_byte_all(10)))
                If number_of_sending_bytes > 11 Then Communication_protocoll &= "; " & CYMERO.Functions.zweistellig_anzeigen(Hex(write_byte_all(11)))
                If number_of_sending_bytes > 12 Then Communication_protocoll &= "; " & CYMERO.Functions.zweistellig_anzeigen(Hex(write_byte_all(12)))
                If number_of_sending_bytes > 13 Then Communication_protocoll &= "; " & CYMERO.Functions.zweistellig_anzeigen(Hex(write_byte_all(13)))
                If number_of_sending_bytes > 14 Then Communication_protocoll &= "; " & CYMERO.Functions.zweistellig_anzeigen(Hex(write_byte_all(14)))
                If number_of_sending_bytes > 15 Then Communication_protocoll &= "; " & CYMERO.Functions.zweistellig_anzeigen(Hex(write_byte_all(15)))
                If number_of_sending_bytes > 16 Then Communication_protocoll &= ";  ......."

            Catch
                ergebnis = 2
                GoTo ende
            End Try

            ' The echo check happens once, after the whole frame has been written, not once per
            ' byte.
            If with_echo Then

                If puffer2(0) = puffer3(0) Then
                    puffer3(0) = 0
                End If

                If puffer2(0) = 0 Then
                    puffer3(0) = 1
                End If

                Dim i_echo As ULong = 0
                Dim zeit_timer_echo As ULong = 0
                Dim zeit_timer_echo_max As ULong = 0

                zeit_timer_start = System.DateTime.Now.Ticks
                zeit_timer_echo_max = 10000000 * echozeit

                While Serial_Comport.BytesToRead < 1 And i_echo < 50000000 And zeit_timer_echo <= zeit_timer_echo_max

                    i_echo = i_echo + 1
                    zeit_timer_now = System.DateTime.Now.Ticks
                    zeit_timer_echo = zeit_timer_now - zeit_timer_start
                    periode_time_echo_public = zeit_timer_echo / (10 ^ 7)

                    If communication_cancel = True Then
                        ergebnis = 30
                        communication_cancel = False
                        GoTo ende
                    End If

                    echo_i = i_echo

                End While

                If Serial_Comport.BytesToRead < 1 Then
                    ergebnis = 2
                    echo_timeout = True
                    GoTo ende
                Else
                    Try

                        Serial_Comport.Read(puffer3, 0, 1)

                    Catch
                        ergebnis = 2
                        GoTo ende
                    End Try

                    echo_byte(i) = puffer3(0)

                    If count_progress = True Then
                        fortschrittsnummer += 1
                    End If

                End If
            End If

            i = i + 1

            '--------------------------------------------Antwort------------------------------------------
            '--------------------------------------------Empfangsroutine
            Dim anzahl_empfangen As Integer = 0
            Dim anzahl_schon_empfangen_vorher As Integer = 0
            Dim anzahl_bytes12 As Integer

            Dim i_antwort As ULong = 0
            Dim zeit_timer_antwort As ULong
            Dim zeit_timer_antwort_max As ULong

            zeit_timer_start = System.DateTime.Now.Ticks
            zeit_timer_antwort_max = 10000000 * antwortzeit

            ' The reply gets a 60 ms start before polling. Polling then runs every 5 ms with the
            ' same inactivity timer, so the 3-second limit counts from the last byte that arrived.
            Thread.Sleep(60)

            While Serial_Comport.BytesToRead < number_of_receiving_bytes And i_antwort < 70000000 And zeit_timer_antwort <= zeit_timer_antwort_max

                i_antwort = i_antwort + 1

                anzahl_empfangen = Serial_Comport.BytesToRead
                anzahl_bytes12 = anzahl_empfangen - anzahl_schon_empfangen_vorher

                If anzahl_bytes12 > 0 Then
                    zeit_timer_start = System.DateTime.Now.Ticks

                End If
                anzahl_schon_empfangen_vorher = anzahl_empfangen

                zeit_timer_now = System.DateTime.Now.Ticks

                zeit_timer_antwort = zeit_timer_now - zeit_timer_start

                periode_time_antwort_public = zeit_timer_antwort / (10 ^ 7)
                '----------------------Cancel-Button ausgelöst
                If communication_cancel = True Then
                    ergebnis = 30
                    communication_cancel = False
                    GoTo ende
                End If
                '----------------------Ende:-----Cancel-Button ausgelöst

                antwort_i = i_antwort

                Anzahl_schon_empfangen = anzahl_empfangen
                Anzahl_gesamt_anzahl = number_of_receiving_bytes

                Thread.Sleep(5)
            End While

            Dim anzahl_bytes_empfangen As Integer = Serial_Comport.BytesToRead

            Daten_Antwort = "  periode_time_antwort: " & zeit_timer_antwort & "  timer_now: " & zeit_timer_now & "  timer_start: " & zeit_timer_start & "  Serial_Comport.BytesToRead: " & anzahl_bytes_empfangen & "bytes_empfangen: " & anzahl_empfangen

            Debug.WriteLine(Daten_Antwort)
            Debug.WriteLine(" ")

            If Serial_Comport.BytesToRead < number_of_receiving_bytes Then
                ergebnis = 2
                antwort_timeout = True
            Else
                Try

                    ' A command without reply reads nothing: Mono's Read waits for data even when 0 bytes are asked.
                    If number_of_receiving_bytes > 0 Then Serial_Comport.Read(read_bytes, 0, number_of_receiving_bytes)
                    Dim y As Integer = 0
                    ' A reply of up to four bytes is logged on one Receive line. Longer replies
                    ' are logged four bytes per line, so 8 bytes give two lines. When zero bytes
                    ' are expected, an empty Receive line is still written.
                    If number_of_receiving_bytes <= 4 Then
                        Communication_protocoll &= ";" & vbNewLine & DateTime.Now.ToString("mm:ss:fff") & " " & "Receive:  "

                        While (y < number_of_receiving_bytes)
                            Communication_protocoll &= "; " & CYMERO.Functions.zweistellig_anzeigen(Hex(read_bytes(y)))
                            y = y + 1
                        End While

                    End If

                    If number_of_receiving_bytes > 4 Then
                        While (y < number_of_receiving_bytes)
                            Communication_protocoll &= ";" & vbNewLine & DateTime.Now.ToString("mm:ss:fff") & " " & "Receive:  "
                            Communication_protocoll &= "; " & CYMERO.Functions.zweistellig_anzeigen(Hex(read_bytes(y + 0)))
                            Communication_protocoll &= "; " & CYMERO.Functions.zweistellig_anzeigen(Hex(read_bytes(y + 1)))
                            Communication_protocoll &= "; " & CYMERO.Functions.zweistellig_anzeigen(Hex(read_bytes(y + 2)))
                            Communication_protocoll &= "; " & CYMERO.Functions.zweistellig_anzeigen(Hex(read_bytes(y + 3)))
                            y = y + 4
                        End While
                    End If

                Catch

                    ergebnis = 2
                    GoTo ende
                End Try

                ' As in the MCU variant, Queuenumber is reset only after a successful read.
                Queuenumber = -1

            End If

        End If

ende:

        Return ergebnis

    End Function

    ''' <summary>
    ''' Closes the port, ignoring errors, and advances fortschrittsnummer just as the open does. No
    ''' value is returned explicitly.
    ''' </summary>
    Function interface_close_comport()

        fortschrittsnummer += 1

        Try
            Serial_Comport.Close()
        Catch

        End Try

    End Function

    ''' <summary>
    ''' Opens interface_port, enables handshaking and DTR, waits for the controller's DSR and then
    ''' sends a one-byte command chosen by mode. It returns the open result (1 on failure), 1 if DSR
    ''' never appears, and otherwise 0.
    ''' </summary>
    Function MXI_mode(ByVal mode As String) As Integer

        ' Der MXI-BUS wird initialisiert

        Dim ergebnis As Integer = 0

        ergebnis = interface_open_comport(interface_port)
        Dim rueckgabe = ergebnis

        If ergebnis = 0 Then
            ' comport_already_open is set to True on both branches, including when the open
            ' failed.
            comport_already_open = True
        Else
            comport_already_open = True
            GoTo ende_initial

        End If

        Flow_control_setzen()
        DTR_setzen(True)

        Dim j As Integer = 0
        Dim bo_dsr As Boolean = False
        ' DSR is polled up to 10 times at 200 ms intervals, about 2 seconds in total, before
        ' giving up.
        While j <> 10 And bo_dsr = False
            Thread.Sleep(200)
            If DSR_abfragen() Then

                bo_dsr = True
            End If

            j = j + 1
        End While

        If bo_dsr <> True Then

            rueckgabe = 1 ' DSR line from MCU is not connected

            GoTo ende_initial
        End If

        '*****************************************DSR Line von der MCU ist gesetzt

        Dim write_comand(11) As Byte
        ' write_comand holds 12 bytes but only the first is sent. read_answer is passed as the
        ' echo buffer and receives nothing, because echo is off.
        Dim read_answer(1000) As Byte
        Dim number_of_receiving_byes As Integer = 0

        number_of_receiving_byes = 0

        ' Mode strings must match exactly. An unrecognised mode leaves the command byte at 0, and
        ' that byte is still sent.
        If mode = "Serial Number Mode" Then
            write_comand(0) = 4

        End If

        If mode = "Slow Mode" Then
            write_comand(0) = 115

        End If

        If mode = "Fast Mode" Then
            write_comand(0) = 102

        End If

        If mode = "Bootload Mode" Then
            write_comand(0) = 98
        End If

        If mode = "Sniffer Mode" Then

            write_comand(0) = 114

        End If

        ' Sends one byte with no echo and expects zero reply bytes, with the reply buffer set to
        ' antwort_byte_eeprom. The exchange result goes through Message_function together with
        ' "Errorcode 151". Whichever way that check goes, control reaches ende_initial and
        ' rueckgabe keeps its value from the open, so this exchange never changes the return
        ' value.
        If Message_function(interface_communication_cis(write_comand, 1, read_answer, False, antwort_byte_eeprom, number_of_receiving_byes, False), "Errorcode 151", number) <> 0 Then GoTo ende_initial

ende_initial:

        Return rueckgabe

    End Function


End Module
