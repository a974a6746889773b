''' <summary>
''' Loads a firmware image from a text file of hex lines into a device reached through
''' interface_communication_mcu_comport, in three phases: a start command, a run of 1544-byte data
''' blocks, then a closing command. Each phase resends its frame until the device answers with its
''' address, 122, the same command byte and 2, or until a retry limit ends the run with a failure
''' code. Every frame ends with a two-byte CRC from CRC16, low byte first, while string_byte_wandler
''' and dez_hex_byte_wandler convert between hex text, numbers and bytes. Each attempt appends a
''' timestamped line to the shared log array at boottextzähler, and the flag
''' Bootloading_communication is polled between attempts to cancel.
''' </summary>
Module Bootloader
    ''' <summary>
    ''' Holds every log entry of one run. Each attempt adds one: at most 99 for the start, for each
    ''' of the 20 blocks and for the reset (49 missing, 49 wrong and the last answer), plus one
    ''' cancel entry, so 22 * 99 + 1 = 2179 (index 0 to 2178). The caller resets boottextzähler.
    ''' </summary>
    Public Ausgabe_text_bootloading_field(0 To 2178) As String
    ''' <summary>
    ''' Next free index of Ausgabe_text_bootloading_field; every log write stores there and then
    ''' increments it.
    ''' </summary>
    Public boottextzähler As Integer = 0
    ''' <summary>
    ''' Returns 0 after the start, every block from startblock up to 19 and the closing command were
    ''' acknowledged. Otherwise it returns 15 when the file is missing, 10 when any phase reached 50
    ''' unanswered sends, and 11, 12 or 13 when the start, a block or the closing command reached 50
    ''' wrong answers.
    ''' </summary>
    Function MPPT33_Bootloading(Port As String, mppt33_adress As Byte, enc_filename As String) As Integer
        Dim mppt33_adress_Zeichenfolge, bootload_status_text_start As String, _
        hex_dez_wert, Reset_Sequ_Retry_it_max, Reset_Sequ_NO_ACK_it_max, Start_Sequ_Retry_it_max, Start_Sequ_NO_ACK_it_max, _
        enc_textzeilen_zähler, Block_Sequ_Wrong_ACK, Block_Sequ_NO_ACK, Block_Sequ_Wrong_ACK_it_max, Block_Transmit_Retry_it_max, _
        Akt_Block_address, Block_Byte_Offset, Recbuffer, ESC_Counter, Block_Datenstart, _
        Reset_Sequ_Wrong_ACK, Reset_Sequ_Retry, Start_Sequ_Wrong_ACK, Start_Sequ_NO_ACK As Integer, _
        Ack(), enc_textzeile(), Reset_sequ(), End_sequention(), Start_sequ(), Start(), quittung(), byte_string_array(), Byte_Blöcke() As Byte, _
        Firmware_Interface_Byte_Array_String() As String, _
        Reset_Sequention_Completed, Start_sequention As Boolean

        Dim filestream1 As System.IO.FileStream
        Dim streamreader1 As System.IO.StreamReader

        Debug.WriteLine("enc_filename: " & enc_filename)
        Debug.WriteLine(" ")
        Dim Failure_code As Integer = 0

        ' Sets the label used in the status texts for addresses 16 to 31; any other address leaves
        ' it unassigned.
        If mppt33_adress = 16 Then mppt33_adress_Zeichenfolge = " "
        If mppt33_adress = 17 Then mppt33_adress_Zeichenfolge = " "
        If mppt33_adress = 18 Then mppt33_adress_Zeichenfolge = " "
        If mppt33_adress = 19 Then mppt33_adress_Zeichenfolge = " "
        If mppt33_adress = 20 Then mppt33_adress_Zeichenfolge = " "
        If mppt33_adress = 21 Then mppt33_adress_Zeichenfolge = " "
        If mppt33_adress = 22 Then mppt33_adress_Zeichenfolge = " "
        If mppt33_adress = 23 Then mppt33_adress_Zeichenfolge = " "
        If mppt33_adress = 24 Then mppt33_adress_Zeichenfolge = " "
        If mppt33_adress = 25 Then mppt33_adress_Zeichenfolge = " "
        If mppt33_adress = 26 Then mppt33_adress_Zeichenfolge = " "
        If mppt33_adress = 27 Then mppt33_adress_Zeichenfolge = " "
        If mppt33_adress = 28 Then mppt33_adress_Zeichenfolge = " "
        If mppt33_adress = 29 Then mppt33_adress_Zeichenfolge = " "
        If mppt33_adress = 30 Then mppt33_adress_Zeichenfolge = " "
        If mppt33_adress = 31 Then mppt33_adress_Zeichenfolge = " "

        bootload_status_text = "Bootloading " & mppt33_adress_Zeichenfolge & vbLf
        ' Keeps the first status line so each block update below replaces the previous progress
        ' line instead of appending to it.
        bootload_status_text_start = bootload_status_text

        ' The file is checked before any frame is sent, so a missing file returns 15 without
        ' touching the device.
        If System.IO.File.Exists(enc_filename) = True Then
            Failure_code = 0
        Else : Failure_code = 15 : GoTo Bootloading_exit
        End If

        '''Codecommand for startin the Bootloading of the connected MPPT33 
        '''Declaration and allocation  of the startvariablen
        Start_sequ = New Byte(0 To 8) {}
        End_sequention = New Byte(0 To 8) {}
        Reset_sequ = New Byte(0 To 8) {}
        Start = New Byte(0 To 1600) {}
        Ack = New Byte(0 To 7) {}
        byte_string_array = New Byte(0 To 2500) {}
        Byte_Blöcke = New Byte(0 To 2500) {}
        quittung = New Byte(0 To 1) {}
        ESC_Counter = 0
        ' Receives the decoded firmware bytes from index 1; the parsing below fills indices 1 to
        ' 45056.
        enc_textzeile = New Byte(0 To 64512) {}
        Firmware_Interface_Byte_Array_String = New String(0 To 3072) {}
        Recbuffer = 0
        Start_Sequ_Wrong_ACK = 0
        Start_Sequ_NO_ACK = 0
        Start_sequention = False
        ' The limits apply separately to unanswered sends and wrong answers. With both counters
        ' just below 50 and one final answer, a phase or block can take at most 99 attempts, the
        ' figure the log array is sized for.
        Start_Sequ_Retry_it_max = 50
        Start_Sequ_NO_ACK_it_max = 50
        Block_Sequ_Wrong_ACK_it_max = 50
        Block_Sequ_Wrong_ACK = 0
        Block_Transmit_Retry_it_max = 50
        Block_Sequ_NO_ACK = 0
        Reset_Sequ_Retry_it_max = 50
        Reset_Sequ_Wrong_ACK = 0
        Reset_Sequention_Completed = False
        Reset_Sequ_NO_ACK_it_max = 50
        Reset_Sequ_Retry = 0
        ' Start frame: address, 122, command 9, then the CRC over these three bytes into bytes 3
        ' (low) and 4 (high), five bytes in all.
        Start_sequ(0) = mppt33_adress
        Start_sequ(1) = 122
        Start_sequ(2) = 9
        CRC16(Start_sequ, 3, Start_sequ(3), Start_sequ(4))
        ' Reset_sequ is the buffer actually sent in both command phases; it holds the start frame
        ' here and is overwritten with the closing frame before the last phase.
        Reset_sequ(0) = mppt33_adress
        Reset_sequ(1) = 122
        Reset_sequ(2) = 9
        Reset_sequ(3) = Start_sequ(3)
        Reset_sequ(4) = Start_sequ(4)

        '''Sending Start_sequence to mcu
