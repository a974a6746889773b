''' <summary>
''' Runs production checks and the serial-number transfer against a device through
''' interface_communication_cis. On their normal paths the functions switch MXI_mode to "Slow Mode",
''' send a four-byte command, validate the answer bytes, turn them into display strings or ByRef
''' outputs, and close the port with interface_close_comport at the end. Results reach callers
''' through ByRef arrays plus a numeric or Boolean code; a True result from
''' interface_communication_cis is always handled as a communication failure.
''' Import_Serialnumber_function also copies its raw answer into the shared daten_bytes_serialnumber
''' array, and send_serialnumber_function clears comport_already_open after closing the port.
''' </summary>
Module Functions_Production

    ''' <summary>
    ''' Reads the 64-byte status block and checks the reported load state against load_setting. It
    ''' returns 3 for an unknown setting, 1 when communication fails, 2 when an answer group does
    ''' not check out or the load state disagrees, and 0 on success. Successfully is only written on
    ''' the last path, so on codes 1, 3 and answer-mismatch 2 it keeps whatever the caller passed
    ''' in.
    ''' </summary>
    Public Function Last_check(ByVal load_setting As String, _
                               ByRef Label_load_status_byte As String(), _
                               ByRef commando_antwort As Byte(), _
                               ByRef status_values As Variablendefinition.status_bytes_string, _
                               ByRef Successfully As Boolean) As Integer


        ' The 12-byte answer buffer is passed along but never read; all decoded values come from
        ' commando_antwort.
        Dim antwortstring(11) As Byte
        Dim command(10) As Byte
        'unsigned 2Byte Wert kann  65.535 maximal betragen 
        Dim temp_unsigned_2Byte As Long

        ' Only the exact strings "no load" and "load" are accepted, case included. Any other value
        ' returns 3 before the mode switch, so the device is never touched on this path.
        If load_setting <> "no load" And load_setting <> "load" Then
            Last_check = 3
            Exit Function
        End If

        'Status abfrage
        MXI_mode("Slow Mode")
        'Prüfen ob laden erfolgt ist. (Lademodus das der EEprom Wert 1 ist??)
        For i As Integer = 0 To 64
            ' Clears indices 0 to 64, so the caller's commando_antwort must have at least 65
            ' elements or this loop raises an index error before anything is sent.
            commando_antwort(i) = 0
        Next

        ' Four-byte request that asks for a 64-byte answer, the count passed in the call below.
        command(0) = &H80
        command(1) = &HA5
        command(2) = &H81
        command(3) = &H1


        ' The answer is split into sixteen 4-byte groups, each checked with its own id (1, 2, 3, 6
        ' to 11, 14 to 20). Because the chain uses Or rather than OrElse, every check runs even
        ' after one has failed, and any single False gives code 2.
        If interface_communication_cis(command, 4, antwortstring, False, commando_antwort, 64, False) Then
            Last_check = 1

        ElseIf Prüfung_16bit_command_answer(commando_antwort(0), commando_antwort(1), commando_antwort(2), commando_antwort(3), 1) = False Or _
           Prüfung_16bit_command_answer(commando_antwort(4), commando_antwort(5), commando_antwort(6), commando_antwort(7), 2) = False Or _
           Prüfung_16bit_command_answer(commando_antwort(8), commando_antwort(9), commando_antwort(10), commando_antwort(11), 3) = False Or _
           Prüfung_16bit_command_answer(commando_antwort(12), commando_antwort(13), commando_antwort(14), commando_antwort(15), 6) = False Or _
           Prüfung_16bit_command_answer(commando_antwort(16), commando_antwort(17), commando_antwort(18), commando_antwort(19), 7) = False Or _
           Prüfung_16bit_command_answer(commando_antwort(20), commando_antwort(21), commando_antwort(22), commando_antwort(23), 8) = False Or _
           Prüfung_16bit_command_answer(commando_antwort(24), commando_antwort(25), commando_antwort(26), commando_antwort(27), 9) = False Or _
           Prüfung_16bit_command_answer(commando_antwort(28), commando_antwort(29), commando_antwort(30), commando_antwort(31), 10) = False Or _
           Prüfung_16bit_command_answer(commando_antwort(32), commando_antwort(33), commando_antwort(34), commando_antwort(35), 11) = False Or _
           Prüfung_16bit_command_answer(commando_antwort(36), commando_antwort(37), commando_antwort(38), commando_antwort(39), 14) = False Or _
           Prüfung_16bit_command_answer(commando_antwort(40), commando_antwort(41), commando_antwort(42), commando_antwort(43), 15) = False Or _
           Prüfung_16bit_command_answer(commando_antwort(44), commando_antwort(45), commando_antwort(46), commando_antwort(47), 16) = False Or _
           Prüfung_16bit_command_answer(commando_antwort(48), commando_antwort(49), commando_antwort(50), commando_antwort(51), 17) = False Or _
           Prüfung_16bit_command_answer(commando_antwort(52), commando_antwort(53), commando_antwort(54), commando_antwort(55), 18) = False Or _
           Prüfung_16bit_command_answer(commando_antwort(56), commando_antwort(57), commando_antwort(58), commando_antwort(59), 19) = False Or _
           Prüfung_16bit_command_answer(commando_antwort(60), commando_antwort(61), commando_antwort(62), commando_antwort(63), 20) = False Then
            ' Code 2 here leaves status_values and Label_load_status_byte unchanged from the
            ' caller's input.
            Last_check = 2

        Else

            'I Charge
            temp_unsigned_2Byte = dez_ausgabe_2Byte_unsigned(commando_antwort(2), commando_antwort(3))
            ' In every group, the two bytes at offsets 2 and 3 carry the value. For example, group
            ' 0 uses bytes 2 and 3, and a decoded value of 42 is stored as "00042".
            status_values.I_charge = temp_unsigned_2Byte.ToString("00000")

            'I Steps 1
            temp_unsigned_2Byte = dez_ausgabe_2Byte_unsigned(commando_antwort(6), commando_antwort(7))
            status_values.I_step1 = temp_unsigned_2Byte.ToString("00000")

            'Steps 2
            temp_unsigned_2Byte = dez_ausgabe_2Byte_unsigned(commando_antwort(10), commando_antwort(11))
            status_values.I_step2 = temp_unsigned_2Byte.ToString("00000")

            'Upanel
            temp_unsigned_2Byte = dez_ausgabe_2Byte_unsigned(commando_antwort(14), commando_antwort(15))
            ' Voltages use four-digit padding, so a value of 1234 becomes "1234" and 56 becomes
            ' "0056".
            status_values.U_panel = temp_unsigned_2Byte.ToString("0000")

            'Ubat
            temp_unsigned_2Byte = dez_ausgabe_2Byte_unsigned(commando_antwort(18), commando_antwort(19))
            status_values.U_bat = temp_unsigned_2Byte.ToString("0000")

            'U_Panel soll
            temp_unsigned_2Byte = dez_ausgabe_2Byte_unsigned(commando_antwort(22), commando_antwort(23))
            status_values.U_panel_soll = temp_unsigned_2Byte.ToString("00000")

            'PWM L Steps 0
            temp_unsigned_2Byte = dez_ausgabe_2Byte_unsigned(commando_antwort(26), commando_antwort(27))
            status_values.PWM = temp_unsigned_2Byte.ToString("00000")

            'Offset1
            If commando_antwort(30) < &H80 Then
                ' The sign branch looks only at the top bit of the high byte. A value of 5 with
                ' format "+00" gives "+05". A negative value with format "00" gets .NET's minus
                ' sign, so -5 gives "-05". The same pattern is used for Offset2, T_ext and T_int.
                temp_unsigned_2Byte = dez_ausgabe_2Byte(commando_antwort(30), commando_antwort(31))
                status_values.PWM_offset1 = temp_unsigned_2Byte.ToString("+00")
            Else
                temp_unsigned_2Byte = dez_ausgabe_2Byte(commando_antwort(30), commando_antwort(31))
                status_values.PWM_offset1 = temp_unsigned_2Byte.ToString("00")
            End If

            'Offset2
            If commando_antwort(34) < &H80 Then
                temp_unsigned_2Byte = dez_ausgabe_2Byte(commando_antwort(34), commando_antwort(35))
                status_values.PWM_offset2 = temp_unsigned_2Byte.ToString("+00")
            Else
                temp_unsigned_2Byte = dez_ausgabe_2Byte(commando_antwort(34), commando_antwort(35))
                status_values.PWM_offset2 = temp_unsigned_2Byte.ToString("00")
            End If

            'MPPT state
            temp_unsigned_2Byte = dez_ausgabe_1Byte_unsigned(commando_antwort(38))
            status_values.MPPT_state = temp_unsigned_2Byte.ToString("00")

            'HVD
            temp_unsigned_2Byte = dez_ausgabe_1Byte_unsigned(commando_antwort(39))
            status_values.HVD = temp_unsigned_2Byte.ToString("00")

            'Charge state
            status_values.Charge_state = commando_antwort(42).ToString("X2") & "" & commando_antwort(43).ToString("X2")

            'Text
            If commando_antwort(46) < &H80 Then
                temp_unsigned_2Byte = dez_ausgabe_2Byte(commando_antwort(46), commando_antwort(47))
                status_values.T_ext = temp_unsigned_2Byte.ToString("+00")
            Else
                temp_unsigned_2Byte = dez_ausgabe_2Byte(commando_antwort(46), commando_antwort(47))
                status_values.T_ext = temp_unsigned_2Byte.ToString("00")
            End If

            'Tint
            If commando_antwort(50) < &H80 Then
                temp_unsigned_2Byte = dez_ausgabe_2Byte(commando_antwort(50), commando_antwort(51))
                status_values.T_int = temp_unsigned_2Byte.ToString("+00")
            Else
                temp_unsigned_2Byte = dez_ausgabe_2Byte(commando_antwort(50), commando_antwort(51))
                status_values.T_int = temp_unsigned_2Byte.ToString("00")
            End If

            'Iload
            temp_unsigned_2Byte = dez_ausgabe_2Byte_unsigned(commando_antwort(54), commando_antwort(55))
            status_values.I_load = temp_unsigned_2Byte.ToString("00000")

            'Load_sdtate
            status_values.Load_state = commando_antwort(58).ToString("X2") & "" & commando_antwort(59).ToString("X2")

            'Dim Level
            temp_unsigned_2Byte = dez_ausgabe_2Byte_unsigned(commando_antwort(62), commando_antwort(63))
            ' Dim level uses three-digit padding, so 7 becomes "007". A value above 999 still
            ' prints in full, because padding never truncates.
            status_values.Dim_level = temp_unsigned_2Byte.ToString("000")

            'Überprüfung der Status Byte Antwort
            Dim status_byte_antwort_value(20) As Integer
            Dim status_byte_antwort_value_bin(20) As Integer

            ' Byte 59 fills the array read for labels 0 to 7, and byte 58 fills the one read for
            ' labels 8 to 15. These are the same two bytes shown in hex as Load_state, in the
            ' order 58 then 59.
            dez_in_bin(commando_antwort(59), status_byte_antwort_value_bin)
            dez_in_bin(commando_antwort(58), status_byte_antwort_value)

            '<Byte id="14" name="I_hardware" description="hardware checking">'
            '<Bit id="0" name="Loadoff"  value="1"  type="boolean">5</Bit>        
            '<Bit id="1" name="Loadon"   value="2"  type="boolean">6</Bit> '        
            '<Bit id="2" name="Loadrecon"   value="4"  type="boolean">7</Bit>         
            '<Bit id="3" name="LoadoffTemp"   value="8"  type="boolean">8</Bit> '        
            '<Bit id="4" name="LoadoffOverCur"   value="16"  type="boolean">11</Bit>         
            '<Bit id="5" name="LoadoffSoc"   value="32"  type="boolean">12</Bit> '        
            '<Bit id="6" name="LoadoffundervoltArm"   value="64"  type="boolean">14</Bit> '        
            '<Bit id="7" name="Overtemp"   value="128"  type="boolean">15</Bit>'     
            '</Byte>

            '<Byte id="15" name="I_monitor_info" description="monitor information">
            '<Bit id="0" name="LoadoffOvervolt"   value="1"  type="boolean">4</Bit> '            
            '<Bit id="1" name="Noload"   value="2"  type="boolean">10</Bit> ' 
            '<Bit id="2" name="B10"   value="4"                                  type="boolean">16</Bit> '            
            '<Bit id="3" name="B11"   value="8"                                  type="boolean">17</Bit> '         
            '<Bit id="4" name="B12"   value="16"  type="boolean">18</Bit> '
            '<Bit id="5" name="B13"   value="32"  type="boolean">19</Bit> '
            '<Bit id="6" name="B14"   value="64"  type="boolean">20</Bit> '
            '<Bit id="7" name="B15"   value="128"  type="boolean">0</Bit> 
            '</Byte>

            Label_load_status_byte(0) = "loadoff:           " & status_byte_antwort_value_bin(0)
            ' Label_load_status_byte must hold at least 16 entries. Each entry is the fixed-width
            ' name followed by the value at that index of the array that dez_in_bin filled.
            Label_load_status_byte(1) = "loadon:            " & status_byte_antwort_value_bin(1)
            Label_load_status_byte(2) = "loadrecon:         " & status_byte_antwort_value_bin(2)
            Label_load_status_byte(3) = "loadofftemp:       " & status_byte_antwort_value_bin(3)
            Label_load_status_byte(4) = "loadoffovercur:    " & status_byte_antwort_value_bin(4)
            Label_load_status_byte(5) = "loadoffsoc:        " & status_byte_antwort_value_bin(5)
            Label_load_status_byte(6) = "loadoffundervolt:  " & status_byte_antwort_value_bin(6)
            Label_load_status_byte(7) = "overtemp:          " & status_byte_antwort_value_bin(7)

            Label_load_status_byte(8) = "loadoffovervolt:   " & status_byte_antwort_value(0)
            Label_load_status_byte(9) = "noload:            " & status_byte_antwort_value(1)
            Label_load_status_byte(10) = "B10:               " & status_byte_antwort_value(2)
            Label_load_status_byte(11) = "B11:               " & status_byte_antwort_value(3)
            Label_load_status_byte(12) = "B12:               " & status_byte_antwort_value(4)
            Label_load_status_byte(13) = "B13:               " & status_byte_antwort_value(5)
            Label_load_status_byte(14) = "B14:               " & status_byte_antwort_value(6)
            Label_load_status_byte(15) = "B15:               " & status_byte_antwort_value(7)


            ' Success for "load" rests only on index 1 of the byte-58 array, labelled noload: it
            ' must be 0.
            If load_setting = "load" Then
                If status_byte_antwort_value(1) = 0 Then
                    Successfully = True
                    Last_check = 0
                Else
                    Successfully = False
                    Last_check = 2
                End If

            End If

            ' For "no load" the same index must be 1. Only one of the two blocks can apply,
            ' because load_setting was restricted to these two strings at entry.
            If load_setting = "no load" Then
                If status_byte_antwort_value(1) = 1 Then
                    Successfully = True
                    Last_check = 0
                Else
                    Successfully = False
                    Last_check = 2
                End If

            End If

        End If

        ' Runs after the answer-mismatch and decode paths alike, so the port is closed whatever
        ' code Last_check holds. The early return for code 3 skips it.
        interface_close_comport()

    End Function

    ''' <summary>
    ''' Asks for a 4-byte status word and splits bytes 3 and 2 into sixteen flag bits. The return
    ''' value is True only when communication failed; in that case the strings get their labels with
    ''' no values and Successfully and all_ok_bits are left untouched. Otherwise it returns False,
    ''' the default, and Successfully reports whether the answer and all flags passed.
    ''' </summary>
    Public Function all_ok_check(ByRef all_ok_string As String(), ByRef all_ok_bits As Byte(), ByRef commando_antwort As Byte(), ByRef Successfully As Boolean) As Boolean
        '--- AllOK Anzeige und Überprüfung welche Fehler nummer anliegt.

        Dim answer_byte(11) As Byte
        Dim command(10) As Byte


        ' The result of MXI_mode is ignored here, unlike in send_serialnumber_function.
        MXI_mode("Slow Mode")

        'status==64
        command(0) = &HC0
        command(1) = &HA5
        command(2) = &H80
        ' The last command byte is decimal 64, which is &H40, the same value the answer check
        ' below expects in answer byte 1.
        command(3) = 64


        ' all_ok_string needs at least 16 elements on both paths. On failure each entry is only
        ' the padded label, so a display shows the names with no values.
        If interface_communication_cis(command, 4, answer_byte, False, commando_antwort, 4, False) Then
            all_ok_string(0) = "evenoffset:        "
            all_ok_string(1) = "oddoffset:         "
            all_ok_string(2) = "evenmaxvalue:      "
            all_ok_string(3) = "oddmaxvalue:       "
            all_ok_string(4) = "iloffset0:         "
            all_ok_string(5) = "iloffset1:         "
            all_ok_string(6) = "iloffset2:         "
            all_ok_string(7) = "iloffset3:         "
            all_ok_string(8) = "loadcurrentoffset: "
            all_ok_string(9) = "defect:            "
            all_ok_string(10) = "verifyfailure:     "
            all_ok_string(11) = "defaultcuvalue:    "
            all_ok_string(12) = "defaultcuspecial:  "
            all_ok_string(13) = "B13:               "
            all_ok_string(14) = "B14:               "
            all_ok_string(15) = "B15:               "

            all_ok_check = True

        Else

            'ausgabe:
            If commando_antwort(0) = 0 And commando_antwort(1) = &H40 And commando_antwort(2) = 0 And commando_antwort(3) = 0 Then
                ' The answer is only accepted as exactly 00 40 00 00. Since bytes 2 and 3 must
                ' then be zero, any flag set in them already makes Successfully False at this
                ' point.
                Successfully = True
            Else
                Successfully = False
            End If

            Dim status_byte_antwort_value_bin1(20) As Integer
            Dim status_byte_antwort_value_bin2(20) As Integer


            ' Byte 3 feeds flags 0 to 7 and byte 2 feeds flags 8 to 15, so the later byte holds
            ' the lower flag numbers.
            dez_in_bin(commando_antwort(2), status_byte_antwort_value_bin2)
            dez_in_bin(commando_antwort(3), status_byte_antwort_value_bin1)

            all_ok_string(0) = "evenoffset:        " & status_byte_antwort_value_bin1(0)
            all_ok_string(1) = "oddoffset:         " & status_byte_antwort_value_bin1(1)
            all_ok_string(2) = "evenmaxvalue:      " & status_byte_antwort_value_bin1(2)
            all_ok_string(3) = "oddmaxvalue:       " & status_byte_antwort_value_bin1(3)
            all_ok_string(4) = "iloffset0:         " & status_byte_antwort_value_bin1(4)
            all_ok_string(5) = "iloffset1:         " & status_byte_antwort_value_bin1(5)
            all_ok_string(6) = "iloffset2:         " & status_byte_antwort_value_bin1(6)
            all_ok_string(7) = "iloffset3:         " & status_byte_antwort_value_bin1(7)
            all_ok_string(8) = "loadcurrentoffset: " & status_byte_antwort_value_bin2(0)
            all_ok_string(9) = "defect:            " & status_byte_antwort_value_bin2(1)
            all_ok_string(10) = "verifyfailure:     " & status_byte_antwort_value_bin2(2)
            all_ok_string(11) = "defaultcuvalue:    " & status_byte_antwort_value_bin2(3)
            all_ok_string(12) = "defaultcuspecial:  " & status_byte_antwort_value_bin2(4)
            all_ok_string(13) = "B13:               " & status_byte_antwort_value_bin2(5)
            all_ok_string(14) = "B14:               " & status_byte_antwort_value_bin2(6)
            all_ok_string(15) = "B15:               " & status_byte_antwort_value_bin2(7)


            ' all_ok_bits must hold at least 16 bytes. Each entry takes the Integer from the bit
            ' array, which must lie in 0 to 255 to fit a Byte.
            all_ok_bits(0) = status_byte_antwort_value_bin1(0)
            all_ok_bits(1) = status_byte_antwort_value_bin1(1)
            all_ok_bits(2) = status_byte_antwort_value_bin1(2)
            all_ok_bits(3) = status_byte_antwort_value_bin1(3)
            all_ok_bits(4) = status_byte_antwort_value_bin1(4)
            all_ok_bits(5) = status_byte_antwort_value_bin1(5)
            all_ok_bits(6) = status_byte_antwort_value_bin1(6)
            all_ok_bits(7) = status_byte_antwort_value_bin1(7)
            all_ok_bits(8) = status_byte_antwort_value_bin2(0)
            all_ok_bits(9) = status_byte_antwort_value_bin2(1)
            all_ok_bits(10) = status_byte_antwort_value_bin2(2)
            all_ok_bits(11) = status_byte_antwort_value_bin2(3)
            all_ok_bits(12) = status_byte_antwort_value_bin2(4)
            all_ok_bits(13) = status_byte_antwort_value_bin2(5)
            all_ok_bits(14) = status_byte_antwort_value_bin2(6)
            all_ok_bits(15) = status_byte_antwort_value_bin2(7)

            ' The final Successfully is True only when the answer check above passed and all
            ' sixteen bits are zero.
            If Successfully And all_ok_bits(0) = 0 And all_ok_bits(1) = 0 And all_ok_bits(2) = 0 And all_ok_bits(3) = 0 And all_ok_bits(4) = 0 And all_ok_bits(5) = 0 And all_ok_bits(6) = 0 And all_ok_bits(7) = 0 And all_ok_bits(8) = 0 And all_ok_bits(9) = 0 And all_ok_bits(10) = 0 And all_ok_bits(11) = 0 And all_ok_bits(12) = 0 And all_ok_bits(13) = 0 And all_ok_bits(14) = 0 And all_ok_bits(15) = 0 Then
                Successfully = True
            Else
                Successfully = False
            End If

        End If

        ' Closes the port on both the failure and the decode path before returning.
        interface_close_comport()

        Return all_ok_check

    End Function
    '--- serial number
    Function Import_Serialnumber_function(ByRef commando_antwort As Byte(), ByRef serial_number As String(), ByRef serialnumber_text As String, ByRef rückgabewert As Integer) As Integer
        ' Result codes: 0 success, 1 communication failure on the first read, 3 answer-group
        ' mismatch, and 2 failure of the second read through einlesen_und_prüfen_16bit. The same
        ' value is also written to rückgabewert.
        Dim funktionsrückgabe As Integer = 0
        Dim answer_byte(11) As Byte
        Dim command(10) As Byte
        Dim gegenmess_command_antwort As Integer

        MXI_mode("Slow Mode")

        ' Requests 32 answer bytes, read as eight 4-byte groups.
        command(0) = &H89
        command(1) = &HA5
        command(2) = &H81
        command(3) = &H8
        If interface_communication_cis(command, 4, answer_byte, False, commando_antwort, 32, False) Then
            funktionsrückgabe = 1

        Else
            ' The groups are checked with descending ids from 87 down to 80. With Or, all eight
            ' checks run, and one False gives code 3.
            If Prüfung_16bit_command_answer(commando_antwort(0), commando_antwort(1), commando_antwort(2), commando_antwort(3), 87) = False Or _
                Prüfung_16bit_command_answer(commando_antwort(4), commando_antwort(5), commando_antwort(6), commando_antwort(7), 86) = False Or _
                Prüfung_16bit_command_answer(commando_antwort(8), commando_antwort(9), commando_antwort(10), commando_antwort(11), 85) = False Or _
                Prüfung_16bit_command_answer(commando_antwort(12), commando_antwort(13), commando_antwort(14), commando_antwort(15), 84) = False Or _
                Prüfung_16bit_command_answer(commando_antwort(16), commando_antwort(17), commando_antwort(18), commando_antwort(19), 83) = False Or _
                Prüfung_16bit_command_answer(commando_antwort(20), commando_antwort(21), commando_antwort(22), commando_antwort(23), 82) = False Or _
                Prüfung_16bit_command_answer(commando_antwort(24), commando_antwort(25), commando_antwort(26), commando_antwort(27), 81) = False Or _
                Prüfung_16bit_command_answer(commando_antwort(28), commando_antwort(29), commando_antwort(30), commando_antwort(31), 80) = False Then
                funktionsrückgabe = 3

            Else

                'Serialnumber Aufbau:
                'fff 001 - 001 - 0101 0 - 010802 - 010813 - 01 - 02
                'fff 'model_number
                '001 'series
                '001 'software_version
                '0101 0 'manufacture_date
                '010802 'production_date
                '010813 'service_day
                '01 'service_hour
                '02 'reserved
                System.Threading.Thread.Sleep(1000)

                ' Two-byte buffer for the second read. Only indices 0 and 1 are used below.
                Dim serial_number_byte(2) As Byte
                ' The numeric arguments are passed through as they stand. A True result is handled
                ' as failure and returns 2 without writing serial_number or serialnumber_text.
                If einlesen_und_prüfen_16bit(&HCF, &HA5, &H80, &H4F, 600, 700, 0, gegenmess_command_antwort, serial_number_byte) Then
                    funktionsrückgabe = 2

                Else

                    ' serial_number must hold at least 18 entries. Entries 0 and 1 come from the
                    ' second read in swapped order, then entries 2 to 17 walk the first answer
                    ' backwards through bytes 3 and 2 of each group (31, 30, 27, 26 … 3, 2).
                    serial_number(0) = "" & zweistellig_anzeigen(Hex(serial_number_byte(1)))
                    serial_number(1) = "" & zweistellig_anzeigen(Hex(serial_number_byte(0)))
                    serial_number(2) = "" & zweistellig_anzeigen(Hex(commando_antwort(31)))
                    serial_number(3) = "" & zweistellig_anzeigen(Hex(commando_antwort(30)))
                    serial_number(4) = "" & zweistellig_anzeigen(Hex(commando_antwort(27)))
                    serial_number(5) = "" & zweistellig_anzeigen(Hex(commando_antwort(26)))
                    serial_number(6) = "" & zweistellig_anzeigen(Hex(commando_antwort(23)))
                    serial_number(7) = "" & zweistellig_anzeigen(Hex(commando_antwort(22)))
                    serial_number(8) = "" & zweistellig_anzeigen(Hex(commando_antwort(19)))
                    serial_number(9) = "" & zweistellig_anzeigen(Hex(commando_antwort(18)))
                    serial_number(10) = "" & zweistellig_anzeigen(Hex(commando_antwort(15)))
                    serial_number(11) = "" & zweistellig_anzeigen(Hex(commando_antwort(14)))
                    serial_number(12) = "" & zweistellig_anzeigen(Hex(commando_antwort(11)))
                    serial_number(13) = "" & zweistellig_anzeigen(Hex(commando_antwort(10)))
                    serial_number(14) = "" & zweistellig_anzeigen(Hex(commando_antwort(7)))
                    serial_number(15) = "" & zweistellig_anzeigen(Hex(commando_antwort(6)))
                    serial_number(16) = "" & zweistellig_anzeigen(Hex(commando_antwort(3)))
                    serial_number(17) = "" & zweistellig_anzeigen(Hex(commando_antwort(2)))


                    ' The text form uses the same sixteen answer bytes in forward order, from
                    ' bytes 2 and 3 up to 30 and 31, with separators between fields. It leaves out
                    ' the two bytes from the second read.
                    serialnumber_text = "" & zweistellig_anzeigen(Hex(commando_antwort(2))) & zweistellig_anzeigen(Hex(commando_antwort(3))) & " - " & zweistellig_anzeigen(Hex(commando_antwort(6))) & " - " & zweistellig_anzeigen(Hex(commando_antwort(7))) & " - " & zweistellig_anzeigen(Hex(commando_antwort(10))) & zweistellig_anzeigen(Hex(commando_antwort(11))) & "-" & zweistellig_anzeigen(Hex(commando_antwort(14))) & "-" & zweistellig_anzeigen(Hex(commando_antwort(15))) & " - " & zweistellig_anzeigen(Hex(commando_antwort(18))) & zweistellig_anzeigen(Hex(commando_antwort(19))) & " - " & zweistellig_anzeigen(Hex(commando_antwort(22))) & "." & zweistellig_anzeigen(Hex(commando_antwort(23))) & " - " & zweistellig_anzeigen(Hex(commando_antwort(26))) & "." & zweistellig_anzeigen(Hex(commando_antwort(27))) & " - " & zweistellig_anzeigen(Hex(commando_antwort(30))) & "." & zweistellig_anzeigen(Hex(commando_antwort(31)))


                    ' Copies answer indices 0 to 39 into the shared daten_bytes_serialnumber. Both
                    ' that array and commando_antwort must therefore have at least 40 elements,
                    ' although only 32 bytes were requested.
                    For i As Integer = 0 To 39
                        daten_bytes_serialnumber(i) = commando_antwort(i)

                    Next

                End If
            End If
        End If

        ' Reached on every code, so the port is closed whether the read succeeded or not.
        interface_close_comport()
        rückgabewert = funktionsrückgabe
        Return funktionsrückgabe
    End Function

    ''' <summary>
    ''' Writes ten hex strings to the device one byte at a time, after an opening command. Result
    ''' codes: 0 success, 1 an empty string among the first ten, 2 a string that is not a hex byte,
    ''' 3 a True return from MXI_mode, 4 failure of the opening command, and 5 failure while sending
    ''' a byte. serialnumber_strings must hold at least ten entries.
    ''' </summary>
    Function send_serialnumber_function(ByVal serialnumber_strings() As String, ByRef rückgabewert As Integer) As Integer

        Dim answer_byte(11) As Byte
        Dim antword_data_bytes(50) As Byte
        Dim command(10) As Byte


        ' Only the first ten entries are checked or sent. Any entries after index 9 are ignored.
        If serialnumber_strings(0) = "" Or serialnumber_strings(1) = "" Or serialnumber_strings(2) = "" Or serialnumber_strings(3) = "" Or serialnumber_strings(4) = "" Or serialnumber_strings(5) = "" Or serialnumber_strings(6) = "" Or serialnumber_strings(7) = "" Or serialnumber_strings(8) = "" Or serialnumber_strings(9) = "" Then
            send_serialnumber_function = 1

        Else

            Try
                ' Each parse overwrites command(3), so this block only validates. A string such as
                ' "1FF" parses to 511, which does not fit a Byte and throws; text such as "XZ"
                ' fails to convert; either way the result is code 2.
                command(3) = CLng("&H" & serialnumber_strings(0))
                command(3) = CLng("&H" & serialnumber_strings(1))
                command(3) = CLng("&H" & serialnumber_strings(2))
                command(3) = CLng("&H" & serialnumber_strings(3))
                command(3) = CLng("&H" & serialnumber_strings(4))
                command(3) = CLng("&H" & serialnumber_strings(5))
                command(3) = CLng("&H" & serialnumber_strings(6))
                command(3) = CLng("&H" & serialnumber_strings(7))
                command(3) = CLng("&H" & serialnumber_strings(8))
                command(3) = CLng("&H" & serialnumber_strings(9))


            Catch

                send_serialnumber_function = 2

            End Try

            ' The function's name variable starts at 0, so this is true only when neither the
            ' empty check nor the parse set a code.
            If send_serialnumber_function = 0 Then

                ' Returning here skips interface_close_comport and the reset of
                ' comport_already_open at the end.
                If MXI_mode("Slow Mode") Then
                    send_serialnumber_function = 3
                    rückgabewert = send_serialnumber_function
                    Return send_serialnumber_function

                End If
                ' The opening command expects no answer data bytes (count 0), so only the
                ' True/False result decides code 4.
                Dim command_26byte(11) As Byte

                command_26byte(0) = &HA8
                command_26byte(1) = &H57
                command_26byte(2) = &HDF
                command_26byte(3) = &H20

                If interface_communication_cis(command_26byte, 4, answer_byte, False, antword_data_bytes, 0, False) Then
                    send_serialnumber_function = 4

                Else

                    ' Waits 100 ms after the opening command and another 100 ms before each byte.
                    System.Threading.Thread.Sleep(100)
                    For i As Integer = 0 To 9


                        System.Threading.Thread.Sleep(100)
                        If i = 0 Then
                            ' command(1) becomes &H30 plus the loop index, the ASCII digits '0' to
                            ' '9'. For example, i = 3 sends &H33 together with the byte parsed
                            ' from serialnumber_strings(3).
                            command(1) = &H30
                        End If
                        If i = 1 Then
                            command(1) = &H31
                        End If
                        If i = 2 Then
                            command(1) = &H32
                        End If
                        If i = 3 Then
                            command(1) = &H33
                        End If
                        If i = 4 Then
                            command(1) = &H34
                        End If
                        If i = 5 Then
                            command(1) = &H35
                        End If
                        If i = 6 Then
                            command(1) = &H36
                        End If
                        If i = 7 Then
                            command(1) = &H37
                        End If
                        If i = 8 Then
                            command(1) = &H38
                        End If
                        If i = 9 Then
                            command(1) = &H39
                        End If

                        ' Re-parses the same string checked in the Try block, so it cannot throw
                        ' here. A value of "2A" gives 42.
                        command(3) = CLng("&H" & serialnumber_strings(i))

                        ' command(0) and command(2) are assigned only by these two calls. They
                        ' must run after command(1) and command(3) are set, and before the send.
                        invers_byte(command(1), command(0))
                        invers_byte(command(3), command(2))


                        If interface_communication_cis(command, 4, answer_byte, False, antword_data_bytes, 0, False) Then
                            ' The first failed byte stops the loop with code 5. The bytes sent
                            ' before it stay on the device, because nothing is rolled back.
                            send_serialnumber_function = 5

                            Exit For
                        End If

                    Next
                End If
            End If
        End If

        ' Runs for codes 0, 1, 2, 4 and 5, including the paths where no mode switch or send
        ' happened. It also clears comport_already_open.
        interface_close_comport()
        comport_already_open = False


        rückgabewert = send_serialnumber_function
        Return send_serialnumber_function
    End Function
End Module
