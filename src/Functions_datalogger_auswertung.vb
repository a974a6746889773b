''' <summary>
''' Turns raw controller data-logger bytes into display values, and saves and loads controller dumps
''' as semicolon-separated text files. The decode functions each take sixteen bytes and fill a ByRef
''' structure with scaled numbers, formatted strings and flag booleans; the day and month decoders
''' share one layout and differ only in how the Ah fields are scaled. The export functions write a
''' ten-line header and then sections, each made of a blank line, a title line and rows of 16
''' decimal bytes. The import functions read those files back by line position alone, so header
''' length, section order and row counts must match on both sides. The two battery functions read a
''' list file: one collects names until an "End" line, the other parses one numbered line into a
''' name and bytes.
''' </summary>
Module Functions_datalogger_auswertung

    ''' <summary>
    ''' Reads one 16-byte record; multi-byte fields are low byte first. The sulfation number is
    ''' bytes 4–5 divided by the day count in bytes 14–15, times 6.6. For example, 150 over 30 days
    ''' gives 33, shown as "33%". A day count of zero gives "00%".
    ''' </summary>
    Function datalogger_SOS_auswertung(ByVal datalogger_bytes_00 As Byte, _
                                  ByVal datalogger_bytes_01 As Byte, _
                                  ByVal datalogger_bytes_02 As Byte, _
                                  ByVal datalogger_bytes_03 As Byte, _
                                  ByVal datalogger_bytes_04 As Byte, _
                                  ByVal datalogger_bytes_05 As Byte, _
                                  ByVal datalogger_bytes_06 As Byte, _
                                  ByVal datalogger_bytes_07 As Byte, _
                                  ByVal datalogger_bytes_08 As Byte, _
                                  ByVal datalogger_bytes_09 As Byte, _
                                  ByVal datalogger_bytes_10 As Byte, _
                                  ByVal datalogger_bytes_11 As Byte, _
                                  ByVal datalogger_bytes_12 As Byte, _
                                  ByVal datalogger_bytes_13 As Byte, _
                                  ByVal datalogger_bytes_14 As Byte, _
                                  ByVal datalogger_bytes_15 As Byte, _
                                  ByRef datalogger_allgemein As Variablendefinition.datalogger_SOS_final)
        ' Built from bytes 6–9, low byte first, as an unsigned 32-bit value; a Long holds even
        ' 4294967295 without overflow. It ends up in SOS_05_Charge_Ah.
        Dim LVRtime_result As Long = 0
        Dim batt_ah_out As Long = 0


        'SOS in calulation von day datalogger

        'calculate the LVR time 
        LVRtime_result = CLng(datalogger_bytes_09) * 16777216 + CLng(datalogger_bytes_08) * 65536 + CLng(datalogger_bytes_07) * 256 + CLng(datalogger_bytes_06) * 1
        batt_ah_out = CLng(datalogger_bytes_13) * 16777216 + CLng(datalogger_bytes_12) * 65536 + CLng(datalogger_bytes_11) * 256 + CLng(datalogger_bytes_10) * 1


        'SOS from history - 0
        datalogger_allgemein.SOS_01_Number_of_LVD = datalogger_bytes_01 * 256 + datalogger_bytes_00

        'SOS from History - 1
        datalogger_allgemein.SOS_02_Number_of_months_without_full_charged_battery = datalogger_bytes_02

        'SOS from History - 2
        datalogger_allgemein.SOS_03_reserved = datalogger_bytes_03

        'SOS from History - 3
        If datalogger_bytes_15 * 256 + datalogger_bytes_14 > 0 Then
            ' Byte times 256 is evaluated as Integer, so 255·256 + 255 cannot overflow, and "/"
            ' yields a Double that "00" rounds. For example, 7 over 30 days gives 1.54, shown as
            ' "02%". Results of 100 or more simply show three digits.
            datalogger_allgemein.SOS_04_sulfation_control_number = ((datalogger_bytes_05 * 256 + datalogger_bytes_04) / (datalogger_bytes_15 * 256 + datalogger_bytes_14) * 6.6).ToString("00") & "%"
        Else
            datalogger_allgemein.SOS_04_sulfation_control_number = "00%"
        End If

        'SOS from History - 4
        If LVRtime_result > 0 Then
            ' Sums of unsigned bytes are never negative, so the Else branch runs only for zero and
            ' stores the same 0 the division would. A raw value of 12345 gives 123.45.
            datalogger_allgemein.SOS_05_Charge_Ah = LVRtime_result / 100
        Else
            datalogger_allgemein.SOS_05_Charge_Ah = 0
        End If

        'SOS from History - 5 
        If batt_ah_out > 0 Then
            ' Same scaling as the charge value: hundredths, so a raw 10000 gives 100.
            datalogger_allgemein.SOS_06_Load_Ah = batt_ah_out / 100
        Else
            datalogger_allgemein.SOS_06_Load_Ah = 0
        End If

        'SOS from History - 6
        datalogger_allgemein.SOS_07_Number_of_days = datalogger_bytes_15 * 256 + datalogger_bytes_14

    End Function

    ''' <summary>
    ''' Decodes one 16-byte day record. The parameters are numbered from 1, unlike the 0-based names
    ''' in the SOS decoder. Every field of datalog_struct is written as a formatted string or a
    ''' Boolean. The function reads the shared datalogger_CISMPPT_row_bytes entries 56 and 57, so
    ''' that array must be filled before it is called.
    ''' </summary>
    Function datalogger_auswertung_final_days(ByVal databyte_01 As Byte, _
                                             ByVal databyte_02 As Byte, _
                                             ByVal databyte_03 As Byte, _
                                             ByVal databyte_04 As Byte, _
                                             ByVal databyte_05 As Byte, _
                                             ByVal databyte_06 As Byte, _
                                             ByVal databyte_07 As Byte, _
                                             ByVal databyte_08 As Byte, _
                                             ByVal databyte_09 As Byte, _
                                             ByVal databyte_10 As Byte, _
                                             ByVal databyte_11 As Byte, _
                                             ByVal databyte_12 As Byte, _
                                             ByVal databyte_13 As Byte, _
                                             ByVal databyte_14 As Byte, _
                                             ByVal databyte_15 As Byte, _
                                             ByVal databyte_16 As Byte, _
                                             ByRef datalog_struct As Variablendefinition.datalogger_final)
        'Datalogger

        datalog_struct.umax = (9 + databyte_01 * 0.1).ToString("0.00")
        ' The stored byte is an offset in tenths above 9, so byte 35 gives 12.50 and the range
        ' runs from 9.00 (byte 0) to 34.50 (byte 255).
        datalog_struct.umin = (9 + databyte_02 * 0.1).ToString("0.00")
        ' Two bytes, low byte first, in hundredths: bytes 3 = 232 and 4 = 3 give 1000, shown as
        ' "10.00". The month decoder shows the same bytes unscaled.
        datalog_struct.Ahin = ((databyte_04 * 256 + databyte_03) / 100).ToString("0.00")
        datalog_struct.Ahout = ((databyte_06 * 256 + databyte_05) / 100).ToString("0.00")
        ' This field and the next three use half steps: byte 45 gives 22.5, shown as "22.50".
        datalog_struct.umaxmodul = (databyte_07 * 0.5).ToString("0.00")
        datalog_struct.uminmodul = (databyte_08 * 0.5).ToString("0.00")
        datalog_struct.imaxload = (databyte_09 * 0.5).ToString("0.00")
        datalog_struct.imaxcharge = (databyte_10 * 0.5).ToString("0.00")

        ' Dim (8) gives upper bound 8, that is nine elements. Only elements 0–7 are read below,
        ' with element k used as bit k (weight 1, 2, 4, 8 within each nibble).
        Dim sun_support_bin(8) As Integer
        Dim state_support_bin(8) As Integer
        ' Used only as the temporary for the byte swap further down.
        Dim sun_support_dez As Byte

        ' Byte 11 packs two 4-bit levels. The upper nibble (elements 4–7) becomes ALC and the
        ' lower nibble (elements 0–3) becomes SOC.
        dez_in_bin(databyte_11, sun_support_bin)
        ' Multiplying a nibble by 6.6666 maps 0–15 onto about 0–100. For example, 15 gives 99.999,
        ' shown as "100", and 9 gives 59.9994, shown as "60". For byte 0x9F, ALC is "60" and SOC
        ' is "100".
        datalog_struct.ALC = ((sun_support_bin(4) * 1 + sun_support_bin(5) * 2 + sun_support_bin(6) * 4 + sun_support_bin(7) * 8) * 6.6666).ToString("00")
        datalog_struct.SOC = ((sun_support_bin(0) * 1 + sun_support_bin(1) * 2 + sun_support_bin(2) * 4 + sun_support_bin(3) * 8) * 6.6666).ToString("00")
        ' The byte holds a signed two's-complement value. Below 128 it is shown with an explicit
        ' sign, so 25 gives "+25" and 0 gives "+0".
        If databyte_12 < 128 Then
            datalog_struct.Tempextmax = databyte_12.ToString("+0")
        Else
            ' At 128 and above, subtracting 256 recovers the negative value, so byte 251 gives -5,
            ' shown as "-5".
            datalog_struct.Tempextmax = (databyte_12 - 256).ToString("0")
        End If
        If databyte_13 < 128 Then
            datalog_struct.Tempextmin = databyte_13.ToString("+0")
        Else
            datalog_struct.Tempextmin = (databyte_13 - 256).ToString("0")
        End If

        ' The count is in sixths, shown to one decimal: byte 63 gives 10.5.
        datalog_struct.Nachtlenghts = (databyte_14 / 6).ToString("0.0")

        'xyz - change sequence for old save_format_version
        If (Not (datalogger_CISMPPT_row_bytes(56) = 18 Or datalogger_CISMPPT_row_bytes(56) = 19)) And datalogger_CISMPPT_row_bytes(57) = 0 Then
            ' The swap applies unless entry 56 is 18 or 19, and only when entry 57 is 0. Both
            ' bytes are ByVal copies, so the caller's values stay unchanged. After the swap, the
            ' status flags below come from the original byte 16, and the last flag comes from bit
            ' 0 of the original byte 15.
            sun_support_dez = databyte_15
            databyte_15 = databyte_16
            databyte_16 = sun_support_dez
        End If

        ' From here on, databyte_15 is the status byte, swapped or not.
        dez_in_bin(databyte_15, state_support_bin)

        ' Stores the whole status byte as two hex digits: 0x05 gives "05", and the checks below
        ' then set state_00 and state_02 only.
        datalog_struct.state = databyte_15.ToString("X2")
        If state_support_bin(0) = 1 Then
            datalog_struct.state_00_Lastabschaltung = True
        Else
            datalog_struct.state_00_Lastabschaltung = False
        End If
        If state_support_bin(1) = 1 Then
            datalog_struct.state_01_Vollladung = True
        Else
            datalog_struct.state_01_Vollladung = False
        End If
        If state_support_bin(2) = 1 Then
            datalog_struct.state_02_Modulüberstrom = True
        Else
            datalog_struct.state_02_Modulüberstrom = False
        End If
        If state_support_bin(3) = 1 Then
            datalog_struct.state_03_Lastüberstrom = True
        Else
            datalog_struct.state_03_Lastüberstrom = False
        End If
        If state_support_bin(4) = 1 Then
            datalog_struct.state_04_Überspannung = True
        Else
            datalog_struct.state_04_Überspannung = False
        End If
        ' Bit 5 is never read. Bits 6 and 7 feed state_05 and state_06, so these flag numbers are
        ' one lower than their bit numbers.
        If state_support_bin(6) = 1 Then
            datalog_struct.state_05_Übertemperturmodulabschaltung = True
        Else
            datalog_struct.state_05_Übertemperturmodulabschaltung = False
        End If
        If state_support_bin(7) = 1 Then
            datalog_struct.state_06_Übertemperaturlastabschaltung = True
        Else
            datalog_struct.state_06_Übertemperaturlastabschaltung = False
        End If
        ' This flag comes from bit 0 of the other byte, not from state_support_bin. An odd
        ' databyte_16 sets it.
        If (databyte_16 And 1) = 1 Then
            datalog_struct.state_07_Übertemperaturmodulreduzierung = True
        Else
            datalog_struct.state_07_Übertemperaturmodulreduzierung = False
        End If

    End Function


    ''' <summary>
    ''' Decodes a month record with the same byte layout and the same status swap as the day
    ''' decoder. The only difference is that both Ah fields are shown as whole raw counts instead of
    ''' hundredths.
    ''' </summary>
    Function datalogger_auswertung_final_months(ByVal databyte_01 As Byte, _
                                               ByVal databyte_02 As Byte, _
                                               ByVal databyte_03 As Byte, _
                                               ByVal databyte_04 As Byte, _
                                               ByVal databyte_05 As Byte, _
                                               ByVal databyte_06 As Byte, _
                                               ByVal databyte_07 As Byte, _
                                               ByVal databyte_08 As Byte, _
                                               ByVal databyte_09 As Byte, _
                                               ByVal databyte_10 As Byte, _
                                               ByVal databyte_11 As Byte, _
                                               ByVal databyte_12 As Byte, _
                                               ByVal databyte_13 As Byte, _
                                               ByVal databyte_14 As Byte, _
                                               ByVal databyte_15 As Byte, _
                                               ByVal databyte_16 As Byte, _
                                               ByRef datalog_struct As Variablendefinition.datalogger_final)
        'Month
        datalog_struct.umax = (9 + databyte_01 * 0.1).ToString("0.00")
        datalog_struct.umin = (9 + databyte_02 * 0.1).ToString("0.00")
        ' No division by 100 here: bytes 3 = 232 and 4 = 3 give "1000", where the day decoder
        ' shows "10.00".
        datalog_struct.Ahin = (databyte_04 * 256 + databyte_03).ToString("0")
        datalog_struct.Ahout = (databyte_06 * 256 + databyte_05).ToString("0")
        datalog_struct.umaxmodul = (databyte_07 * 0.5).ToString("0.00")
        datalog_struct.uminmodul = (databyte_08 * 0.5).ToString("0.00")
        datalog_struct.imaxload = (databyte_09 * 0.5).ToString("0.00")
        datalog_struct.imaxcharge = (databyte_10 * 0.5).ToString("0.00")


        Dim sun_support_bin(8) As Integer
        Dim state_support_bin(8) As Integer
        Dim sun_support_dez As Byte

        ' Same nibble split as the day decoder: upper nibble to ALC, lower nibble to SOC, each
        ' scaled by 6.6666.
        dez_in_bin(databyte_11, sun_support_bin)

        datalog_struct.ALC = ((sun_support_bin(4) * 1 + sun_support_bin(5) * 2 + sun_support_bin(6) * 4 + sun_support_bin(7) * 8) * 6.6666).ToString("00")
        datalog_struct.SOC = ((sun_support_bin(0) * 1 + sun_support_bin(1) * 2 + sun_support_bin(2) * 4 + sun_support_bin(3) * 8) * 6.6666).ToString("00")

        If databyte_12 < 128 Then
            datalog_struct.Tempextmax = databyte_12.ToString("+0")
        Else
            datalog_struct.Tempextmax = (databyte_12 - 256).ToString("0")
        End If
        If databyte_13 < 128 Then
            datalog_struct.Tempextmin = databyte_13.ToString("+0")
        Else
            datalog_struct.Tempextmin = (databyte_13 - 256).ToString("0")
        End If

        datalog_struct.Nachtlenghts = (databyte_14 / 6).ToString("0.0")

        'xyz - change sequence for old save_format_version
        If (Not (datalogger_CISMPPT_row_bytes(56) = 18 Or datalogger_CISMPPT_row_bytes(56) = 19)) And datalogger_CISMPPT_row_bytes(57) = 0 Then
            ' Same old-format swap rule as the day decoder, again acting only on the local copies.
            sun_support_dez = databyte_15
            databyte_15 = databyte_16
            databyte_16 = sun_support_dez
        End If

        dez_in_bin(databyte_15, state_support_bin)

        datalog_struct.state = databyte_15.ToString("X2")
        If state_support_bin(0) = 1 Then
            datalog_struct.state_00_Lastabschaltung = True
        Else
            datalog_struct.state_00_Lastabschaltung = False
        End If
        If state_support_bin(1) = 1 Then
            datalog_struct.state_01_Vollladung = True
        Else
            datalog_struct.state_01_Vollladung = False
        End If
        If state_support_bin(2) = 1 Then
            datalog_struct.state_02_Modulüberstrom = True
        Else
            datalog_struct.state_02_Modulüberstrom = False
        End If
        If state_support_bin(3) = 1 Then
            datalog_struct.state_03_Lastüberstrom = True
        Else
            datalog_struct.state_03_Lastüberstrom = False
        End If
        If state_support_bin(4) = 1 Then
            datalog_struct.state_04_Überspannung = True
        Else
            datalog_struct.state_04_Überspannung = False
        End If
        If state_support_bin(6) = 1 Then
            datalog_struct.state_05_Übertemperturmodulabschaltung = True
        Else
            datalog_struct.state_05_Übertemperturmodulabschaltung = False
        End If
        If state_support_bin(7) = 1 Then
            datalog_struct.state_06_Übertemperaturlastabschaltung = True
        Else
            datalog_struct.state_06_Übertemperaturlastabschaltung = False
        End If
        ' As in the day decoder, this flag uses bit 0 of the second status byte.
        If (databyte_16 And 1) = 1 Then
            datalog_struct.state_07_Übertemperaturmodulreduzierung = True
        Else
            datalog_struct.state_07_Übertemperaturmodulreduzierung = False
        End If

    End Function


    ''' <summary>
    ''' Writes the full dump in the layout that maincall_textfile_datalogger reads back line by
    ''' line. Each section is a blank line, a title and rows of 16 decimal byte values, each value
    ''' followed by ";". The loops read whole rows past their bounds: the status array needs 80
    ''' elements, the serial number 48, the RAM 272 and the settings 32.
    ''' </summary>
    Public Function mainexport_textfile_datalogger(ByVal Pfad_filename As String, _
                                                   ByVal datalogger_row_bytes() As Byte _
                                                   ) As String

        Dim i As Integer
        Dim st As IO.StreamWriter
        Dim fs As IO.FileStream

        i = 0
        ' Create empties an existing file, so no old tail stays after the new content.
        fs = New System.IO.FileStream(Pfad_filename, System.IO.FileMode.Create, System.IO.FileAccess.Write)
        ' The StreamWriter owns the FileStream; closing the writer at the end also flushes and
        ' closes the file.
        st = New System.IO.StreamWriter(fs)

        ' The reader throws away the first two lines and takes the third as the format version.
        ' Seven padding lines follow, and the reader skips exactly seven, so adding or removing
        ' header lines breaks import.
        st.WriteLine("CYMERO Data logger") 'aktuell 130329, 13:09
        st.WriteLine("Save Format Version:")
        ' The import side converts this string to a number; "0002" is 2. That is not below 2, so
        ' all six sections are read back.
        st.WriteLine("0002")
        st.WriteLine(" ")
        st.WriteLine(" ")
        st.WriteLine(" ")
        st.WriteLine(" ")
        st.WriteLine(" ")
        st.WriteLine(" ")
        st.WriteLine(" ")

        'spsichern der datenlogger container
        i = 0
        st.WriteLine("")
        st.WriteLine("Data logger CIS-MPPT")
        ' 960 bytes give 60 rows, i = 0, 16, …, 944. A Byte joined with & turns into its decimal
        ' text, so a row reads like "0;255;…;".
        Do While i < 960
            st.WriteLine(datalogger_row_bytes(i + 0) & ";" & datalogger_row_bytes(i + 1) & ";" & datalogger_row_bytes(i + 2) & ";" & datalogger_row_bytes(i + 3) & ";" & datalogger_row_bytes(i + 4) & ";" & datalogger_row_bytes(i + 5) & ";" & datalogger_row_bytes(i + 6) & ";" & datalogger_row_bytes(i + 7) & ";" & datalogger_row_bytes(i + 8) & ";" & datalogger_row_bytes(i + 9) & ";" & datalogger_row_bytes(i + 10) & ";" & datalogger_row_bytes(i + 11) & ";" & datalogger_row_bytes(i + 12) & ";" & datalogger_row_bytes(i + 13) & ";" & datalogger_row_bytes(i + 14) & ";" & datalogger_row_bytes(i + 15) & ";")
            i = i + 16
        Loop

        'spsichern der daten_bytes_individualtext
        i = 0
        st.WriteLine("")
        st.WriteLine("Individualtext CIS-MPPT")
        ' 64 bytes give exactly 4 rows.
        Do While i < 64
            st.WriteLine(individualtext_row_bytes(i + 0) & ";" & individualtext_row_bytes(i + 1) & ";" & individualtext_row_bytes(i + 2) & ";" & individualtext_row_bytes(i + 3) & ";" & individualtext_row_bytes(i + 4) & ";" & individualtext_row_bytes(i + 5) & ";" & individualtext_row_bytes(i + 6) & ";" & individualtext_row_bytes(i + 7) & ";" & individualtext_row_bytes(i + 8) & ";" & individualtext_row_bytes(i + 9) & ";" & individualtext_row_bytes(i + 10) & ";" & individualtext_row_bytes(i + 11) & ";" & individualtext_row_bytes(i + 12) & ";" & individualtext_row_bytes(i + 13) & ";" & individualtext_row_bytes(i + 14) & ";" & individualtext_row_bytes(i + 15) & ";")
            i = i + 16
        Loop

        'spsichern der state
        i = 0
        st.WriteLine("")
        st.WriteLine("Status of the controller")
        ' The bound 65 still starts a row at i = 64, so 5 rows are written, reaching index 79. The
        ' reader uses the same bound and reads 5 lines.
        Do While i < 65
            st.WriteLine(daten_bytes_status(i + 0) & ";" & daten_bytes_status(i + 1) & ";" & daten_bytes_status(i + 2) & ";" & daten_bytes_status(i + 3) & ";" & daten_bytes_status(i + 4) & ";" & daten_bytes_status(i + 5) & ";" & daten_bytes_status(i + 6) & ";" & daten_bytes_status(i + 7) & ";" & daten_bytes_status(i + 8) & ";" & daten_bytes_status(i + 9) & ";" & daten_bytes_status(i + 10) & ";" & daten_bytes_status(i + 11) & ";" & daten_bytes_status(i + 12) & ";" & daten_bytes_status(i + 13) & ";" & daten_bytes_status(i + 14) & ";" & daten_bytes_status(i + 15) & ";")
            i = i + 16
        Loop

        'speichern der seriennummer
        i = 0
        st.WriteLine("")
        st.WriteLine("Serialnumber")
        ' Rows start at 0, 16 and 32, so 3 rows cover indices 0–47.
        Do While i < 40
            st.WriteLine(daten_bytes_serialnumber(i + 0) & ";" & daten_bytes_serialnumber(i + 1) & ";" & daten_bytes_serialnumber(i + 2) & ";" & daten_bytes_serialnumber(i + 3) & ";" & daten_bytes_serialnumber(i + 4) & ";" & daten_bytes_serialnumber(i + 5) & ";" & daten_bytes_serialnumber(i + 6) & ";" & daten_bytes_serialnumber(i + 7) & ";" & daten_bytes_serialnumber(i + 8) & ";" & daten_bytes_serialnumber(i + 9) & ";" & daten_bytes_serialnumber(i + 10) & ";" & daten_bytes_serialnumber(i + 11) & ";" & daten_bytes_serialnumber(i + 12) & ";" & daten_bytes_serialnumber(i + 13) & ";" & daten_bytes_serialnumber(i + 14) & ";" & daten_bytes_serialnumber(i + 15) & ";")
            i = i + 16
        Loop

        'Speichern der controller einstellungen
        i = 0
        st.WriteLine("")
        st.WriteLine("RAM of the controller")
        ' Rows start at 0, 16, …, 256, so 17 rows reach index 271.
        Do While i < 270
            st.WriteLine(daten_bytes_controller_ram(i + 0) & ";" & daten_bytes_controller_ram(i + 1) & ";" & daten_bytes_controller_ram(i + 2) & ";" & daten_bytes_controller_ram(i + 3) & ";" & daten_bytes_controller_ram(i + 4) & ";" & daten_bytes_controller_ram(i + 5) & ";" & daten_bytes_controller_ram(i + 6) & ";" & daten_bytes_controller_ram(i + 7) & ";" & daten_bytes_controller_ram(i + 8) & ";" & daten_bytes_controller_ram(i + 9) & ";" & daten_bytes_controller_ram(i + 10) & ";" & daten_bytes_controller_ram(i + 11) & ";" & daten_bytes_controller_ram(i + 12) & ";" & daten_bytes_controller_ram(i + 13) & ";" & daten_bytes_controller_ram(i + 14) & ";" & daten_bytes_controller_ram(i + 15) & ";")
            i = i + 16
        Loop

        i = 0
        st.WriteLine("")
        st.WriteLine("Settings of the controller (when you import data logger values)")
        ' Rows start at 0 and 16, so 2 rows cover indices 0–31.
        Do While i < 31
            st.WriteLine(daten_bytes_settings_datalogger(i + 0) & ";" & daten_bytes_settings_datalogger(i + 1) & ";" & daten_bytes_settings_datalogger(i + 2) & ";" & daten_bytes_settings_datalogger(i + 3) & ";" & daten_bytes_settings_datalogger(i + 4) & ";" & daten_bytes_settings_datalogger(i + 5) & ";" & daten_bytes_settings_datalogger(i + 6) & ";" & daten_bytes_settings_datalogger(i + 7) & ";" & daten_bytes_settings_datalogger(i + 8) & ";" & daten_bytes_settings_datalogger(i + 9) & ";" & daten_bytes_settings_datalogger(i + 10) & ";" & daten_bytes_settings_datalogger(i + 11) & ";" & daten_bytes_settings_datalogger(i + 12) & ";" & daten_bytes_settings_datalogger(i + 13) & ";" & daten_bytes_settings_datalogger(i + 14) & ";" & daten_bytes_settings_datalogger(i + 15) & ";")
            i = i + 16
        Loop

        ' Close flushes the buffered text; without it the file could end up truncated.
        st.Close()
  
    End Function

    ''' <summary>
    ''' Writes a settings-only file with the same ten-line header, followed by the expert flag, the
    ''' controller type, four free-text lines and the RAM and settings blocks.
    ''' maincall_textfile_settings reads it back by position, so the two must change together.
    ''' </summary>
    Public Function mainexport_textfile_settings(ByVal Pfad_filename As String, _
                                                ByVal daten_bytes_controller_ram_() As Byte, _
                                                ByVal daten_bytes_settings_() As Byte, _
                                                ByVal expert_modus_ As Boolean, _
                                                ByVal Controller_typ_ As String) As String

        Dim i As Integer
        Dim st As IO.StreamWriter
        Dim fs As IO.FileStream

        i = 0
        fs = New System.IO.FileStream(Pfad_filename, System.IO.FileMode.Create, System.IO.FileAccess.Write)
        st = New System.IO.StreamWriter(fs)

        st.WriteLine("CYMERO only Settings") 'aktuell 130329, 13:09
        st.WriteLine("Save Format Version:")
        st.WriteLine("0002")
        st.WriteLine(" ")
        st.WriteLine(" ")
        st.WriteLine(" ")
        st.WriteLine(" ")
        st.WriteLine(" ")
        st.WriteLine(" ")
        st.WriteLine(" ")

        'expert_modus_
        st.WriteLine("")
        st.WriteLine("Expert mode")
        ' A Boolean is written as "True" or "False". The reader assigns that text straight to a
        ' Boolean, which relies on this spelling.
        st.WriteLine(expert_modus_)


        st.WriteLine("")
        st.WriteLine("Controller type")
        ' The type string has to stay on one line; an embedded line break would shift every later
        ' section on import.
        st.WriteLine(Controller_typ_)

        st.WriteLine("")
        st.WriteLine("Controller type")
        ' These four lines sit under a second "Controller type" title, and the reader takes them
        ' in this same order. Texts that contain line breaks would push the RAM rows out of place.
        st.WriteLine(TextBox_System_customer_print_text_text)
        st.WriteLine(TextBox_System_controller_print_text_text)
        st.WriteLine(TextBox_System_comments_print_text_text)
        st.WriteLine(TextBox_System_comments_print_text_2_text)

        'Speichern der controller einstellungen
        i = 0
        st.WriteLine("")
        st.WriteLine("RAM of the controller")
        ' Same 17-row, 272-element rule as in the full dump.
        Do While i < 270
            st.WriteLine(daten_bytes_controller_ram_(i + 0) & ";" & daten_bytes_controller_ram_(i + 1) & ";" & daten_bytes_controller_ram_(i + 2) & ";" & daten_bytes_controller_ram_(i + 3) & ";" & daten_bytes_controller_ram_(i + 4) & ";" & daten_bytes_controller_ram_(i + 5) & ";" & daten_bytes_controller_ram_(i + 6) & ";" & daten_bytes_controller_ram_(i + 7) & ";" & daten_bytes_controller_ram_(i + 8) & ";" & daten_bytes_controller_ram_(i + 9) & ";" & daten_bytes_controller_ram_(i + 10) & ";" & daten_bytes_controller_ram_(i + 11) & ";" & daten_bytes_controller_ram_(i + 12) & ";" & daten_bytes_controller_ram_(i + 13) & ";" & daten_bytes_controller_ram_(i + 14) & ";" & daten_bytes_controller_ram_(i + 15) & ";")
            i = i + 16
        Loop

        i = 0
        st.WriteLine("")
        st.WriteLine("Settings of the controller")
        ' Two rows, so daten_bytes_settings_ needs 32 elements.
        Do While i < 31
            st.WriteLine(daten_bytes_settings_(i + 0) & ";" & daten_bytes_settings_(i + 1) & ";" & daten_bytes_settings_(i + 2) & ";" & daten_bytes_settings_(i + 3) & ";" & daten_bytes_settings_(i + 4) & ";" & daten_bytes_settings_(i + 5) & ";" & daten_bytes_settings_(i + 6) & ";" & daten_bytes_settings_(i + 7) & ";" & daten_bytes_settings_(i + 8) & ";" & daten_bytes_settings_(i + 9) & ";" & daten_bytes_settings_(i + 10) & ";" & daten_bytes_settings_(i + 11) & ";" & daten_bytes_settings_(i + 12) & ";" & daten_bytes_settings_(i + 13) & ";" & daten_bytes_settings_(i + 14) & ";" & daten_bytes_settings_(i + 15) & ";")
            i = i + 16
        Loop

        st.Close()
  
    End Function

    ''' <summary>
    ''' Reads back a file from mainexport_textfile_datalogger into the caller's arrays. A missing
    ''' file leaves every array as it was. Title lines are read but never checked; only their
    ''' positions matter.
    ''' </summary>
    Public Function maincall_textfile_datalogger(ByVal Pfad_filename As String, _
                                                 ByRef datalogger_row_bytes_() As Byte, _
                                                 ByRef individualtext_row_bytes_() As Byte, _
                                                 ByRef daten_bytes_status_() As Byte, _
                                                 ByRef daten_bytes_serialnumber_() As Byte, _
                                                 ByRef daten_bytes_controller_ram_() As Byte, _
                                                 ByRef daten_bytes_settings_datalogger_() As Byte) As String

        Dim i As Integer
        Dim st As IO.StreamReader
        Dim fs As IO.FileStream
        Dim x As String
        Dim save_format_version As String
        Dim dummy As String


        ' The file is opened only if it exists. Otherwise the function returns without touching
        ' any ByRef array.
        If IO.File.Exists(Pfad_filename) Then
            fs = New System.IO.FileStream(Pfad_filename, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            st = New System.IO.StreamReader(fs)

            dummy = st.ReadLine 'CYMERO Data logger 
            dummy = st.ReadLine 'Save Format Version: 
            ' Compared below with the number 2, so VB converts this text to a number. "0001" reads
            ' only the data-logger block, "0002" reads all six blocks, and text that is not a
            ' number makes that comparison throw.
            save_format_version = st.ReadLine '0002 

            st.ReadLine()
            st.ReadLine()
            st.ReadLine()
            st.ReadLine()
            st.ReadLine()
            st.ReadLine()
            st.ReadLine()

            'spsichern der datenlogger container
            st.ReadLine()
            ' The row loop passes offset i, which grows by 16 per line, so row n goes to offset
            ' 16·n, the same layout the writer used.
            st.ReadLine() 'Data logger CIS-MPPT 
            i = 0
            Do While i < 960
                x = st.ReadLine()
                semmikolon_separiert_bytes(16, x, i, datalogger_row_bytes_)
                i = i + 16
            Loop

            'spsichern der daten_bytes_individualtext
            If save_format_version < 2 Then

            Else
                ' Version 2 and above: the remaining five sections are read in the writer's order,
                ' each after skipping its blank line and title line.
                st.ReadLine()
                st.ReadLine() 'Individualtext CIS-MPPT 
                i = 0
                Do While i < 64
                    x = st.ReadLine()
                    semmikolon_separiert_bytes(16, x, i, individualtext_row_bytes_)
                    i = i + 16
                Loop

                'spsichern der state
                st.ReadLine()
                st.ReadLine() 'Status of the controller 
                i = 0
                ' Five lines, matching the five status rows the writer produces with the same
                ' bound of 65.
                Do While i < 65
                    x = st.ReadLine()
                    semmikolon_separiert_bytes(16, x, i, daten_bytes_status_)
                    i = i + 16
                Loop

                'speichern der seriennummer
                st.ReadLine()
                st.ReadLine() 'Serialnumber 
                i = 0
                Do While i < 40
                    x = st.ReadLine()
                    semmikolon_separiert_bytes(16, x, i, daten_bytes_serialnumber_)
                    i = i + 16
                Loop

                'Speichern der controller einstellungen
                st.ReadLine()
                st.ReadLine() 'RAM of the controller 
                i = 0
                ' Seventeen lines, matching the writer's RAM rows.
                Do While i < 270
                    x = st.ReadLine()
                    semmikolon_separiert_bytes(16, x, i, daten_bytes_controller_ram_)
                    i = i + 16
                Loop

                'neu only datalogger save_format 1.3

                st.ReadLine()
                ' The writer's title for this section differs from this note, but the text is
                ' never compared, only skipped.
                st.ReadLine() 'settings and chargemode of datalogger 
                i = 0
                Do While i < 31
                    x = st.ReadLine()
                    semmikolon_separiert_bytes(16, x, i, daten_bytes_settings_datalogger_)
                    i = i + 16
                Loop
            End If

            st.Close()
        End If
  
    End Function

    ''' <summary>
    ''' Reads back a file from mainexport_textfile_settings by line position. It fills the ByRef
    ''' expert flag, the controller type, the four shared print-text values and the RAM and settings
    ''' arrays. A missing file changes nothing.
    ''' </summary>
    Public Function maincall_textfile_settings(ByVal Pfad_filename As String, _
                                                 ByRef expert_mode_ As Boolean, _
                                                 ByRef Controller_typ_ As String, _
                                                 ByRef daten_bytes_controller_ram_() As Byte, _
                                                 ByRef daten_bytes_settings_() As Byte) As String

        Dim i As Integer
        Dim st As IO.StreamReader
        Dim fs As IO.FileStream
        Dim x As String
        Dim save_format_version As String
        Dim dummy As String


        If IO.File.Exists(Pfad_filename) Then
            fs = New System.IO.FileStream(Pfad_filename, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            st = New System.IO.StreamReader(fs)

            dummy = st.ReadLine
            dummy = st.ReadLine
            save_format_version = st.ReadLine

            st.ReadLine()
            st.ReadLine()
            st.ReadLine()
            st.ReadLine()
            st.ReadLine()
            st.ReadLine()
            st.ReadLine()

            'expert_mode_
            st.ReadLine()
            st.ReadLine() 'Expert mode 
            ' The line is converted to Boolean on assignment. "True" and "False" work; other text
            ' makes the conversion throw.
            expert_mode_ = st.ReadLine()

            'Controller_typ_
            st.ReadLine()
            st.ReadLine() 'Controller type 
            ' The controller type is taken as the exact line text.
            Controller_typ_ = st.ReadLine()


            'neu only datalogger save_format 1.3
            st.ReadLine()
            st.ReadLine() 'Controller type 
            ' These four lines correspond, in order, to the four texts the settings export writes.
            TextBox_System_customer_print_text_text = st.ReadLine()
            TextBox_System_controller_print_text_text = st.ReadLine()
            TextBox_System_comments_print_text_text = st.ReadLine()
            TextBox_System_comments_print_text_2_text = st.ReadLine()

            'Speichern der controller einstellungen
            st.ReadLine()
            st.ReadLine() 'RAM of the controller 
            i = 0
            ' Seventeen rows, as in the export, filling 272 bytes.
            Do While i < 270
                x = st.ReadLine()
                semmikolon_separiert_bytes(16, x, i, daten_bytes_controller_ram_)
                i = i + 16
            Loop

            st.ReadLine()
            st.ReadLine() 'settings 
            i = 0
            Do While i < 31
                x = st.ReadLine()
                semmikolon_separiert_bytes(16, x, i, daten_bytes_settings_)
                i = i + 16
            Loop

            st.Close()
        End If
  
    End Function


    ''' <summary>
    ''' Reads one battery entry from a list file. It skips a ten-line header, then moves forward to
    ''' the requested entry and hands that single line to semmikolon_separiert_text_and_bytes with
    ''' count 32, filling battery_name and daten_bytes_settings_.
    ''' </summary>
    Public Function maincall_textfile_settings_battery(ByVal Pfad_filename As String, _
                                                      ByVal linenumber As String, _
                                                      ByRef battery_name As String, _
                                                      ByRef daten_bytes_settings_() As Byte) As String

        ' Starting at 1 makes linenumber 1-based: "1" skips nothing and reads the first line after
        ' the header, and "3" skips two lines first.
        Dim i As Integer = 1
        Dim st As IO.StreamReader
        Dim fs As IO.FileStream
        Dim x As String
        Dim dummy As String


        If IO.File.Exists(Pfad_filename) Then
            fs = New System.IO.FileStream(Pfad_filename, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            st = New System.IO.StreamReader(fs)

            dummy = st.ReadLine
            dummy = st.ReadLine
            st.ReadLine()
            st.ReadLine()
            st.ReadLine()
            st.ReadLine()
            st.ReadLine()
            st.ReadLine()
            st.ReadLine()
            st.ReadLine()

            ' linenumber is text, so it is converted to a number for each comparison. It must be a
            ' whole number of 1 or more.
            Do While i <> linenumber
                st.ReadLine()
                i = i + 1
            Loop
            ' Reset to 0 so the parser gets offset 0 for the single entry.
            i = 0
            x = st.ReadLine()
            ' The parser receives the raw entry line together with offset 0.
            semmikolon_separiert_text_and_bytes(32, x, i, battery_name, daten_bytes_settings_)
            st.Close()
        End If
  
    End Function

    ''' <summary>
    ''' Lists the battery names from the same list file. It skips ten header lines and reads one
    ''' name per line until a line reads exactly "End" or 200 entries have been counted.
    ''' battery_name must have at least 200 elements.
    ''' </summary>
    Public Function maincall_textfile_settings_battery(ByVal Pfad_filename As String, _
                                              ByRef batterien_Anzahl As Integer, _
                                              ByRef battery_name() As String) As String

        Dim i As Integer
        Dim st As IO.StreamReader
        Dim fs As IO.FileStream
        Dim x As String
        Dim battery_bytes_dummy() As Byte

        If IO.File.Exists(Pfad_filename) Then
            fs = New System.IO.FileStream(Pfad_filename, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            st = New System.IO.StreamReader(fs)

            st.ReadLine()
            st.ReadLine()
            st.ReadLine()
            st.ReadLine()
            st.ReadLine()
            st.ReadLine()
            st.ReadLine()
            st.ReadLine()
            st.ReadLine()
            st.ReadLine()

            ' Starting with an empty x lets the loop run at least once.
            x = ""
            ' A two-element scratch array; only the names matter here, so the parser's byte output
            ' goes to this throwaway buffer. i is never assigned, so the offset passed is always
            ' 0.
            ReDim battery_bytes_dummy(1)
            batterien_Anzahl = 0
            ' The loop stops after the "End" line or once the count reaches 200. The count check
            ' comes before each read, so at most 200 lines are read.
            Do While Not x = "End" And batterien_Anzahl <> 200
                x = st.ReadLine()
                If Not (x = "End") Then
                    semmikolon_separiert_text_and_bytes(1, x, i, battery_name(batterien_Anzahl), battery_bytes_dummy)
                End If
                ' The counter also grows on the "End" line. Three names followed by "End" leave
                ' batterien_Anzahl at 4, while 200 names with no "End" leave it at 200.
                batterien_Anzahl = batterien_Anzahl + 1
            Loop

            st.Close()
        End If
  
    End Function
End Module