InitialSend:    If Start_Sequ_NO_ACK >= Start_Sequ_NO_ACK_it_max Or Start_Sequ_Wrong_ACK >= Start_Sequ_Retry_it_max Or Start_sequention = True Then GoTo Startsequ_Ok_exit
        ' Each pass sends five bytes and expects a six-byte answer in Ack; a nonzero return is
        ' counted and logged as no acknowledgement. The check at the label above runs before every
        ' pass, and since all counters start at 0, the first send always happens.
        If interface_communication_mcu_comport(Reset_sequ, 5, Start, False, Ack, 6, False) <> 0 Then
            Start_sequention = False
            Start_Sequ_NO_ACK = Start_Sequ_NO_ACK + 1
            Ausgabe_text_bootloading_field(boottextzähler) = Date.Now & " " & "Start Sequ., ACK ANSWER: " & zweistellig_anzeigen(Hex(Ack(0))) & " " & zweistellig_anzeigen(Hex(Ack(1))) & " " & zweistellig_anzeigen(Hex(Ack(2))) & " " & zweistellig_anzeigen(Hex(Ack(3))) & " " & zweistellig_anzeigen(Hex(Ack(4))) & " " & zweistellig_anzeigen(Hex(Ack(5))) & " --> NO ACK, (Code 0001) , RETRY, NO ACK: " & Start_Sequ_NO_ACK & ";"
            boottextzähler = boottextzähler + 1
        Else
            ' Only an echo of address, 122 and 9 followed by 2 is accepted; Ack(4) and Ack(5) are
            ' logged but not checked.
            If Ack(0) = mppt33_adress And Ack(1) = 122 And Ack(2) = 9 And Ack(3) = 2 Then
                Start_sequention = True
                Ausgabe_text_bootloading_field(boottextzähler) = Date.Now & " " & "Start Sequ., ACK ANSWER: " & zweistellig_anzeigen(Hex(Ack(0))) & " " & zweistellig_anzeigen(Hex(Ack(1))) & " " & zweistellig_anzeigen(Hex(Ack(2))) & " " & zweistellig_anzeigen(Hex(Ack(3))) & " " & zweistellig_anzeigen(Hex(Ack(4))) & " " & zweistellig_anzeigen(Hex(Ack(5))) & " --> ACK OK, (Code 0002);"
                boottextzähler = boottextzähler + 1
            Else
                Start_sequention = False
                Start_Sequ_Wrong_ACK = Start_Sequ_Wrong_ACK + 1
                Ausgabe_text_bootloading_field(boottextzähler) = Date.Now & " " & "Start Sequ., ACK ANSWER: " & zweistellig_anzeigen(Hex(Ack(0))) & " " & zweistellig_anzeigen(Hex(Ack(1))) & " " & zweistellig_anzeigen(Hex(Ack(2))) & " " & zweistellig_anzeigen(Hex(Ack(3))) & " " & zweistellig_anzeigen(Hex(Ack(4))) & " " & zweistellig_anzeigen(Hex(Ack(5))) & " --> ACK WRONG, (Code 0003) , RETRY, ACK WRONG: " & Start_Sequ_Wrong_ACK & ";"
                boottextzähler = boottextzähler + 1
            End If
        End If
        ' A cleared flag ends the retry loop after the current attempt; the cancel itself is
        ' logged after the limit checks below.
        If Bootloading_communication = False Then GoTo Startsequ_Ok_exit
        GoTo InitialSend

