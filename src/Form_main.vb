''' <summary>
''' The main window: port choice, bootloading, the production checks, the settings, data logger and
''' battery files, the logger record view and the printed settings sheet.
''' </summary>
Public Class Form_main
    Inherits Form

    Friend WithEvents MenuStrip1 As New MenuStrip
    Friend WithEvents Menu_refresh_Com_Ports As New ToolStripMenuItem("Refresh COM ports")
    Friend WithEvents ComboBox_port As New ComboBox
    Friend WithEvents TabControl1 As New TabControl

    'Bootloading
    Friend WithEvents Button_load_bootloader_files As New Button
    Friend WithEvents TextBox_enc_file As New TextBox
    Friend WithEvents NumericUpDown_address As New NumericUpDown
    Friend WithEvents NumericUpDown_startblock As New NumericUpDown
    Friend WithEvents Button_Start_bootloading_mit_MXI As New Button
    Friend WithEvents Button_Stop_Bootloading As New Button
    Friend WithEvents Label_bootload_status As New Label
    ''' <summary>
    ''' Polls the bootloading run every 300 ms from the UI thread; it is started by the Start click
    ''' and stops itself when the worker has ended.
    ''' </summary>
    Friend WithEvents Timer_bootload As New Timer
    ''' <summary>
    ''' The worker that runs bootloading_mit_log; the timer checks IsAlive to find out when the run
    ''' is over.
    ''' </summary>
    Dim bootload_thread As Threading.Thread
    ''' <summary>
    ''' Written by the worker when the run returns, and read by the timer only after the thread has
    ''' ended; 0 means success, and any other code goes to Message_function.
    ''' </summary>
    Dim bootload_ergebnis As Integer

    'Production checks
    Friend WithEvents RadioButton_load As New RadioButton
    Friend WithEvents RadioButton_no_load As New RadioButton
    Friend WithEvents Button_load_check As New Button
    Friend WithEvents Button_all_ok_check As New Button
    Friend WithEvents Button_read_serialnumber As New Button
    Friend WithEvents Button_write_serialnumber As New Button
    ''' <summary>
    ''' Ten boxes created in the constructor; Button_write_serialnumber sends their texts in index
    ''' order.
    ''' </summary>
    Friend TextBox_serialnumber(9) As TextBox
    Friend WithEvents TextBox_production As New TextBox

    'Files
    Friend WithEvents Button_save_settings As New Button
    Friend WithEvents Button_load_settings As New Button
    Friend WithEvents Label_settings As New Label
    Friend WithEvents TextBox_System_customer_print_text As New TextBox
    Friend WithEvents TextBox_System_controller_print_text As New TextBox
    Friend WithEvents TextBox_System_comments_print_text As New TextBox
    Friend WithEvents TextBox_System_comments_print_text_2 As New TextBox
    Friend WithEvents Button_save_data_logger_values As New Button
    Friend WithEvents Button_load_data_logger_values As New Button
    Friend WithEvents NumericUpDown_row As New NumericUpDown
    Friend WithEvents ComboBox_decoder As New ComboBox
    Friend WithEvents Button_decode_row As New Button
    Friend WithEvents Button_load_battery_file As New Button
    Friend WithEvents ListBox_battery As New ListBox
    Friend WithEvents TextBox_files As New TextBox
    ''' <summary>
    ''' Path of the opened battery file, kept so that selecting a list entry can read that entry
    ''' again from the same file.
    ''' </summary>
    Dim battery_file As String
    ''' <summary>
    ''' Filled by maincall_textfile_settings_battery with up to 200 names, of which the list shows
    ''' the first anzahl - 1.
    ''' </summary>
    Dim battery_names(199) As String

    'Print
    Friend WithEvents Label220 As New Label
    Friend WithEvents ComboBox_printer As New ComboBox
    Friend WithEvents Button37 As New Button
    Friend WithEvents Button38 As New Button
    Friend WithEvents PrintDocument1 As New Printing.PrintDocument
    Friend WithEvents PrintPreviewDialog1 As New PrintPreviewDialog With {.Size = New Size(640, 860)}

    Public Sub New()
        Text = "CYMERO"
        Size = New Size(820, 640)
        ' If(x, default) falls back to the English caption when the shared text field is Nothing;
        ' the other captions below use the same pattern, while Label220, Button37 and Button38
        ' take their shared texts without a fallback.
        Menu_refresh_Com_Ports.Text = If(Menu_refresh_Com_Ports_text, "Refresh COM ports")
        MenuStrip1.Items.Add(Menu_refresh_Com_Ports)
        ComboBox_port.DropDownStyle = ComboBoxStyle.DropDown
        ComboBox_port.Width = 300
        Dim kopf As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 32}
        kopf.Controls.AddRange(New Control() {New Label With {.Text = "Port:", .AutoSize = True}, ComboBox_port})
        TabControl1.Dock = DockStyle.Fill

        Button_load_bootloader_files.Text = If(Button_load_bootloader_files_text, "Load .enc file")
        TextBox_enc_file.Width = 500
        ' The bus address can only be chosen from 16 to 31, and the start block from 0 to 19.
        NumericUpDown_address.Minimum = 16
        NumericUpDown_address.Maximum = 31
        NumericUpDown_startblock.Maximum = 19
        Button_Start_bootloading_mit_MXI.Text = If(Button_Start_bootloading_mit_MXI_text, "Start bootloading")
        Button_Stop_Bootloading.Text = If(Button_Stop_Bootloading_text, "Stop bootloading")
        Button_Stop_Bootloading.Enabled = False
        Label_bootload_status.Size = New Size(700, 120)
        Timer_bootload.Interval = 300
        ' Each Nothing ends a line of the page, so this tab shows the file row, the address and
        ' start block row, the start and stop buttons, then the status label.
        seite("Bootloading", Button_load_bootloader_files, TextBox_enc_file, Nothing,
              New Label With {.Text = "Bus address:", .AutoSize = True}, NumericUpDown_address, New Label With {.Text = "Startblock:", .AutoSize = True}, NumericUpDown_startblock, Nothing,
              Button_Start_bootloading_mit_MXI, Button_Stop_Bootloading, Nothing, Label_bootload_status)

        RadioButton_load.Text = "load"
        RadioButton_no_load.Text = "no load"
        Button_load_check.Text = "Load check"
        Button_all_ok_check.Text = "All-OK check"
        Button_read_serialnumber.Text = "Read serial number"
        Button_write_serialnumber.Text = "Write serial number"
        TextBox_production.Multiline = True
        TextBox_production.ScrollBars = ScrollBars.Vertical
        TextBox_production.Size = New Size(760, 330)
        TextBox_production.Font = New Font(FontFamily.GenericMonospace, 9)
        Dim seriennummer_felder As New FlowLayoutPanel With {.AutoSize = True}
        For i As Integer = 0 To 9
            ' Each of the ten boxes takes at most two characters.
            TextBox_serialnumber(i) = New TextBox With {.Width = 30, .MaxLength = 2}
            seriennummer_felder.Controls.Add(TextBox_serialnumber(i))
        Next
        seite("Production", RadioButton_load, RadioButton_no_load, Button_load_check, Button_all_ok_check, Button_read_serialnumber, Nothing,
              seriennummer_felder, Button_write_serialnumber, Nothing, TextBox_production)

        Button_save_settings.Text = If(Button_save_settings_text, "Save settings")
        Button_load_settings.Text = "Load settings"
        Label_settings.AutoSize = True
        Button_save_data_logger_values.Text = If(Button_save_data_logger_values_text, "Save data logger")
        Button_load_data_logger_values.Text = "Load data logger"
        ' Rows 0 to 59; Button_decode_row reads 16 bytes per row, so row 59 needs bytes 944 to 959
        ' of the logger array.
        NumericUpDown_row.Maximum = 59
        ComboBox_decoder.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBox_decoder.Items.AddRange(New String() {"day", "month", "SOS"})
        ComboBox_decoder.SelectedIndex = 0
        Button_decode_row.Text = "Decode row"
        Button_load_battery_file.Text = "Open battery file"
        ListBox_battery.Size = New Size(200, 110)
        TextBox_files.Multiline = True
        TextBox_files.ScrollBars = ScrollBars.Vertical
        TextBox_files.Size = New Size(540, 200)
        For Each feld As TextBox In New TextBox() {TextBox_System_customer_print_text, TextBox_System_controller_print_text, TextBox_System_comments_print_text, TextBox_System_comments_print_text_2}
            feld.Width = 600
        Next
        seite("Files", Button_save_settings, Button_load_settings, Label_settings, Nothing,
              New Label With {.Text = "System:", .Width = 90}, TextBox_System_customer_print_text, Nothing,
              New Label With {.Text = "Controller:", .Width = 90}, TextBox_System_controller_print_text, Nothing,
              New Label With {.Text = "Comments:", .Width = 90}, TextBox_System_comments_print_text, Nothing,
              New Label With {.Width = 90}, TextBox_System_comments_print_text_2, Nothing,
              Button_save_data_logger_values, Button_load_data_logger_values, New Label With {.Text = "Row:", .AutoSize = True}, NumericUpDown_row, ComboBox_decoder, Button_decode_row, Nothing,
              Button_load_battery_file, Nothing, ListBox_battery, TextBox_files)

        Label220.Text = Label220_text
        Label220.AutoSize = True
        ComboBox_printer.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBox_printer.Width = 300
        ' Every installed printer is listed; when none is installed the combo box stays empty and
        ' nothing is preselected.
        For Each drucker As String In Printing.PrinterSettings.InstalledPrinters
            ComboBox_printer.Items.Add(drucker)
        Next
        If ComboBox_printer.Items.Count > 0 Then ComboBox_printer.SelectedIndex = 0
        Button37.Text = Button37_text
        Button38.Text = Button38_text
        Button37.AutoSize = True
        Button38.AutoSize = True
        seite("Print", Label220, ComboBox_printer, Nothing, Button37, Button38)

        ' Docking is laid out from the end of the Controls collection, so the menu takes the top
        ' edge first, the port row docks under it and the tab control fills what is left.
        Controls.AddRange(New Control() {TabControl1, kopf, MenuStrip1})
        ' The port list is filled once at start; the menu entry fills it again.
        com_ports_auflisten()
    End Sub

    ''' <summary>
    ''' A tab page whose controls flow from left to right; Nothing starts a new line.
    ''' </summary>
    Sub seite(ByVal titel As String, ByVal ParamArray elemente() As Control)
        ' The panel fills the tab page and scrolls when its controls don't fit.
        Dim panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True}
        For Each element As Control In elemente
            If element Is Nothing Then
                ' A Nothing sets the flow break on the control added last, so it must follow at
                ' least one control; two Nothings in a row set the same break twice and give no
                ' empty line.
                panel.SetFlowBreak(panel.Controls(panel.Controls.Count - 1), True)
            Else
                ' Every button on a page gets the same width of 170.
                If TypeOf element Is Button Then element.Width = 170
                panel.Controls.Add(element)
            End If
        Next
        Dim page As New TabPage(titel)
        page.Controls.Add(panel)
        TabControl1.TabPages.Add(page)
    End Sub

    '------------------------------------------------ Port
    Sub com_ports_auflisten()
        ' The list is rebuilt from scratch, so a port that no longer opens disappears on refresh.
        ComboBox_port.Items.Clear()
        For Each port As String In IO.Ports.SerialPort.GetPortNames()
            ' Only ports for which port_schnell_öffnen returns 0 are offered; other names can
            ' still be typed, since the box is an editable drop-down.
            If port_schnell_öffnen(port) = 0 Then ComboBox_port.Items.Add(port)
        Next
    End Sub

    Private Sub Menu_refresh_Com_Ports_Click(sender As Object, e As EventArgs) Handles Menu_refresh_Com_Ports.Click
        com_ports_auflisten()
    End Sub

    Private Sub ComboBox_port_TextChanged(sender As Object, e As EventArgs) Handles ComboBox_port.TextChanged
        ' interface_port follows every change of the text, chosen or typed, and is the port that
        ' the bootloading run passes on and the production log records.
        interface_port = ComboBox_port.Text
    End Sub

    '------------------------------------------------ Bootloading
    Private Sub Button_load_bootloader_files_Click(sender As Object, e As EventArgs) Handles Button_load_bootloader_files.Click
        Dim dialog As New OpenFileDialog With {.Filter = "enc files (*.enc)|*.enc|All files|*.*"}
        If dialog.ShowDialog() = DialogResult.OK Then TextBox_enc_file.Text = dialog.FileName
    End Sub

    ''' <summary>
    ''' One bootloading run: the log counter starts again, the interface goes to Bootload Mode, the
    ''' firmware goes out, the port is closed and the run's entries go into the bootload log file.
    ''' </summary>
    Shared Function bootloading_mit_log(ByVal adresse As Byte, ByVal enc_datei As String) As Integer
        ' Starting the counter at 0 makes the join below take only the entries written during this
        ' run.
        boottextzähler = 0
        MXI_mode("Bootload Mode")
        Dim ergebnis As Integer = MPPT33_Bootloading(interface_port, adresse, enc_datei)
        ' The port is closed once MPPT33_Bootloading has returned, whatever its result.
        interface_close_comport()
        ' Joins the first boottextzähler entries of the field with no separator: after five
        ' entries it joins entries 0 to 4.
        Ausgabe_text_bootloading = String.Join("", Ausgabe_text_bootloading_field, 0, boottextzähler)
        schreibe_Eintrag_in_log_file_()
        Return ergebnis
    End Function

    Private Sub Button_Start_bootloading_mit_MXI_Click(sender As Object, e As EventArgs) Handles Button_Start_bootloading_mit_MXI.Click
        ' The values are read here on the UI thread and handed to the worker as locals, so the
        ' worker never reads the controls; the Decimal fits a Byte because the address is kept
        ' from 16 to 31.
        Dim adresse As Byte = NumericUpDown_address.Value
        Dim enc_datei As String = TextBox_enc_file.Text
        ' startblock is a shared value and must be set before the thread starts.
        startblock = NumericUpDown_startblock.Value
        ' Start stays disabled until the timer finds the thread finished, so this form starts only
        ' one run at a time.
        Button_Start_bootloading_mit_MXI.Enabled = False
        Button_Stop_Bootloading.Enabled = True
        bootload_thread = New Threading.Thread(Sub() bootload_ergebnis = bootloading_mit_log(adresse, enc_datei))
        bootload_thread.Start()
        Timer_bootload.Start()
    End Sub

    Private Sub Button_Stop_Bootloading_Click(sender As Object, e As EventArgs) Handles Button_Stop_Bootloading.Click
        ' This only clears the shared flag Bootloading_communication; the buttons and the label
        ' return only when the timer sees that the worker has ended.
        Bootloading_communication = False
    End Sub

    Private Sub Timer_bootload_Tick(sender As Object, e As EventArgs) Handles Timer_bootload.Tick
        ' The label is updated here from the shared status text on every tick, not by the worker
        ' thread.
        Label_bootload_status.Text = bootload_status_text
        If bootload_thread.IsAlive Then Exit Sub
        Timer_bootload.Stop()
        ' After the run the label shows the overall status text instead of the running one.
        Label_bootload_status.Text = bootload_status_of_all_text
        Button_Start_bootloading_mit_MXI.Enabled = True
        Button_Stop_Bootloading.Enabled = False
        ' A nonzero result code is passed on unchanged to Message_function.
        If bootload_ergebnis <> 0 Then Message_function(bootload_ergebnis, "", number)
    End Sub

    '------------------------------------------------ Production checks
    Sub production_log(ByVal check As String, ByVal ergebnis As String)
        ' Each check writes to its own log file named after the check with underscores, e.g. "Load
        ' check no load" becomes Load_check_no_load; each row is date, port, check and result
        ' separated by semicolons, under the given header lines.
        log_production_steps(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Ixsara\CYMERO\Logfiles", check.Replace(" ", "_"), "Date;Port;Check;Result", "----;----;-----;------", DateTime.Now & ";" & interface_port & ";" & check & ";" & ergebnis)
    End Sub

    Private Sub Button_load_check_Click(sender As Object, e As EventArgs) Handles Button_load_check.Click
        ' Stays empty when neither radio button is checked, and that empty setting goes to
        ' Last_check.
        Dim load_setting As String = ""
        If RadioButton_load.Checked Then load_setting = "load"
        If RadioButton_no_load.Checked Then load_setting = "no load"
        Dim labels(15) As String
        Dim status_values As status_bytes_string
        Dim Successfully As Boolean = False
        Dim ergebnis As Integer = Last_check(load_setting, labels, daten_bytes_status, status_values, Successfully)
        ' Result 3 only shows message 40: nothing is written to the text box or to the log.
        If ergebnis = 3 Then
            Message_function(40, "", number)
            Exit Sub
        End If
        ' The text says OK only when the result is 0 and Successfully is True, while the log and
        ' the message below go by the result code alone.
        Dim text As String = "Load check (" & load_setting & "): " & If(ergebnis = 0 And Successfully, "OK", "FAILED (" & ergebnis & ")") & vbCrLf
        ' For result 1 the text holds only the headline; otherwise every public field of
        ' status_values is listed by name and value, followed by the 16 labels.
        If ergebnis <> 1 Then
            For Each feld As Reflection.FieldInfo In GetType(status_bytes_string).GetFields()
                text &= feld.Name & ": " & feld.GetValue(status_values) & vbCrLf
            Next
            text &= String.Join(vbCrLf, labels)
        End If
        TextBox_production.Text = text
        production_log("Load check " & load_setting, If(ergebnis = 0, "OK", "FAILED " & ergebnis))
        ' Message codes are offset by 50, so result 2 gives message 52.
        If ergebnis <> 0 Then Message_function(50 + ergebnis, "", number)
    End Sub

    Private Sub Button_all_ok_check_Click(sender As Object, e As EventArgs) Handles Button_all_ok_check.Click
        Dim strings(15) As String
        Dim bits(15) As Byte
        Dim answer(3) As Byte
        Dim Successfully As Boolean = False
        all_ok_check(strings, bits, answer, Successfully)
        ' The OK or FAILED headline comes from Successfully alone, followed by the 16 strings one
        ' per line.
        TextBox_production.Text = "All-OK check: " & If(Successfully, "OK", "FAILED") & vbCrLf & String.Join(vbCrLf, strings)
        production_log("All-OK check", If(Successfully, "OK", "FAILED"))
    End Sub

    Private Sub Button_read_serialnumber_Click(sender As Object, e As EventArgs) Handles Button_read_serialnumber.Click
        Dim answer(40) As Byte
        Dim serial(17) As String
        Dim serialnumber_text As String = ""
        Dim code As Integer
        Import_Serialnumber_function(answer, serial, serialnumber_text, code)
        ' Code 0 shows and logs the serial number text; any other code shows and logs the code,
        ' and raises Message_function_2 with 20 added, e.g. code 1 gives 21.
        TextBox_production.Text = "Serial number: " & If(code = 0, serialnumber_text, "FAILED (" & code & ")")
        production_log("Read serial number", If(code = 0, serialnumber_text, "FAILED " & code))
        If code <> 0 Then Message_function_2(20 + code, "", number)
    End Sub

    Private Sub Button_write_serialnumber_Click(sender As Object, e As EventArgs) Handles Button_write_serialnumber.Click
        Dim werte(9) As String
        For i As Integer = 0 To 9
            ' The ten box texts are taken as typed, in index order, empty ones included.
            werte(i) = TextBox_serialnumber(i).Text
        Next
        Dim code As Integer
        send_serialnumber_function(werte, code)
        TextBox_production.Text = "Write serial number " & String.Join(" ", werte) & ": " & If(code = 0, "OK", "FAILED (" & code & ")")
        production_log("Write serial number", If(code = 0, "OK " & String.Join(" ", werte), "FAILED " & code))
        ' Failures raise Message_function with 60 added to the code.
        If code <> 0 Then Message_function(60 + code, "", number)
    End Sub

    '------------------------------------------------ Files
    ''' <summary>
    ''' The four print texts stand under two names: the settings file uses the TextBox_*_text fields,
    ''' print_function the System_*_print_text fields. Both take the boxes.
    ''' </summary>
    Sub print_texte_übernehmen()
        TextBox_System_customer_print_text_text = TextBox_System_customer_print_text.Text
        TextBox_System_controller_print_text_text = TextBox_System_controller_print_text.Text
        TextBox_System_comments_print_text_text = TextBox_System_comments_print_text.Text
        TextBox_System_comments_print_text_2_text = TextBox_System_comments_print_text_2.Text
        System_customer_print_text = TextBox_System_customer_print_text.Text
        System_controller_print_text = TextBox_System_controller_print_text.Text
        System_comments_print_text = TextBox_System_comments_print_text.Text
        System_comments_print_text_2 = TextBox_System_comments_print_text_2.Text
    End Sub

    ''' <summary>
    ''' Returns the chosen path, or an empty string when the dialog is cancelled; every caller
    ''' treats the empty string as nothing chosen. The text file filter is set on whichever dialog
    ''' is passed.
    ''' </summary>
    Function datei_wählen(ByVal dialog As FileDialog) As String
        dialog.Filter = "Text files (*.txt)|*.txt|All files|*.*"
        If dialog.ShowDialog() = DialogResult.OK Then Return dialog.FileName
        Return ""
    End Function

    Private Sub Button_save_settings_Click(sender As Object, e As EventArgs) Handles Button_save_settings.Click
        Dim datei As String = datei_wählen(New SaveFileDialog)
        If datei = "" Then Exit Sub
        ' The box texts go to the shared fields only after a file was chosen, so a cancelled
        ' dialog leaves them untouched, and before the export, so the file gets the current texts.
        print_texte_übernehmen()
        mainexport_textfile_settings(datei, daten_bytes_controller_ram, daten_bytes_settings, expert_modus, Controller_typ)
    End Sub

    Private Sub Button_load_settings_Click(sender As Object, e As EventArgs) Handles Button_load_settings.Click
        Dim datei As String = datei_wählen(New OpenFileDialog)
        If datei = "" Then Exit Sub
        maincall_textfile_settings(datei, expert_modus, Controller_typ, daten_bytes_controller_ram, daten_bytes_settings)
        ' Loading copies back only the TextBox_*_text fields; the System_*_print_text fields
        ' follow the boxes again at the next save or print through print_texte_übernehmen.
        TextBox_System_customer_print_text.Text = TextBox_System_customer_print_text_text
        TextBox_System_controller_print_text.Text = TextBox_System_controller_print_text_text
        TextBox_System_comments_print_text.Text = TextBox_System_comments_print_text_text
        TextBox_System_comments_print_text_2.Text = TextBox_System_comments_print_text_2_text
        Label_settings.Text = "Controller type: " & Controller_typ & "   Expert mode: " & expert_modus
    End Sub

    Private Sub Button_save_data_logger_values_Click(sender As Object, e As EventArgs) Handles Button_save_data_logger_values.Click
        Dim datei As String = datei_wählen(New SaveFileDialog)
        If datei <> "" Then mainexport_textfile_datalogger(datei, datalogger_CISMPPT_row_bytes)
    End Sub

    Private Sub Button_load_data_logger_values_Click(sender As Object, e As EventArgs) Handles Button_load_data_logger_values.Click
        Dim datei As String = datei_wählen(New OpenFileDialog)
        If datei = "" Then Exit Sub
        ' Only the file name is shown here; the loaded rows are seen through Button_decode_row.
        maincall_textfile_datalogger(datei, datalogger_CISMPPT_row_bytes, individualtext_row_bytes, daten_bytes_status, daten_bytes_serialnumber, daten_bytes_controller_ram, daten_bytes_settings_datalogger)
        TextBox_files.Text = "Data logger loaded: " & datei
    End Sub

    Private Sub Button_decode_row_Click(sender As Object, e As EventArgs) Handles Button_decode_row.Click
        Dim b(15) As Byte
        ' Each row is 16 bytes, so row 3 takes bytes 48 to 63 of the logger array.
        Array.Copy(datalogger_CISMPPT_row_bytes, CInt(NumericUpDown_row.Value) * 16, b, 0, 16)
        Dim ergebnis As Object
        ' The decoder list is a fixed drop-down, so its text is always day, month or SOS.
        If ComboBox_decoder.Text = "SOS" Then
            Dim sos As datalogger_SOS_final
            datalogger_SOS_auswertung(b(0), b(1), b(2), b(3), b(4), b(5), b(6), b(7), b(8), b(9), b(10), b(11), b(12), b(13), b(14), b(15), sos)
            ' Boxing the decoded structure in an Object lets one reflection loop below list the
            ' fields of either structure type.
            ergebnis = sos
        Else
            Dim record As datalogger_final
            If ComboBox_decoder.Text = "day" Then datalogger_auswertung_final_days(b(0), b(1), b(2), b(3), b(4), b(5), b(6), b(7), b(8), b(9), b(10), b(11), b(12), b(13), b(14), b(15), record)
            If ComboBox_decoder.Text = "month" Then datalogger_auswertung_final_months(b(0), b(1), b(2), b(3), b(4), b(5), b(6), b(7), b(8), b(9), b(10), b(11), b(12), b(13), b(14), b(15), record)
            ergebnis = record
        End If
        Dim text As String = "Row " & NumericUpDown_row.Value & " (" & ComboBox_decoder.Text & "): " & String.Join(";", b) & vbCrLf
        For Each feld As Reflection.FieldInfo In ergebnis.GetType().GetFields()
            ' Convert.ToString turns a Nothing field into an empty string instead of failing.
            text &= feld.Name & ": " & Convert.ToString(feld.GetValue(ergebnis)) & vbCrLf
        Next
        TextBox_files.Text = text
    End Sub

    Private Sub Button_load_battery_file_Click(sender As Object, e As EventArgs) Handles Button_load_battery_file.Click
        ' The chosen path is kept in battery_file before the check below, so cancelling sets it to
        ' the empty string.
        battery_file = datei_wählen(New OpenFileDialog)
        If battery_file = "" Then Exit Sub
        Dim anzahl As Integer
        maincall_textfile_settings_battery(battery_file, anzahl, battery_names)
        ListBox_battery.Items.Clear()
        ' The loop stops at anzahl - 2, so anzahl - 1 names are listed: an anzahl of 4 shows names
        ' 0 to 2, and an anzahl of 1 or less shows none.
        For i As Integer = 0 To anzahl - 2
            ListBox_battery.Items.Add(battery_names(i))
        Next
    End Sub

    Private Sub ListBox_battery_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox_battery.SelectedIndexChanged
        ' An index below 0 means no entry is selected and is skipped.
        If ListBox_battery.SelectedIndex < 0 Then Exit Sub
        Dim name As String = ""
        ' The entry number given to the file reader is 1-based, so the first list entry asks for
        ' entry 1; it fills daten_bytes_settings, replacing the settings bytes held before.
        maincall_textfile_settings_battery(battery_file, CStr(ListBox_battery.SelectedIndex + 1), name, daten_bytes_settings)
        Dim bytes(31) As Byte
        ' Only the first 32 bytes of the settings are shown.
        Array.Copy(daten_bytes_settings, bytes, 32)
        TextBox_files.Text = name & ": " & String.Join(";", bytes)
    End Sub

    '------------------------------------------------ Print
    Private Sub Button37_Click(sender As Object, e As EventArgs) Handles Button37.Click
        ' The preview shows the texts as they stand in the boxes now.
        print_texte_übernehmen()
        PrintPreviewDialog1.Document = PrintDocument1
        PrintPreviewDialog1.ShowDialog()
    End Sub

    Private Sub Button38_Click(sender As Object, e As EventArgs) Handles Button38.Click
        print_texte_übernehmen()
        ' The printer name comes from the combo box, which is empty when no printer is installed.
        PrintDocument1.PrinterSettings.PrinterName = ComboBox_printer.Text
        PrintDocument1.PrintController = New Printing.StandardPrintController 'Mono leaves the preview's controller on the document after the preview
        PrintDocument1.Print()
    End Sub

    Private Sub PrintDocument1_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        If Not PrintDocument1.PrintController.IsPreview Then 'Mono's printer output places text in points whatever the page unit (the preview does not); Point scaled by 0.72 is the default 1/100 inch for text and lines alike
            e.Graphics.PageUnit = GraphicsUnit.Point
            e.Graphics.ScaleTransform(0.72F, 0.72F)
        End If
        ' Preview and printer both draw through print_function inside the page margins, so its
        ' layout serves both.
        print_function(e.Graphics, e.MarginBounds)
    End Sub

End Class

Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            ' Global.CYMERO.Form_main names the form's default instance, which the constructor
            ' above builds on first access.
            MainForm = Global.CYMERO.Form_main
        End Sub
    End Class
End Namespace
