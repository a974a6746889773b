''' <summary>
''' Turns numeric result codes into modal message boxes and hands each code straight back to the
''' caller, so one call can both show a message and feed the same code into further tests. The three
''' functions share no state and call each other nowhere. Message_function_2 looks codes up mostly
''' in bands of ten, picking a named message and headline string by the code's position in its band.
''' Message_function uses fixed English texts and first shows a plain numbered MsgBox for any code
''' outside its exclusion list. message_function_yes_no asks one of two yes/no questions and reports
''' the choice through its answer argument. Each returns its message_number argument unchanged, and
''' only after the user has closed any box it opened.
''' </summary>
Module Messages




    ''' <summary>
    ''' new message function_2 function without writing into status
    ''' </summary>
    ''' <param name="message_number">message number</param>
    ''' <param name="Errorcode_text"></param>
    ''' <param name="b"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Message_function_2(ByVal message_number As Integer, ByVal Errorcode_text As String, ByRef b As Integer) As Integer
        'Controller type check
        If message_number = 0 Then ' test if message is defined

        ElseIf message_number = 1 Then
            ' Every box in this function follows the same pattern: the message string with the
            ' code appended directly, the headline as caption, one OK button, an error icon, shown
            ' on the active desktop. Within a band the string suffix is the code minus the band
            ' start minus one, so code 1 picks suffix 00 and code 4 picks suffix 03.
            MessageBox.Show(controller_type_check_message_00 & message_number, controller_type_check_headline_00, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 2 Then
            MessageBox.Show(controller_type_check_message_01 & message_number, controller_type_check_headline_01, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 3 Then
            MessageBox.Show(controller_type_check_message_02 & message_number, controller_type_check_headline_02, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 4 Then
            MessageBox.Show(controller_type_check_message_03 & message_number, controller_type_check_headline_03, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number >= 5 And message_number <= 9 Then
            ' Codes 5 to 9 all share the fifth string pair, so only the appended number tells them
            ' apart; code 7 shows that text followed by 7.
            MessageBox.Show(controller_type_check_message_04 & message_number, controller_type_check_headline_04, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)

        ElseIf message_number = 10 Then


        ElseIf message_number = 11 Then
            ' Code 10 fell into an empty branch above and shows nothing, as do 20, 30, 40, 50, 60,
            ' 70 and 120 further down; the import data logger band starts at 11 with suffix 00.
            MessageBox.Show(import_data_logger_message_00 & message_number, import_data_logger_headline_00, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 12 Then
            MessageBox.Show(import_data_logger_message_01 & message_number, import_data_logger_headline_01, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 13 Then
            MessageBox.Show(import_data_logger_message_02 & message_number, import_data_logger_headline_02, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number >= 14 And message_number <= 19 Then
            ' Codes 14 to 19 share the fourth import data logger pair, suffix 03.
            MessageBox.Show(import_data_logger_message_03 & message_number, import_data_logger_headline_03, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)

        ElseIf message_number = 20 Then

        ElseIf message_number = 21 Then
            ' In this band 21 to 23 map one to one onto suffixes 00 to 02, 24 to 27 share suffix
            ' 03, and 28 and 29 again get their own pairs 04 and 05, so the shared range sits in
            ' the middle of the band rather than at its top.
            MessageBox.Show(status_und_serialnumber_einlesen_message_00 & message_number, status_und_serialnumber_einlesen_headline_00, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 22 Then
            MessageBox.Show(status_und_serialnumber_einlesen_message_01 & message_number, status_und_serialnumber_einlesen_headline_01, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 23 Then
            MessageBox.Show(status_und_serialnumber_einlesen_message_02 & message_number, status_und_serialnumber_einlesen_headline_02, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number >= 24 And message_number <= 27 Then
            MessageBox.Show(status_und_serialnumber_einlesen_message_03 & message_number, status_und_serialnumber_einlesen_headline_03, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 28 Then
            MessageBox.Show(status_und_serialnumber_einlesen_message_04 & message_number, status_und_serialnumber_einlesen_headline_04, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 29 Then
            MessageBox.Show(status_und_serialnumber_einlesen_message_05 & message_number, status_und_serialnumber_einlesen_headline_05, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)

        ElseIf message_number = 30 Then

        ElseIf message_number = 31 Then
            ' The send settings band maps 31 to 36 one to one onto suffixes 00 to 05; only 37 to
            ' 39 share a pair, suffix 06.
            MessageBox.Show(send_settings_message_00 & message_number, send_settings_headline_00, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 32 Then
            MessageBox.Show(send_settings_message_01 & message_number, send_settings_headline_01, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 33 Then
            MessageBox.Show(send_settings_message_02 & message_number, send_settings_headline_02, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 34 Then
            MessageBox.Show(send_settings_message_03 & message_number, send_settings_headline_03, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 35 Then
            MessageBox.Show(send_settings_message_04 & message_number, send_settings_headline_04, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 36 Then
            MessageBox.Show(send_settings_message_05 & message_number, send_settings_headline_05, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number >= 37 And message_number <= 39 Then
            MessageBox.Show(send_settings_message_06 & message_number, send_settings_headline_06, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)

        ElseIf message_number = 40 Then

        ElseIf message_number = 41 Then
            ' Receive settings maps 41 to 44 onto suffixes 00 to 03, and 45 to 49 share suffix 04.
            MessageBox.Show(receive_settings_message_00 & message_number, receive_settings_headline_00, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 42 Then
            MessageBox.Show(receive_settings_message_01 & message_number, receive_settings_headline_01, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 43 Then
            MessageBox.Show(receive_settings_message_02 & message_number, receive_settings_headline_02, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 44 Then
            MessageBox.Show(receive_settings_message_03 & message_number, receive_settings_headline_03, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number >= 45 And message_number <= 49 Then
            MessageBox.Show(receive_settings_message_04 & message_number, receive_settings_headline_04, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)


        ElseIf message_number = 50 Then

        ElseIf message_number >= 51 And message_number <= 59 Then
            ' Every code from 51 to 59 shares the single receive individual text pair, so the
            ' appended number is the only difference the user sees; 51 and 59 differ only in their
            ' last character.
            MessageBox.Show(receive_individualtext_message_00 & message_number, receive_individualtext_headline_00, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)


        ElseIf message_number = 60 Then

        ElseIf message_number = 61 Then
            ' Send individual text maps 61 to 63 onto suffixes 00 to 02, and 64 to 69 share suffix
            ' 03.
            MessageBox.Show(send_individualtext_message_00 & message_number, send_individualtext_headline_00, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 62 Then
            MessageBox.Show(send_individualtext_message_01 & message_number, send_individualtext_headline_01, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 63 Then
            MessageBox.Show(send_individualtext_message_02 & message_number, send_individualtext_headline_02, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number >= 64 And message_number <= 69 Then
            MessageBox.Show(send_individualtext_message_03 & message_number, send_individualtext_headline_03, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)


        ElseIf message_number = 70 Then

        ElseIf message_number = 71 Then
            ' Clear datalogger gives 71 and 72 their own pairs and lets 73 to 79 share suffix 02;
            ' codes 80 to 99 match no branch here and show nothing.
            MessageBox.Show(clear_datalogger_message_00 & message_number, clear_datalogger_headline_00, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 72 Then
            MessageBox.Show(clear_datalogger_message_01 & message_number, clear_datalogger_headline_01, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number >= 73 And message_number <= 79 Then
            MessageBox.Show(clear_datalogger_message_02 & message_number, clear_datalogger_headline_02, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)


        ElseIf message_number = 100 Then
            ' Codes 100 to 108 each have their own pair named by the full code rather than by a
            ' band offset, so code 104 uses message_104 and headline_104; codes 109 to 119 match
            ' nothing.
            MessageBox.Show(message_100 & message_number, headline_100, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 101 Then
            MessageBox.Show(message_101 & message_number, headline_101, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)

        ElseIf message_number = 102 Then
            MessageBox.Show(message_102 & message_number, headline_102, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 103 Then
            MessageBox.Show(message_103 & message_number, headline_103, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 104 Then
            MessageBox.Show(message_104 & message_number, headline_104, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 105 Then
            MessageBox.Show(message_105 & message_number, headline_105, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 106 Then
            MessageBox.Show(message_106 & message_number, headline_106, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 107 Then
            MessageBox.Show(message_107 & message_number, headline_107, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 108 Then
            MessageBox.Show(message_108 & message_number, headline_108, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)


        ElseIf message_number = 120 Then

            'charge_voltage_settings_check
        ElseIf message_number = 121 Then
            ' The charge voltage settings check band spans two decades: 121 to 131 map one to one
            ' onto suffixes 00 to 10, so 126 gives suffix 05 and 131 gives suffix 10.
            MessageBox.Show(charge_voltage_settings_check_message_00 & message_number, charge_voltage_settings_check_headline_00, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 122 Then
            MessageBox.Show(charge_voltage_settings_check_message_01 & message_number, charge_voltage_settings_check_headline_01, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 123 Then
            MessageBox.Show(charge_voltage_settings_check_message_02 & message_number, charge_voltage_settings_check_headline_02, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 124 Then
            MessageBox.Show(charge_voltage_settings_check_message_03 & message_number, charge_voltage_settings_check_headline_03, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 125 Then
            MessageBox.Show(charge_voltage_settings_check_message_04 & message_number, charge_voltage_settings_check_headline_04, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 126 Then
            MessageBox.Show(charge_voltage_settings_check_message_05 & message_number, charge_voltage_settings_check_headline_05, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 127 Then
            MessageBox.Show(charge_voltage_settings_check_message_06 & message_number, charge_voltage_settings_check_headline_06, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 128 Then
            MessageBox.Show(charge_voltage_settings_check_message_07 & message_number, charge_voltage_settings_check_headline_07, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 129 Then
            MessageBox.Show(charge_voltage_settings_check_message_08 & message_number, charge_voltage_settings_check_headline_08, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 130 Then
            MessageBox.Show(charge_voltage_settings_check_message_09 & message_number, charge_voltage_settings_check_headline_09, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number = 131 Then
            MessageBox.Show(charge_voltage_settings_check_message_10 & message_number, charge_voltage_settings_check_headline_10, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf message_number >= 132 And message_number <= 139 Then
            ' Codes 132 to 139 share suffix 11; anything above 139, and any negative code, matches
            ' no branch and shows nothing.
            MessageBox.Show(charge_voltage_settings_check_message_11 & message_number, charge_voltage_settings_check_headline_11, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)


        End If

        ' The code comes back unchanged whether or not a box was shown, so the result never tells
        ' the caller which branch ran. MessageBox.Show is modal, so this line runs only after the
        ' user has closed the box.
        Return message_number
    End Function

    ''' <summary>
    ''' Message function with a message internal and output.
    ''' </summary>
    ''' <param name="message_number"></param>
    ''' <param name="Errorcode_text"></param>
    ''' <param name="b"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function message_function_yes_no(ByVal message_number As Integer, ByVal Errorcode_text As String, ByRef b As Integer, ByRef answer As String) As Integer
        ' Set first so that any code other than 1 or 2, and any No click, leaves the caller
        ' holding "No"; being ByRef, whatever value the caller passed in is overwritten on every
        ' call.
        answer = "No"

        ' The two checks are separate If blocks, not ElseIf, but a code can equal only one of 1 or
        ' 2, so at most one question is asked per call.
        If message_number = 1 Then
            ' With YesNo buttons, Button1 is Yes, so Yes is the default and pressing Enter
            ' accepts; only a DialogResult.Yes result changes the answer.
            If MessageBox.Show(yes_no_message_00 & message_number, yes_no_headline_00, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly) = DialogResult.Yes Then
                answer = "Yes"
            End If

        End If

        ' Code 2 asks the second question with the same buttons, icon, default and desktop setting
        ' as code 1.
        If message_number = 2 Then
            If MessageBox.Show(yes_no_message_01 & message_number, yes_no_headline_01, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly) = DialogResult.Yes Then
                answer = "Yes"
            End If

        End If

        ' The return carries the code, not the choice; the user's decision travels only through
        ' answer, which ends up as exactly "Yes" or "No".
        Return message_number
    End Function

    ''' <summary>
    ''' Message function with a message internal and output.
    ''' </summary>
    ''' <param name="message_number">message number</param>
    ''' <param name="Errorcode_text"></param>
    ''' <param name="b"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Message_function(ByVal message_number As Integer, ByVal Errorcode_text As String, ByRef b As Integer) As Integer
        'small help function which translates the message number to a message for the user
        'every function which calls this function gets back the message number and can use it
        'test if the message text is not defined with an error
        If message_number <> 0 And
                message_number <> 10 And
                message_number <> 11 And
                message_number <> 12 And
                message_number <> 15 And
                message_number <> 30 And
                message_number <> 31 And
                message_number <> 32 And
                message_number <> 33 And
                message_number <> 34 And
                message_number <> 35 And
                message_number <> 36 And
                message_number <> 37 And
                message_number <> 38 And
                message_number <> 39 And
                message_number <> 40 And
                (message_number < 50 Or message_number > 59) And
                message_number <> 60 And
                message_number <> 61 And
                message_number <> 62 And
                message_number <> 63 And
                message_number <> 64 And
                message_number <> 65 And
                message_number <> 66 And
                message_number <> 67 And
                message_number <> 68 And
                message_number <> 69 Then MsgBox("message number " & message_number)
        '--------------------------------------------------------------------

        If message_number = 0 Then ' test if message is defined

        ElseIf message_number = 10 Then
            ' Codes 10, 11, 12 and 15 are in the exclusion list, so each gets only its own box.
            ' The texts here are written inline in English, whereas Message_function_2 takes its
            ' texts from named strings.
            MessageBox.Show("Communication failed. Error Code: " & message_number, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)

        ElseIf message_number = 11 Then
            ' Codes 11 and 12 report that a retry limit was passed, 11 in the bootload start
            ' sequence and 12 in the block sequence; the code follows the words "Error Code: ".
            MessageBox.Show("Number of the retries Bootload Start SEQUENCE exceeded.  Error Code: " & message_number, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)

        ElseIf message_number = 12 Then
            MessageBox.Show("Number of the retries Bootload BLOCK SEQUENCE exceeded. Error Code: " & message_number, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)

        ElseIf message_number = 15 Then 'Openfiledialog not possible
            ' Codes 13, 14 and 16 to 19 are outside the exclusion list and match no branch, so
            ' they show only the generic numbered MsgBox.
            MessageBox.Show("Not possible to read the enc file  " & message_number, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)

        ElseIf message_number = 20 Then
            ' Code 20 is not in the exclusion list, so the user first sees a plain MsgBox reading
            ' "message number 20" and, after closing it, this box. It is the only box here that
            ' includes Errorcode_text, placed between the fixed text and the code.
            MessageBox.Show("Wrong answer data frame! Please be sure there's on one CIS/CIS-MPPT in the operating distance of the infrared interface connected. Otherwise they could inact each other!  " & Errorcode_text & " " & message_number, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)


        ElseIf message_number = 30 Then 'send getline

        ElseIf message_number = 32 Then 'Line too short or too long


        ElseIf message_number > 30 And message_number <= 31 Then
            ' Only 31 can reach this test, because 30 and 32 are taken by the empty branches
            ' above. Code 33 is excluded from the generic box yet matches no branch, so it shows
            ' nothing at all.
            MessageBox.Show("Errorcode: " & message_number, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)

        ElseIf message_number > 33 And message_number < 40 Then
            ' Codes 34 to 39 get the same bare error-code box as 31, with no text beyond the code.
            MessageBox.Show("Errorcode: " & message_number, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)

        ElseIf message_number = 40 Then

            'please go to load or noload screen
            MessageBox.Show("Please select load or no load" & message_number, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)

        ElseIf message_number >= 50 And message_number < 60 Then

            ' Codes 50 to 59 are in the exclusion list, so each shows only this box. Codes 41 to 49
            ' get only the generic box.
            MessageBox.Show("Error: Load check" & message_number, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)

        ElseIf message_number > 60 And message_number < 70 Then
            ' Code 60 matches neither this branch nor an earlier one and is excluded from the
            ' generic box, so it shows nothing. Codes 61 to 69 all show the serial number download
            ' text with the code appended directly, so 64 ends in "Communication error.64".
            MessageBox.Show("Download serial number failed. Communication error." & message_number, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)

        End If

        ' Codes 21 to 29, 70 and above, and negative codes arrive here having shown only the
        ' generic numbered MsgBox; every code is returned as it came in.
        Return message_number
    End Function


End Module