' Limits are tested before the cancel flag, so a run that hit 50 unanswered sends returns 10 even
' if it was also cancelled.
Startsequ_Ok_exit: If Start_Sequ_NO_ACK >= Start_Sequ_NO_ACK_it_max Then Failure_code = 10 : GoTo Bootloading_exit
        If Start_Sequ_Wrong_ACK >= Start_Sequ_Retry_it_max Then Failure_code = 11 : GoTo Bootloading_exit

        If Bootloading_communication = False Then
            Ausgabe_text_bootloading_field(boottextzähler) = ";" & Date.Now & " " & "Bootloading canceled"
            boottextzähler = boottextzähler + 1
            GoTo Bootloading_exit
        End If
        ' Waits 200 ms after the accepted start command and clears the answer bytes before the
        ' file is read and the blocks are sent.
        Threading.Thread.Sleep(200)
        Ack(0) = 0
        Ack(1) = 0
        Ack(2) = 0
        Ack(3) = 0
        Ack(4) = 0
        Ack(5) = 0
        Ack(6) = 0
        Recbuffer = 0
        '''Reading of the *.enc_File in String- Format, saving into *.enc_FileString array (each line of the File = 1 field)
        If System.IO.File.Exists(enc_filename) = True Then
            filestream1 = New System.IO.FileStream(enc_filename, IO.FileMode.Open, IO.FileAccess.Read)
            streamreader1 = New System.IO.StreamReader(filestream1)
            Do Until Recbuffer = 3072
                Recbuffer = Recbuffer + 1
                Firmware_Interface_Byte_Array_String(Recbuffer) = streamreader1.ReadLine
            Loop
            streamreader1.Close()
        Else : Failure_code = 15 : GoTo Bootloading_exit        ''Open File FAILED, File does not exist.
        End If
        ''' Creating enc_byte_array 
        Dim i As Integer
        Dim j As Integer
        i = 257
        j = 1
        Do Until i = 3073
            enc_textzeile(j + 0) = string_byte_wandler(Firmware_Interface_Byte_Array_String(i).Chars(9), Firmware_Interface_Byte_Array_String(i).Chars(10))
            enc_textzeile(j + 1) = string_byte_wandler(Firmware_Interface_Byte_Array_String(i).Chars(11), Firmware_Interface_Byte_Array_String(i).Chars(12))
            enc_textzeile(j + 2) = string_byte_wandler(Firmware_Interface_Byte_Array_String(i).Chars(13), Firmware_Interface_Byte_Array_String(i).Chars(14))
            enc_textzeile(j + 3) = string_byte_wandler(Firmware_Interface_Byte_Array_String(i).Chars(15), Firmware_Interface_Byte_Array_String(i).Chars(16))
            enc_textzeile(j + 4) = string_byte_wandler(Firmware_Interface_Byte_Array_String(i).Chars(17), Firmware_Interface_Byte_Array_String(i).Chars(18))
            enc_textzeile(j + 5) = string_byte_wandler(Firmware_Interface_Byte_Array_String(i).Chars(19), Firmware_Interface_Byte_Array_String(i).Chars(20))
            enc_textzeile(j + 6) = string_byte_wandler(Firmware_Interface_Byte_Array_String(i).Chars(21), Firmware_Interface_Byte_Array_String(i).Chars(22))
            enc_textzeile(j + 7) = string_byte_wandler(Firmware_Interface_Byte_Array_String(i).Chars(23), Firmware_Interface_Byte_Array_String(i).Chars(24))
            enc_textzeile(j + 8) = string_byte_wandler(Firmware_Interface_Byte_Array_String(i).Chars(25), Firmware_Interface_Byte_Array_String(i).Chars(26))
            enc_textzeile(j + 9) = string_byte_wandler(Firmware_Interface_Byte_Array_String(i).Chars(27), Firmware_Interface_Byte_Array_String(i).Chars(28))
            enc_textzeile(j + 10) = string_byte_wandler(Firmware_Interface_Byte_Array_String(i).Chars(29), Firmware_Interface_Byte_Array_String(i).Chars(30))
            enc_textzeile(j + 11) = string_byte_wandler(Firmware_Interface_Byte_Array_String(i).Chars(31), Firmware_Interface_Byte_Array_String(i).Chars(32))
            enc_textzeile(j + 12) = string_byte_wandler(Firmware_Interface_Byte_Array_String(i).Chars(33), Firmware_Interface_Byte_Array_String(i).Chars(34))
            enc_textzeile(j + 13) = string_byte_wandler(Firmware_Interface_Byte_Array_String(i).Chars(35), Firmware_Interface_Byte_Array_String(i).Chars(36))
            enc_textzeile(j + 14) = string_byte_wandler(Firmware_Interface_Byte_Array_String(i).Chars(37), Firmware_Interface_Byte_Array_String(i).Chars(38))
            enc_textzeile(j + 15) = string_byte_wandler(Firmware_Interface_Byte_Array_String(i).Chars(39), Firmware_Interface_Byte_Array_String(i).Chars(40))
            i = i + 1
            j = j + 16
        Loop

        '''Block Sendanfang
        Block_Datenstart = 6
        enc_textzeilen_zähler = 0
        Akt_Block_address = startblock
        Block_Byte_Offset = 0
        ' Sends blocks from startblock up to 19. The block number advances only on an accepted
        ' answer, so any other outcome rebuilds and resends the same block on the next pass.
        Do Until Akt_Block_address = 20
            ' Each block takes 2048 decoded bytes; block 3, for example, starts at 3 * 2048 + 1 =
            ' 6145.
            enc_textzeilen_zähler = Akt_Block_address * 2048 + 1
            Block_Byte_Offset = 0
            ' The 512 passes copy three of every four source bytes and drop the fourth. This turns
            ' 2048 source bytes into 1536 frame bytes at 6 to 1541: source 1, 2 and 3 go to 6, 7
            ' and 8, source 4 is skipped, and source 5 goes to 9.
            Do Until Block_Byte_Offset = 1536
                Byte_Blöcke(Block_Datenstart + Block_Byte_Offset + 0) = enc_textzeile(enc_textzeilen_zähler + 0)
                Byte_Blöcke(Block_Datenstart + Block_Byte_Offset + 1) = enc_textzeile(enc_textzeilen_zähler + 1)
                Byte_Blöcke(Block_Datenstart + Block_Byte_Offset + 2) = enc_textzeile(enc_textzeilen_zähler + 2)
                Block_Byte_Offset = Block_Byte_Offset + 3
                enc_textzeilen_zähler = enc_textzeilen_zähler + 4
            Loop
            Byte_Blöcke(0) = mppt33_adress
            Byte_Blöcke(1) = 122
            Byte_Blöcke(2) = 3

            ' The target address (block + 2) * 1024 is stored low byte at 3 and high byte at 4.
            ' Block 0 gives 2048 = &H0800, so byte 3 = 0 and byte 4 = 8; block 19 gives 21504 =
            ' &H5400, so byte 3 = 0 and byte 4 = 84. Byte 5 of Byte_Blöcke is never written and
            ' stays 0 from allocation.
            hex_dez_wert = (Akt_Block_address + 2) * 1024
            dez_hex_byte_wandler(hex_dez_wert, Byte_Blöcke(4), Byte_Blöcke(3))
            byte_string_array(5) = 0
            ' The CRC covers frame bytes 0 to 1541 and lands in 1542 (low) and 1543 (high), giving
            ' the 1544-byte frame.
            CRC16(Byte_Blöcke, 1542, Byte_Blöcke(1542), Byte_Blöcke(1543))
            quittung(0) = 163
            ESC_Counter = 0
            ' Copies the whole 1544-byte frame into the send buffer, including byte 5.
            Do Until ESC_Counter = 1544
                byte_string_array(ESC_Counter + 0) = Byte_Blöcke(ESC_Counter)
                ESC_Counter = ESC_Counter + 1
            Loop

            ' Zeroes the six answer bytes that the check and the log below read for this block
            ' attempt.
            Ack(0) = 0
            Ack(1) = 0
            Ack(2) = 0
            Ack(3) = 0
            Ack(4) = 0
            Ack(5) = 0

            If interface_communication_mcu_comport(byte_string_array, 1544, Start, False, Ack, 6, False) <> 0 Then
                Block_Sequ_NO_ACK = Block_Sequ_NO_ACK + 1
                Ausgabe_text_bootloading_field(boottextzähler) = Date.Now & " " & "Block: " & Akt_Block_address - startblock & " , ACK ANSWER: " & zweistellig_anzeigen(Hex(Ack(0))) & " " & zweistellig_anzeigen(Hex(Ack(1))) & " " & zweistellig_anzeigen(Hex(Ack(2))) & " " & zweistellig_anzeigen(Hex(Ack(3))) & " " & zweistellig_anzeigen(Hex(Ack(4))) & " " & zweistellig_anzeigen(Hex(Ack(5))) & " " & "--> NO ACK, (Code 0004) " & " RETRY: " & Block_Sequ_NO_ACK & ";"
                boottextzähler = boottextzähler + 1
            Else
                ' Acceptance needs the echo address, 122, 3 and 2. Resetting both counters here
                ' makes the 50-attempt limits count per block, not for the whole upload.
                If Ack(0) = mppt33_adress And Ack(1) = 122 And Ack(2) = 3 And Ack(3) = 2 Then
                    Block_Sequ_Wrong_ACK = 0
                    Block_Sequ_NO_ACK = 0
                    Ausgabe_text_bootloading_field(boottextzähler) = Date.Now & " " & "Block: " & Akt_Block_address - startblock & " , ACK ANSWER: " & zweistellig_anzeigen(Hex(Ack(0))) & " " & zweistellig_anzeigen(Hex(Ack(1))) & " " & zweistellig_anzeigen(Hex(Ack(2))) & " " & zweistellig_anzeigen(Hex(Ack(3))) & " " & zweistellig_anzeigen(Hex(Ack(4))) & " " & zweistellig_anzeigen(Hex(Ack(5))) & " --> ACK OK, (Code 0005) ;"
                    boottextzähler = boottextzähler + 1
                    Akt_Block_address = Akt_Block_address + 1
                Else
                    ' A wrong answer leaves Akt_Block_address unchanged, so the same block is
                    ' resent.
                    Block_Sequ_Wrong_ACK = Block_Sequ_Wrong_ACK + 1
                    Ausgabe_text_bootloading_field(boottextzähler) = Date.Now & " " & "Block: " & Akt_Block_address - startblock & " , ACK ANSWER: " & zweistellig_anzeigen(Hex(Ack(0))) & " " & zweistellig_anzeigen(Hex(Ack(1))) & " " & zweistellig_anzeigen(Hex(Ack(2))) & " " & zweistellig_anzeigen(Hex(Ack(3))) & " " & zweistellig_anzeigen(Hex(Ack(4))) & " " & zweistellig_anzeigen(Hex(Ack(5))) & " --> ACK WRONG, (Code 0006) " & " RETRY: " & Block_Sequ_Wrong_ACK & ";"
                    boottextzähler = boottextzähler + 1
                End If
            End If

            ' The limits are checked after every attempt: 50 unanswered sends give 10 and 50 wrong
            ' answers give 12.
            If Block_Sequ_NO_ACK >= Block_Transmit_Retry_it_max Then Failure_code = 10 : GoTo Bootloading_exit
            If Block_Sequ_Wrong_ACK >= Block_Sequ_Wrong_ACK_it_max Then Failure_code = 12 : GoTo Bootloading_exit

            ' Cancel is checked once per block attempt, after the limits, so a cancel takes effect
            ' within one send.
            If Bootloading_communication = False Then Ausgabe_text_bootloading_field(boottextzähler) = Date.Now & " " & "Bootloading canceled" : boottextzähler = boottextzähler + 1 : GoTo Bootloading_exit
            Threading.Thread.Sleep(200)
            ' Written after failed attempts too, with the number of the block still to be sent;
            ' only this latest line follows the start line.
            bootload_status_text = bootload_status_text_start & Date.Now & " Block " & Akt_Block_address & "Transmit Block " & Akt_Block_address & " successfully" & vbLf
        Loop
        '''Ende der Blocksendens

        '''Send Reset_Sequenze
Reset_Sequventz:
        ' Closing frame: address, 122, command 8 and its CRC, built like the start frame and
        ' copied into Reset_sequ for sending.
        End_sequention(0) = mppt33_adress
        End_sequention(1) = 122
        End_sequention(2) = 8
        CRC16(End_sequention, 3, End_sequention(3), End_sequention(4))
        quittung(0) = 163

        Reset_sequ(0) = End_sequention(0)
        Reset_sequ(1) = End_sequention(1)
        Reset_sequ(2) = End_sequention(2)
        Reset_sequ(3) = End_sequention(3)
        Reset_sequ(4) = End_sequention(4)

ResetInit:
        ' Same retry pattern as the start phase: five bytes are sent and a six-byte answer is
        ' read, until acceptance, 50 unanswered sends or 50 wrong answers.
        If interface_communication_mcu_comport(Reset_sequ, 5, Start, False, Ack, 6, False) <> 0 Then                   '''Send End_Sequenze
            Reset_Sequention_Completed = False
            Reset_Sequ_Retry = Reset_Sequ_Retry + 1
            Ausgabe_text_bootloading_field(boottextzähler) = Date.Now & " " & "Reset Sequ., , ACK ANSWER: " & zweistellig_anzeigen(Hex(Ack(0))) & " " & zweistellig_anzeigen(Hex(Ack(1))) & " " & zweistellig_anzeigen(Hex(Ack(2))) & " " & zweistellig_anzeigen(Hex(Ack(3))) & " " & zweistellig_anzeigen(Hex(Ack(4))) & " " & zweistellig_anzeigen(Hex(Ack(5))) & " --> NO ACK, (Code 0006) , RETRY: " & Reset_Sequ_Retry & ";"
            boottextzähler = boottextzähler + 1

        Else
            ' Acceptance needs the echo address, 122, 8 and 2.
            If Ack(0) = mppt33_adress And Ack(1) = 122 And Ack(2) = 8 And Ack(3) = 2 Then
                Reset_Sequention_Completed = True
                Ausgabe_text_bootloading_field(boottextzähler) = Date.Now & " " & "Reset Sequ., , ACK ANSWER: " & zweistellig_anzeigen(Hex(Ack(0))) & " " & zweistellig_anzeigen(Hex(Ack(1))) & " " & zweistellig_anzeigen(Hex(Ack(2))) & " " & zweistellig_anzeigen(Hex(Ack(3))) & " " & zweistellig_anzeigen(Hex(Ack(4))) & " " & zweistellig_anzeigen(Hex(Ack(5))) & " --> ACK OK, (Code 0007);"
                boottextzähler = boottextzähler + 1

            Else
                Reset_Sequention_Completed = False
                Reset_Sequ_Wrong_ACK = Reset_Sequ_Wrong_ACK + 1
                Ausgabe_text_bootloading_field(boottextzähler) = Date.Now & " " & "Reset Sequ., , ACK ANSWER: " & zweistellig_anzeigen(Hex(Ack(0))) & " " & zweistellig_anzeigen(Hex(Ack(1))) & " " & zweistellig_anzeigen(Hex(Ack(2))) & " " & zweistellig_anzeigen(Hex(Ack(3))) & " " & zweistellig_anzeigen(Hex(Ack(4))) & " " & zweistellig_anzeigen(Hex(Ack(5))) & " --> ACK WRONG, (Code 0008) , RETRY: " & Reset_Sequ_Wrong_ACK & ";"
                boottextzähler = boottextzähler + 1
            End If
        End If
        ' Unlike the start phase, the cancel flag is tested before the limits, but both paths end
        ' at resetend_exit.
        If Bootloading_communication = False Then GoTo resetend_exit
        If Reset_Sequ_Wrong_ACK >= Reset_Sequ_Retry_it_max Or Reset_Sequ_Retry >= Reset_Sequ_NO_ACK_it_max Or Reset_Sequention_Completed = True Then GoTo resetend_exit
        GoTo ResetInit
