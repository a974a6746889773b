''' <summary>
''' Checks that sixteen-byte datalogger records decode into display strings and status flags, and
''' that the settings, datalogger and battery text files come back unchanged after a write and a
''' read. The record decoders consult the shared datalogger_CISMPPT_row_bytes, so the day and month
''' tests set entry 56, and entry 57 where it matters, before decoding. The file tests fill their
''' inputs with counting bytes from zahlen. They write them to a temporary path and read them into
''' freshly sized arrays, comparing only a leading part of each.
''' </summary>
Public Class DataloggerTests

    Shared ReadOnly record() As Byte = {135, 120, 16, 39, 136, 19, 37, 20, 8, 10, &H9F, 25, 250, 63, &HC1, 1}

    ''' <summary>
    ''' Spreads the first sixteen bytes of b into the decoder's separate arguments and returns the
    ''' structure the decoder filled; an array shorter than sixteen bytes throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private Shared Function day(ByVal b() As Byte) As datalogger_final
        Dim ergebnis As datalogger_final
        datalogger_auswertung_final_days(b(0), b(1), b(2), b(3), b(4), b(5), b(6), b(7), b(8), b(9), b(10), b(11), b(12), b(13), b(14), b(15), ergebnis)
        Return ergebnis
    End Function

    <Fact>
    Sub Day_record_is_decoded()
        ' Entry 56 of the shared row bytes steers how the decoder reads the status bytes; with 18
        ' the test expects state "C1" and the flags asserted below.
        datalogger_CISMPPT_row_bytes(56) = 18
        Dim d As datalogger_final = day(record)
        Assert.Equal({"22.50", "21.00", "100.00", "50.00", "18.50", "10.00", "4.00", "5.00"}, {d.umax, d.umin, d.Ahin, d.Ahout, d.umaxmodul, d.uminmodul, d.imaxload, d.imaxcharge})
        Assert.Equal({"60", "100", "+25", "-6", "10.5", "C1"}, {d.ALC, d.SOC, d.Tempextmax, d.Tempextmin, d.Nachtlenghts, d.state})
        Assert.Equal({True, False, False, False, False, True, True, True}, {d.state_00_Lastabschaltung, d.state_01_Vollladung, d.state_02_Modulüberstrom, d.state_03_Lastüberstrom, d.state_04_Überspannung, d.state_05_Übertemperturmodulabschaltung, d.state_06_Übertemperaturlastabschaltung, d.state_07_Übertemperaturmodulreduzierung})
    End Sub

    <Fact>
    Sub Old_save_format_swaps_the_status_bytes()
        ' With entries 56 and 57 both zero the same record gives state "01" instead of "C1"; flags
        ' 0 and 7 stay set while flag 5 clears.
        datalogger_CISMPPT_row_bytes(56) = 0
        datalogger_CISMPPT_row_bytes(57) = 0
        Dim d As datalogger_final = day(record)
        Assert.Equal("01", d.state)
        Assert.True(d.state_00_Lastabschaltung)
        Assert.False(d.state_05_Übertemperturmodulabschaltung)
        Assert.True(d.state_07_Übertemperaturmodulreduzierung)
        ' Only entry 57 changes here, and that alone brings the state back to "C1", so both
        ' entries take part in choosing the format.
        datalogger_CISMPPT_row_bytes(57) = 1
        Assert.Equal("C1", day(record).state)
    End Sub

    <Fact>
    Sub Month_record_keeps_whole_amp_hours()
        ' With 19 the month decoder is expected to give amp hours as whole numbers: bytes that
        ' give "100.00" and "50.00" in a day record give "10000" and "5000" here.
        datalogger_CISMPPT_row_bytes(56) = 19
        Dim b() As Byte = record
        Dim m As datalogger_final
        datalogger_auswertung_final_months(b(0), b(1), b(2), b(3), b(4), b(5), b(6), b(7), b(8), b(9), b(10), b(11), b(12), b(13), b(14), b(15), m)
        Assert.Equal({"22.50", "10000", "5000", "60", "100", "C1"}, {m.umax, m.Ahin, m.Ahout, m.ALC, m.SOC, m.state})
        Assert.True(m.state_07_Übertemperaturmodulreduzierung)
    End Sub

    <Fact>
    Sub SOS_record_is_decoded()
        Dim b() As Byte = {3, 0, 2, 0, 150, 0, 57, 48, 0, 0, 208, 7, 0, 0, 30, 0}
        Dim s As datalogger_SOS_final
        datalogger_SOS_auswertung(b(0), b(1), b(2), b(3), b(4), b(5), b(6), b(7), b(8), b(9), b(10), b(11), b(12), b(13), b(14), b(15), s)
        Assert.Equal({"3", "2", "0", "33%", "123.45", "20", "30"}, {s.SOS_01_Number_of_LVD, s.SOS_02_Number_of_months_without_full_charged_battery, s.SOS_03_reserved, s.SOS_04_sulfation_control_number, s.SOS_05_Charge_Ah, s.SOS_06_Load_Ah, s.SOS_07_Number_of_days})
    End Sub

    ''' <summary>
    ''' Makes anzahl bytes counting up from start and wrapping at 256, so zahlen(3, 255) gives 255,
    ''' 0, 1; different starts make bytes that land in the wrong section fail the comparison.
    ''' </summary>
    Shared Function zahlen(ByVal anzahl As Integer, ByVal start As Integer) As Byte()
        Return Enumerable.Range(start, anzahl).Select(Function(i) CByte(i Mod 256)).ToArray()
    End Function

    <Fact>
    Sub Settings_file_is_written_and_read_back()
        Dim datei As String = IO.Path.GetTempFileName()
        ' GetTempFileName creates an empty file; deleting it leaves a unique path with no file, so
        ' the export has to create the file itself.
        IO.File.Delete(datei)
        TextBox_System_customer_print_text_text = "Street 5"
        TextBox_System_controller_print_text_text = "MPPT 20A"
        TextBox_System_comments_print_text_text = "first"
        TextBox_System_comments_print_text_2_text = "second"
        mainexport_textfile_settings(datei, zahlen(301, 1), zahlen(101, 100), True, "Dual Load")
        ' Clearing two of the text globals before reading shows that the asserted values come from
        ' the file and not from what was left in memory.
        TextBox_System_customer_print_text_text = ""
        TextBox_System_comments_print_text_2_text = ""
        Dim expert As Boolean
        Dim typ As String = ""
        Dim ram(300) As Byte
        Dim settings(100) As Byte
        maincall_textfile_settings(datei, expert, typ, ram, settings)
        Assert.True(expert)
        Assert.Equal("Dual Load", typ)
        Assert.Equal({"Street 5", "MPPT 20A", "first", "second"}, {TextBox_System_customer_print_text_text, TextBox_System_controller_print_text_text, TextBox_System_comments_print_text_text, TextBox_System_comments_print_text_2_text})
        Assert.Equal(zahlen(272, 1), ram.Take(272).ToArray())
        Assert.Equal(zahlen(32, 100), settings.Take(32).ToArray())
    End Sub

    <Fact>
    Sub Datalogger_file_is_written_and_read_back()
        Dim datei As String = IO.Path.GetTempFileName()
        IO.File.Delete(datei)
        individualtext_row_bytes = zahlen(71, 3)
        daten_bytes_status = zahlen(101, 5)
        daten_bytes_serialnumber = zahlen(101, 7)
        daten_bytes_controller_ram = zahlen(301, 9)
        daten_bytes_settings_datalogger = zahlen(101, 11)
        mainexport_textfile_datalogger(datei, zahlen(1201, 2))
        Dim logger(1200), text(70), status(100), serial(100), ram(300), settings(100) As Byte
        maincall_textfile_datalogger(datei, logger, text, status, serial, ram, settings)
        ' The test expects 960 logger, 64 text, 80 status, 48 serial, 272 ram and 32 settings
        ' bytes back, in each case fewer than were written.
        Assert.Equal(zahlen(960, 2), logger.Take(960).ToArray())
        Assert.Equal(zahlen(64, 3), text.Take(64).ToArray())
        Assert.Equal(zahlen(80, 5), status.Take(80).ToArray())
        Assert.Equal(zahlen(48, 7), serial.Take(48).ToArray())
        Assert.Equal(zahlen(272, 9), ram.Take(272).ToArray())
        Assert.Equal(zahlen(32, 11), settings.Take(32).ToArray())
    End Sub

    <Fact>
    Sub Battery_file_gives_names_and_one_preset()
        Dim datei As String = IO.Path.GetTempFileName()
        Dim zeilen As New List(Of String) From {"Battery presets"}
        zeilen.AddRange(Enumerable.Repeat(" ", 9))
        For Each battery As String In {"Lead acid", "Gel", "AGM"}
            ' Each battery line is the name, 32 counting bytes starting at ten times the current
            ' line count, and a closing semicolon; Gel is added when the list holds 11 lines, so
            ' its bytes start at 110.
            zeilen.Add(battery & ";" & String.Join(";", zahlen(32, zeilen.Count * 10)) & ";")
        Next
        zeilen.Add("End")
        IO.File.WriteAllLines(datei, zeilen)
        Dim anzahl As Integer
        Dim namen(199) As String
        maincall_textfile_settings_battery(datei, anzahl, namen)
        Assert.Equal(4, anzahl)
        Assert.Equal({"Lead acid", "Gel", "AGM"}, namen.Take(3).ToArray())
        Dim name As String = ""
        Dim settings(100) As Byte
        maincall_textfile_settings_battery(datei, "2", name, settings)
        Assert.Equal("Gel", name)
        Assert.Equal(zahlen(32, 110), settings.Take(32).ToArray())
    End Sub

End Class
