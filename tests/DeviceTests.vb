''' <summary>
''' The production and bootload jobs against the stand-in device (stubs/).
''' </summary>
Public Class DeviceTests

    ''' <summary>
    ''' Lines of number and value pairs that StandIn writes to a table file for its process; the
    ''' load and no_load lines below add entry 19 with different values.
    ''' </summary>
    Const status_tabelle As String = "1 120" & vbLf & "6 1850" & vbLf & "10 3" & vbLf & "11 65534" & vbLf & "16 25" & vbLf & "79 650" & vbLf & "80 2" & vbLf & "87 9" & vbLf
    Const load As String = "19 1" & vbLf
    Const no_load As String = "19 512" & vbLf

    ''' <summary>
    ''' Sizes labels to sixteen entries, runs Last_check while a StandIn process serves tabelle, and
    ''' returns its code through the function name after the process is stopped.
    ''' </summary>
    Private Shared Function load_check(ByVal tabelle As String, ByVal load_setting As String, ByRef labels() As String, ByRef werte As status_bytes_string) As Integer
        Dim Successfully As Boolean = False
        ReDim labels(15)
        Using New StandIn(tabelle)
            load_check = Last_check(load_setting, labels, daten_bytes_status, werte, Successfully)
        End Using
        Assert.Equal(load_check = 0, Successfully)
    End Function

    <Fact>
    Sub Load_check_with_load()
        Dim labels() As String = Nothing
        Dim werte As status_bytes_string
        Assert.Equal(0, load_check(status_tabelle & load, "load", labels, werte))
        Assert.Equal({"00120", "1850", "+03", "-02", "+25", "0001"}, {werte.I_charge, werte.U_panel, werte.PWM_offset1, werte.PWM_offset2, werte.T_ext, werte.Load_state})
        Assert.Equal("loadoff:           1", labels(0))
        Assert.Equal("noload:            0", labels(9))
    End Sub

    <Fact>
    Sub Load_check_with_no_load()
        Dim labels() As String = Nothing
        Dim werte As status_bytes_string
        Assert.Equal(0, load_check(status_tabelle & no_load, "no load", labels, werte))
        Assert.Equal("noload:            1", labels(9))
        ' The same no-load table checked against the "load" setting is expected to fail with code
        ' 2.
        Assert.Equal(2, load_check(status_tabelle & no_load, "load", labels, werte))
    End Sub

    <Fact>
    Sub Load_check_refuses_an_unknown_setting_and_a_closed_port()
        Dim labels(15) As String
        Dim werte As status_bytes_string
        Dim Successfully As Boolean = False
        ' No StandIn is running here; the setting "Load" differs from "load" only in its capital
        ' and is expected to give code 3.
        Assert.Equal(3, Last_check("Load", labels, daten_bytes_status, werte, Successfully))
        ' A port path that doesn't exist is expected to give code 1 and to leave Successfully
        ' False.
        interface_port = "/nonexistent/port"
        Assert.Equal(1, Last_check("load", labels, daten_bytes_status, werte, Successfully))
        Assert.False(Successfully)
    End Sub

    ''' <summary>
    ''' Returns the Boolean that all_ok_check fills in its last argument, here the function's own
    ''' return variable, while asserting that the call itself returns False.
    ''' </summary>
    Shared Function all_ok(ByVal tabelle As String, ByRef bits() As Byte) As Boolean
        Dim strings(15) As String
        Dim answer(3) As Byte
        ReDim bits(15)
        Using New StandIn(tabelle)
            Assert.False(all_ok_check(strings, bits, answer, all_ok))
        End Using
        Assert.Equal("evenoffset:        " & bits(0), strings(0))
    End Function

    <Fact>
    Sub All_ok_check_reads_the_sixteen_flags()
        Dim bits() As Byte = Nothing
        Assert.True(all_ok("64 0", bits))
        Assert.False(all_ok("64 261", bits))
        ' 261 is 256 + 4 + 1, so with the lowest bit first bits 0, 2 and 8 are set, and the all-ok
        ' result is False.
        Assert.Equal(New Byte() {1, 0, 1, 0, 0, 0, 0, 0, 1, 0, 0, 0, 0, 0, 0, 0}, bits)
    End Sub

    Shared Function serial_lesen(ByVal tabelle As String, ByRef serial() As String, ByRef text As String) As Integer
        Dim answer(40) As Byte
        Dim code As Integer
        ReDim serial(17)
        Using New StandIn(tabelle)
            serial_lesen = Import_Serialnumber_function(answer, serial, text, code)
        End Using
        Assert.Equal(serial_lesen, code)
    End Function

    <Fact>
    Sub Serial_number_is_read_and_its_measurement_checked()
        Dim serial() As String = Nothing
        Dim text As String = ""
        Assert.Equal(0, serial_lesen(status_tabelle, serial, text))
        Assert.Equal("0009 - 00 - 00 - 0000-00-00 - 0000 - 00.00 - 00.00 - 00.02", text)
        Assert.Equal({"8A", "02", "02", "00"}, serial.Take(4).ToArray())
        ' Raising entry 79 from 650 to 701 is enough for the measurement check to fail with code
        ' 2.
        Assert.Equal(2, serial_lesen(status_tabelle.Replace("79 650", "79 701"), serial, text))
    End Sub

    <Fact>
    Sub Serial_number_is_written()
        Dim code As Integer
        Dim werte() As String = {"12", "34", "56", "78", "9A", "BC", "DE", "F0", "11", "22"}
        Dim stand_in As New StandIn("")
        Using stand_in
            Assert.Equal(0, send_serialnumber_function(werte, code))
            ' Gives the reader thread time to collect the process's write lines before Dispose
            ' kills the process.
            Threading.Thread.Sleep(300)
        End Using
        ' The ten values go to consecutive places from 30, so the tenth, "22", lands at 39; a
        ' write of 20 to 57 is expected before them.
        Assert.Equal({"write 57 20", "write 30 12", "write 31 34", "write 39 22"}, stand_in.Ausgabe.Where(Function(z) z IsNot Nothing AndAlso z.StartsWith("write") AndAlso (z.Contains(" 57 ") Or z.Contains(" 30 ") Or z.Contains(" 31 ") Or z.Contains(" 39 "))).ToArray())
        werte(4) = ""
        ' An empty value is expected to give code 1 while no StandIn process runs.
        Assert.Equal(1, send_serialnumber_function(werte, code))
    End Sub

    ''' <summary>
    ''' A firmware file in a new folder: 256 zero lines, then the random bytes daten, 16 a line.
    ''' </summary>
    Shared Function firmware(ByRef ordner As String, ByRef daten() As Byte) As String
        ordner = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(ordner)
        Dim zufall As New Random(5)
        ReDim daten(16 * 2816 - 1)
        zufall.NextBytes(daten)
        Dim zeilen As New List(Of String)
        For zeile As Integer = 1 To 3072
            Dim hex As String = If(zeile < 257, New String("0"c, 32), BitConverter.ToString(daten, (zeile - 257) * 16, 16).Replace("-", "").ToLower())
            ' Each line is ":10", the line number modulo 10000 in four digits, "00", the 32 hex
            ' digits and a fixed "CC".
            zeilen.Add(":10" & (zeile Mod 10000).ToString("0000") & "00" & hex & "CC")
        Next
        firmware = IO.Path.Combine(ordner, "firmware.enc")
        IO.File.WriteAllLines(firmware, zeilen)
    End Function

    <Fact>
    Sub Firmware_is_bootloaded_and_logged()
        Dim logs As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Assert.Equal("/tmp/cymero-tests-home", logs)
        ' The log folder is removed first so that the Single call below finds only the log of this
        ' run.
        If IO.Directory.Exists(IO.Path.Combine(logs, "Ixsara")) Then IO.Directory.Delete(IO.Path.Combine(logs, "Ixsara"), True)
        Dim ordner As String = ""
        Dim daten() As Byte = Nothing
        Dim enc As String = firmware(ordner, daten)
        Dim erwartet As New List(Of Byte)
        ' Keeps bytes 34816 to 40959 of the random data except those whose index Mod 4 is 3, so
        ' 4608 of the 6144 bytes are expected in the image.
        For i As Integer = 17 * 2048 To 20 * 2048 - 1
            If i Mod 4 <> 3 Then erwartet.Add(daten(i))
        Next

        Dim image As String = IO.Path.Combine(ordner, "image.bin")
        startblock = 17
        Using New StandIn("", image, 21)
            ' A firmware file that doesn't exist is expected to give code 15, before the real run
            ' returns 0.
            Assert.Equal(15, Form_main.bootloading_mit_log(21, IO.Path.Combine(ordner, "missing.enc")))
            Assert.Equal(0, Form_main.bootloading_mit_log(21, enc))
        End Using
        Assert.Equal(erwartet.ToArray(), IO.File.ReadAllBytes(image))

        Dim log As String = IO.File.ReadAllText(IO.Directory.GetFiles(IO.Path.Combine(logs, "Ixsara", "CYMERO", "Logfiles")).Single())
        ' 0x15 is 21, the address passed above, and 0x7A is 122, the same second answer byte that
        ' the device thread of the next test sends.
        Assert.Contains("Start Sequ., ACK ANSWER: 15 7A 09 02", log)
        Assert.Contains("Block: 2 , ACK ANSWER: 15 7A 03 02", log)
        Assert.Contains("Reset Sequ., , ACK ANSWER: 15 7A 08 02", log)
    End Sub

    <Fact>
    Sub Bootload_takes_only_a_full_reset_answer_and_keeps_every_retry()
        Dim ordner As String = ""
        Dim enc As String = firmware(ordner, Nothing)
        ' socat joins two pseudo terminals and links them as port, which the program opens, and
        ' device, which the thread below serves.
        Dim socat As Process = Process.Start("socat", "pty,raw,echo=0,link=" & ordner & "/port pty,raw,echo=0,link=" & ordner & "/device")
        While Not (IO.File.Exists(ordner & "/port") And IO.File.Exists(ordner & "/device"))
            Threading.Thread.Sleep(100)
        End While
        ' The device end: 49 refused start answers, 2 refused block answers, and reset answers in
        ' which only the address is right.
        Dim eingang As New IO.FileStream(ordner & "/device", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        Dim ausgang As New IO.FileStream(ordner & "/device", IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.ReadWrite)
        Dim gerät As New Threading.Thread(Sub()
                                              Dim gezählt(9) As Integer
                                              Dim frame(1543) As Byte
                                              Dim lesen = Function(von As Integer, bis As Integer) As Boolean
                                                              While von < bis
                                                                  Dim neu As Integer = eingang.Read(frame, von, bis - von)
                                                                  If neu <= 0 Then Return False
                                                                  von += neu
                                                              End While
                                                              Return True
                                                          End Function
                                              Try
                                                  While lesen(0, 1)
                                                      ' Anything but the address, such as the mode byte, starts no frame.
                                                      If frame(0) <> 21 OrElse Not lesen(1, 3) OrElse Not lesen(3, If(frame(2) = 3, 1544, 5)) Then Continue While
                                                      Dim command As Byte = frame(2)
                                                      ' The first 49 start frames (command 9) and the
                                                      ' first 2 of each other command get status 1, later
                                                      ' ones status 2, so the 50th start frame is the
                                                      ' first answered with 2.
                                                      Dim status As Byte = If(gezählt(command) < If(command = 9, 49, 2), 1, 2)
                                                      gezählt(command) += 1
                                                      Dim antwort() As Byte = If(command = 8, New Byte() {21, 0, 0, 0, 0, 0}, New Byte() {21, 122, command, status, 0, 0})
                                                      ausgang.Write(antwort, 0, 6)
                                                      ausgang.Flush()
                                                  End While
                                              Catch ende As IO.IOException
                                              End Try
                                          End Sub) With {.IsBackground = True}
        gerät.Start()
        interface_port = ordner & "/port"
        startblock = 19
        Dim ergebnis As Integer = Form_main.bootloading_mit_log(21, enc)
        ' Killing socat closes the pseudo terminals, so the thread's read ends or throws
        ' IOException and Join can return.
        socat.Kill()
        gerät.Join()
        Assert.Equal(13, ergebnis)
        ' 103 output lines: 49 refused starts, one accepted start, two refused blocks, one
        ' accepted block and 50 reset tries.
        Assert.Equal(49 + 1 + 2 + 1 + 50, boottextzähler)
        Assert.EndsWith("15 00 00 00 00 00 --> ACK WRONG, (Code 0008) , RETRY: 50;", Ausgabe_text_bootloading)
    End Sub

    <Fact>
    Sub Stale_bytes_before_a_command_are_dropped()
        ' Two block 1 read frames whose 128 answer bytes nobody reads.
        Dim unabgeholt() As Byte = {&H80, &HA5, &H81, 1, &H80, &HA5, &H81, 1}
        Dim echo(11) As Byte
        Dim antwort(11) As Byte
        ' Start frame for address 16; CRC16 gets the first three bytes and writes its two result
        ' bytes into start(3) and start(4).
        Dim start() As Byte = {16, 122, 9, 0, 0}
        CRC16(start, 3, start(3), start(4))
        Using New StandIn(status_tabelle)
            MXI_mode("Slow Mode")
            Serial_Comport.Write(unabgeholt, 0, 8)
            ' The pause lets the unread answers arrive, so they sit in the input ahead of the
            ' command that follows.
            Threading.Thread.Sleep(500)
            ' The command is still expected to return its own answer, 0, 64, 0, 0, and not the
            ' leftover bytes.
            Assert.Equal(0, interface_communication_cis(New Byte() {&HC0, &HA5, &H80, 64}, 4, echo, False, antwort, 4, False))
            Assert.Equal(New Byte() {0, 64, 0, 0}, antwort.Take(4).ToArray())
            ' The same again, then the mode byte for Bootload Mode.
            Serial_Comport.Write(unabgeholt.Concat({CByte(98)}).ToArray(), 0, 9)
            Threading.Thread.Sleep(500)
            Assert.Equal(0, interface_communication_mcu_comport(start, 5, echo, False, antwort, 6, False))
            Assert.Equal(New Byte() {16, 122, 9, 2}, antwort.Take(4).ToArray())
            interface_close_comport()
        End Using
    End Sub

End Class
