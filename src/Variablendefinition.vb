''' <summary>
''' Holds the program's shared state as public module members, so every part of the project reads
''' and writes the same serial port, communication flags, receive buffers and decoded values without
''' passing them as arguments. Raw bytes are kept in fixed-size byte arrays, and structures hold the
''' decoded controller settings, per-day and per-month datalogger records, SOS counters and live
''' status values. No methods are declared here. Each field gets its start value once, when the
''' module is first accessed, and after that any code may change it in any order.
''' </summary>
Module Variablendefinition

    Public Communication_protocoll As String = "" '9500 CIS, 9300 CIS, 9100 CIS
    Public communication_stop As Boolean = False

    ''' <summary>
    ''' In Visual Basic the number in parentheses is the upper bound, not the length, so this buffer
    ''' holds 301 bytes at indices 0 to 300. Each of the 100-bound buffers below holds 101 bytes,
    ''' and all of them start zero-filled.
    ''' </summary>
    Public daten_bytes_controller_ram(300) As Byte
    Public daten_bytes_status(100) As Byte 'Statusbyte  welche in der Statusseite als Dateninput möglich
    Public daten_bytes_serialnumber(100) As Byte 'Serienummer
    Public daten_bytes_settings(100) As Byte
    Public daten_bytes_settings_datalogger(100) As Byte
    ''' <summary>
    ''' The upper bound of 70 gives 71 bytes, at indices 0 to 70.
    ''' </summary>
    Public individualtext_row_bytes(70) As Byte

    ''' <summary>
    ''' This is a value type, so assigning final_CIS_data to another variable copies every field,
    ''' and changes made to the copy never reach the shared instance. Until a field is assigned, its
    ''' String fields are Nothing rather than empty, and its Integer and Double fields are 0.
    ''' </summary>
    Public Structure CIS_data_structure

        Public Mode_Load1 As String                '0-7
        Public Eveninghours_Load1 As Integer
        Public Moringhours_Load1 As Integer
        Public LVD_Load1 As String                  '0-8
        Public LVD_Load1_Offset As Double

        ''' <summary>
        ''' Each load has its own mode, evening hours, morning hours, LVD and LVD offset. The second
        ''' load's group is laid out like the first, but several of its field names are spelled
        ''' differently.
        ''' </summary>
        Public Mode_Load2 As String         '9-16
        Public Eveninghours_Load_2 As Integer       '9500
        Public Morninghours_Load_2 As Integer     '9500
        Public LVD_Load_2 As String                 '9500
        Public LVD_Load_2_Offset As Double
        Public Nightlevel As Double
        Public Battery_Type As String
        Public Dimmingvalue As Double
        Public reserved_1 As Integer
        Public reserved_2 As Integer
        Public reserved_3 As Integer
        Public Overvoltage As Double
        Public Max_Charge_Voltage As Double
        Public Equalize_Voltage As Double
        Public Boost_Voltage As Double
        Public Min_Boost_Voltage As Double
        Public Float_Voltage As Double
        Public Min_Charge_Voltage As Double
        Public Reconnect_Voltage As Double
        Public Under_Voltage As Double
        Public Discharge_Voltage_LVD As Double
        Public Basvoltage_SOC As Double
        Public Maximal_Step_for_SOC As Integer
        Public Temp_Compensation As Integer
        Public ALC_MODE As Integer
        Public Versionnumber As Integer
        Public reserved_6 As Integer
    End Structure
    ''' <summary>
    ''' Every measured value is stored as a String ready for display, next to eight Boolean flags
    ''' numbered 00 to 07. In a record that has never been filled, the strings are Nothing and the
    ''' flags are False.
    ''' </summary>
    Public Structure datalogger_final

        Public umax As String
        Public umin As String
        Public Ahin As String
        Public Ahout As String
        Public imaxload As String
        Public imaxcharge As String
        Public umaxmodul As String
        Public uminmodul As String
        Public ALC As String
        Public SOC As String
        Public Tempextmax As String
        Public Tempextmin As String
        Public Nachtlenghts As String
        Public state As String
        Public state_00_Lastabschaltung As Boolean
        Public state_01_Vollladung As Boolean
        Public state_02_Modulüberstrom As Boolean
        Public state_03_Lastüberstrom As Boolean
        Public state_04_Überspannung As Boolean
        Public state_05_Übertemperturmodulabschaltung As Boolean
        Public state_06_Übertemperaturlastabschaltung As Boolean
        Public state_07_Übertemperaturmodulreduzierung As Boolean

    End Structure

    ''' <summary>
    ''' All members are Strings, so any arithmetic on counters such as the Ah values or day counts
    ''' first needs a conversion, which fails on Nothing or on non-numeric text.
    ''' </summary>
    Public Structure datalogger_SOS_final

        Public SOS_01_Number_of_LVD As String
        Public SOS_02_Number_of_months_without_full_charged_battery As String
        Public SOS_03_reserved As String
        Public SOS_04_sulfation_control_number As String
        Public SOS_05_Charge_Ah As String
        Public SOS_06_Load_Ah As String
        Public SOS_07_Number_of_days As String
        Public Restdays As String
        Public months As String
        Public days_to_show As String

    End Structure

    ''' <summary>
    ''' Every live value is a String, including the ones that name states, such as MPPT_state,
    ''' Charge_state and Load_state. Code that compares or calculates with them has to parse them
    ''' first.
    ''' </summary>
    Public Structure status_bytes_string
        Public I_charge As String
        Public I_step1 As String
        Public I_step2 As String
        Public U_panel As String
        Public U_bat As String
        Public U_panel_soll As String
        Public PWM As String
        Public PWM_offset1 As String
        Public PWM_offset2 As String
        Public MPPT_state As String
        Public HVD As String
        Public Charge_state As String
        Public T_ext As String
        Public T_int As String
        Public I_load As String
        Public Load_state As String
        Public Dim_level As String
    End Structure

    Public startblock As Integer
    Public periode_time_echo_public As Long
    Public periode_time_antwort_public As Long

    ''' <summary>
    ''' These are unsigned 64-bit counters, so they can range from 0 up to 2^64 − 1 but never below
    ''' 0.
    ''' </summary>
    Public antwort_i As ULong
    Public echo_i As ULong

    Public Daten_Antwort As String
    Public Queuenumber As String

    Public dummy_text As String = ""
    Public send_receive_used As Boolean = False
    Public expert_modus As Boolean = False

    ''' <summary>
    ''' This flag is separate from Serial_Comport.IsOpen and is not linked to it, so whatever code
    ''' opens or closes the port must keep the two in step.
    ''' </summary>
    Public comport_already_open As Boolean = False
    Public interface_port As String = ""
    ''' <summary>
    ''' The port is created once, with the SerialPort defaults, when the module is initialized. It
    ''' stays closed until Open is called, so interface_port and baudrate must be applied to it
    ''' before that call. Setting those fields alone does not reconfigure the port.
    ''' </summary>
    Public Serial_Comport As New System.IO.Ports.SerialPort
    ''' <summary>
    ''' Both wait values start at 10. They are ULong, so they cannot hold a negative value.
    ''' </summary>
    Public echozeit As ULong = 10
    Public antwortzeit As ULong = 10
    Public fortschrittsnummer As Integer = 0
    ''' <summary>
    ''' These flags, together with communication_cancel below and communication_stop above, all
    ''' start False. They stay set until some code resets them.
    ''' </summary>
    Public echo_timeout As Boolean = False
    Public antwort_timeout As Boolean = False
    Public communication_cancel As Boolean = False
    Public baudrate As Integer = 4800

    ''' <summary>
    ''' The working directory is read only once, when the module initializes. If the directory
    ''' changes later, this value still shows the old path.
    ''' </summary>
    Public Current_Software_path As String = System.IO.Directory.GetCurrentDirectory
    Public number As Integer = 0
    Public Ausgabe_text_bootloading As String = ""
    Public Bootloading_communication As Boolean = True
    ''' <summary>
    ''' Each of these four response buffers has an upper bound of 500, which gives 501 bytes at
    ''' indices 0 to 500.
    ''' </summary>
    Public antwort_byte_CU_Version(500) As Byte
    Public antwort_byte_eeprom(500) As Byte
    Public antwort_byte_memory_1(500) As Byte
    Public antwort_byte_memory_2(500) As Byte

    ''' <summary>
    ''' Both counts start at 0 and are not tied to each other. Whatever code updates them has to
    ''' keep the received count at or below the total.
    ''' </summary>
    Public Anzahl_schon_empfangen As Integer = 0
    Public Anzahl_gesamt_anzahl As Integer = 0

    Public bootload_status_text As String
    Public bootload_status_of_all_text As String

    ''' <summary>
    ''' This is the single shared settings instance. Code that copies it into a local variable and
    ''' edits the copy has to assign the copy back here for the change to take effect.
    ''' </summary>
    Public final_CIS_data As CIS_data_structure
    Public Controller_typ As String
    Public LVD_SOC_light_on As String
    Public LVD_SOC_Dimming As String

    ''' <summary>
    ''' The upper bound of 1200 makes this the largest buffer in the module, at 1201 bytes.
    ''' </summary>
    Public datalogger_CISMPPT_row_bytes(1200) As Byte

    ''' <summary>
    ''' All the load-on hour counters and dimming counters below start at 0 and are plain Integers,
    ''' so nothing here keeps them within the range of hours in a day.
    ''' </summary>
    Public loadon_eveninghours As Integer = 0
    Public loadon_eveninghours_middle_of_night As Integer = 0
    Public loadon_morninghours As Integer = 0
    Public loadon_morninghours_middle_of_night As Integer = 0

    Public dimming_eveninghours As Integer = 0
    Public dimming_eveninghours_middle_of_night As Integer = 0
    Public dimming_morninghours As Integer = 0
    Public dimming_morninghours_middle_of_night As Integer = 0
    Public dimming_value As Integer = 0
    Public brightness_value As Integer = 0

    Public loadon_eveninghours_load1 As Integer
    Public loadon_morninghours_load1 As String
    Public loadon_eveninghours_load2 As Integer
    Public loadon_morninghours_load2 As String
    Public Nightlevel_single_load As String
    Public Day_level_single_load As String
    Public battery_type As String
    Public nightlight_base_1_single_load As String
    Public nightlight_base_2_single_load As String
    Public LVD_SOC_light1_on_dual_load As String
    Public LVD_SOC_light2_on_dual_load As String
    Public nightlight_base_1_dual_load As String
    Public nightlight_base_2_dual_load As String
    Public System_customer_print_text As String
    Public System_controller_print_text As String
    Public System_comments_print_text As String
    Public System_comments_print_text_2 As String

    ''' <summary>
    ''' Each of the thirty day fields is its own instance of the structure. They are separate from
    ''' the Datalogger_day array declared further down, so writing to one does not change the other.
    ''' </summary>
    Public Datalogger_day_01 As datalogger_final
    Public Datalogger_day_02 As datalogger_final
    Public Datalogger_day_03 As datalogger_final
    Public Datalogger_day_04 As datalogger_final
    Public Datalogger_day_05 As datalogger_final
    Public Datalogger_day_06 As datalogger_final
    Public Datalogger_day_07 As datalogger_final
    Public Datalogger_day_08 As datalogger_final
    Public Datalogger_day_09 As datalogger_final
    Public Datalogger_day_10 As datalogger_final
    Public Datalogger_day_11 As datalogger_final
    Public Datalogger_day_12 As datalogger_final
    Public Datalogger_day_13 As datalogger_final
    Public Datalogger_day_14 As datalogger_final
    Public Datalogger_day_15 As datalogger_final
    Public Datalogger_day_16 As datalogger_final
    Public Datalogger_day_17 As datalogger_final
    Public Datalogger_day_18 As datalogger_final
    Public Datalogger_day_19 As datalogger_final
    Public Datalogger_day_20 As datalogger_final
    Public Datalogger_day_21 As datalogger_final
    Public Datalogger_day_22 As datalogger_final
    Public Datalogger_day_23 As datalogger_final
    Public Datalogger_day_24 As datalogger_final
    Public Datalogger_day_25 As datalogger_final
    Public Datalogger_day_26 As datalogger_final
    Public Datalogger_day_27 As datalogger_final
    Public Datalogger_day_28 As datalogger_final
    Public Datalogger_day_29 As datalogger_final
    Public Datalogger_day_30 As datalogger_final

    ''' <summary>
    ''' The thirty-six month fields are independent instances too, with no link to the
    ''' Datalogger_months array.
    ''' </summary>
    Public Datalogger_months_01 As datalogger_final
    Public Datalogger_months_02 As datalogger_final
    Public Datalogger_months_03 As datalogger_final
    Public Datalogger_months_04 As datalogger_final
    Public Datalogger_months_05 As datalogger_final
    Public Datalogger_months_06 As datalogger_final
    Public Datalogger_months_07 As datalogger_final
    Public Datalogger_months_08 As datalogger_final
    Public Datalogger_months_09 As datalogger_final
    Public Datalogger_months_10 As datalogger_final
    Public Datalogger_months_11 As datalogger_final
    Public Datalogger_months_12 As datalogger_final
    Public Datalogger_months_13 As datalogger_final
    Public Datalogger_months_14 As datalogger_final
    Public Datalogger_months_15 As datalogger_final
    Public Datalogger_months_16 As datalogger_final
    Public Datalogger_months_17 As datalogger_final
    Public Datalogger_months_18 As datalogger_final
    Public Datalogger_months_19 As datalogger_final
    Public Datalogger_months_20 As datalogger_final
    Public Datalogger_months_21 As datalogger_final
    Public Datalogger_months_22 As datalogger_final
    Public Datalogger_months_23 As datalogger_final
    Public Datalogger_months_24 As datalogger_final
    Public Datalogger_months_25 As datalogger_final
    Public Datalogger_months_26 As datalogger_final
    Public Datalogger_months_27 As datalogger_final
    Public Datalogger_months_28 As datalogger_final
    Public Datalogger_months_29 As datalogger_final
    Public Datalogger_months_30 As datalogger_final
    Public Datalogger_months_31 As datalogger_final
    Public Datalogger_months_32 As datalogger_final
    Public Datalogger_months_33 As datalogger_final
    Public Datalogger_months_34 As datalogger_final
    Public Datalogger_months_35 As datalogger_final
    Public Datalogger_months_36 As datalogger_final

    ''' <summary>
    ''' Each of these arrays has 33 elements, at indices 0 to 32. Its structure elements are stored
    ''' inline, so an assignment such as Datalogger_day(i).umax = x changes the stored slot. A For
    ''' Each loop variable, by contrast, is a copy, and changes made to it are lost.
    ''' </summary>
    Public Datalogger_day(32) As datalogger_final
    Public Datalogger_months(32) As datalogger_final
    ''' <summary>
    ''' This is a single shared instance, so a new read of the SOS values replaces the previous one
    ''' rather than adding to a history.
    ''' </summary>
    Public SOS_datalogger As datalogger_SOS_final
    ''' <summary>
    ''' It starts False and keeps whatever value was last assigned until other code changes it.
    ''' </summary>
    Public freigabe_anzeige_function As Boolean = False

End Module