' 50 unanswered closing commands give 10 and 50 wrong answers give 13; after acceptance, the flag
' is checked once more for a cancel.
resetend_exit:  If Reset_Sequ_Retry >= Reset_Sequ_NO_ACK_it_max Then Failure_code = 10 : GoTo Bootloading_exit
        If Reset_Sequ_Wrong_ACK >= Reset_Sequ_Retry_it_max Then Failure_code = 13 : GoTo Bootloading_exit
        If Bootloading_communication = False Then
            Ausgabe_text_bootloading_field(boottextzähler) = ";" & Date.Now & " " & "Bootloading canceled"
            boottextzähler = boottextzähler + 1
            GoTo Bootloading_exit
        End If
        ' Pauses 200 ms after the accepted closing command, then falls through to the common exit.
        Threading.Thread.Sleep(200)
        '''Kompletter Bootlading Vorgang abgeschlossen, exit_!
Bootloading_exit:
        ' Every path, including the early exit for a missing file, ends here and sets both status
        ' texts from Failure_code alone.
        If Failure_code = 0 Then bootload_status_text = "BOOTLOADING " & mppt33_adress_Zeichenfolge & " SUCCESSFULLY" & vbLf
        If Failure_code <> 0 Then bootload_status_text = "BOOTLOADING " & mppt33_adress_Zeichenfolge & " FAILED" & vbLf
        If Failure_code = 0 Then bootload_status_of_all_text = mppt33_adress_Zeichenfolge & " SUCCESSFULLY BOOTLOADED"
        If Failure_code <> 0 Then bootload_status_of_all_text = "BOOTLOADING " & mppt33_adress_Zeichenfolge & " FAILED"
        ' Sets the flag back to True so a cancel ends only this run and the next call starts with
        ' communication enabled.
        Bootloading_communication = True
        Return Failure_code
    End Function
    ''' <summary>
    ''' Computes the CRC-16 of the first mNum bytes with start value &amp;HFFFF and reflected
    ''' polynomial &amp;HA001 (the CRC used by Modbus RTU). It returns the CRC and also splits it
    ''' into crc_stelle1 as the low byte and crc_stelle2 as the high byte.
    ''' </summary>
    Function CRC16(ByVal MB_aray() As Byte, ByVal mNum As Integer, ByRef crc_stelle1 As Integer, ByRef crc_stelle2 As Integer) As Long
        Dim CRCWORD As Integer
        Dim CRCTEMP As Integer
        Dim i As Integer
        Dim s1 As Integer
        Dim s2 As Integer
        Dim s3 As Integer
        Dim s4 As Integer
        Dim n As Long
        Dim m As Long
        Dim rest1 As Integer
        Dim rest2 As Integer
        Dim rest3 As Integer

        CRCWORD = &HFFFF
        i = 0
        For m = 0 To (mNum - 1)
            CRCTEMP = CRCWORD
            ' Each byte is XORed into the low 8 bits, then eight shift steps apply the polynomial
            ' whenever the bit shifted out is 1. CRCWORD stays within 0 to &HFFFF throughout.
            CRCWORD = CRCTEMP Xor MB_aray(m)
            For i = 0 To 7
                If (CRCWORD And &H1) <> 0 Then
                    CRCWORD = (CRCWORD >> 1) Xor &HA001
                Else
                    CRCWORD = CRCWORD >> 1
                End If
            Next
        Next
        CRC16 = CRCWORD And &HFFFF
        n = CRCWORD And &HFFFF

        ' Splits n into four hex digits s4 to s1. Subtracting the remainder first makes each /
        ' divide exactly, so the assignment to Integer does no rounding.
        s4 = (n - (n Mod 4096)) / 4096

        rest1 = n Mod 4096
        s3 = (rest1 - (rest1 Mod 256)) / 256

        rest2 = (n Mod 4096) Mod 256
        s2 = (rest2 - (rest2 Mod 16)) / 16

        rest3 = (n Mod 4096) Mod 256 Mod 16
        s1 = rest3
        ' Recombines the digits into bytes. For example, &H1234 = 4660 gives digits 1, 2, 3 and 4,
        ' so crc_stelle2 = &H12 = 18 and crc_stelle1 = &H34 = 52.
        crc_stelle2 = (s4 * 16 + s3)
        crc_stelle1 = (s2 * 16 + s1)
        Return CRC16

    End Function
    ''' <summary>
    ''' Converts two lowercase hex characters into one byte, with a as the high nibble; "3f" gives 3
    ''' * 16 + 15 = 63. Any other character, uppercase letters included, counts as 0, so "3F" gives
    ''' 48.
    ''' </summary>
    Function string_byte_wandler(ByVal a As Char, ByVal b As Char) As Byte

        Dim dezwert1, dezwert2 As Integer
        If (a = "0") Then dezwert1 = 0
        If (a = "1") Then dezwert1 = 1
        If (a = "2") Then dezwert1 = 2
        If (a = "3") Then dezwert1 = 3
        If (a = "4") Then dezwert1 = 4
        If (a = "5") Then dezwert1 = 5
        If (a = "6") Then dezwert1 = 6
        If (a = "7") Then dezwert1 = 7
        If (a = "8") Then dezwert1 = 8
        If (a = "9") Then dezwert1 = 9
        If (a = "a") Then dezwert1 = 10
        If (a = "b") Then dezwert1 = 11
        If (a = "c") Then dezwert1 = 12
        If (a = "d") Then dezwert1 = 13
        If (a = "e") Then dezwert1 = 14
        If (a = "f") Then dezwert1 = 15

        If (b = "0") Then dezwert2 = 0
        If (b = "1") Then dezwert2 = 1
        If (b = "2") Then dezwert2 = 2
        If (b = "3") Then dezwert2 = 3
        If (b = "4") Then dezwert2 = 4
        If (b = "5") Then dezwert2 = 5
        If (b = "6") Then dezwert2 = 6
        If (b = "7") Then dezwert2 = 7
        If (b = "8") Then dezwert2 = 8
        If (b = "9") Then dezwert2 = 9
        If (b = "a") Then dezwert2 = 10
        If (b = "b") Then dezwert2 = 11
        If (b = "c") Then dezwert2 = 12
        If (b = "d") Then dezwert2 = 13
        If (b = "e") Then dezwert2 = 14
        If (b = "f") Then dezwert2 = 15

        Return dezwert1 * 16 + dezwert2
    End Function
    ''' <summary>
    ''' Splits a value from 0 to 65535 into its high byte (byte_1) and low byte (byte_2) with the
    ''' same digit method as CRC16; 2048 gives byte_1 = 8 and byte_2 = 0. A value of 65536 or more
    ''' would make byte_1 exceed 255.
    ''' </summary>
    Function dez_hex_byte_wandler(ByVal dezwert As Long, ByRef byte_1 As Integer, ByRef byte_2 As Integer)
        Dim stelle4 As Integer = (dezwert - (dezwert Mod 4096)) / 4096
        Dim stelle3, stelle2, stelle1 As Integer
        Dim l1 As Integer = (dezwert Mod 4096)
        stelle3 = (l1 - (l1 Mod 256)) / 256
        Dim l2 As Integer = (dezwert Mod 4096 Mod 256)
        stelle2 = (l2 - (l2 Mod 16)) / 16
        Dim l3 As Integer = (dezwert Mod 4096 Mod 256 Mod 16)
        stelle1 = l3
        byte_1 = (stelle4 * 16 + stelle3)
        byte_2 = (stelle2 * 16 + stelle1)
    End Function

End Module
