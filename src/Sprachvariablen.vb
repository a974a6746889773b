''' <summary>
''' Holds the program's user-facing text as public string fields of one module, so any code in the
''' project can read or overwrite them by bare name, without an instance or qualifier. The first
''' block, up to the printer buttons, carries English literals that are assigned once, when the
''' module's shared fields are first initialized. Every field after that block has no initializer
''' and holds Nothing until other code assigns it. The module has no methods and reads none of its
''' own fields. The only order of calls it needs is that a field be assigned before its value is
''' used; a replaced value is then seen by every later reader, because a Module keeps exactly one
''' copy of each field.
''' </summary>
Module Sprachvariablen

    ''' <summary>
    ''' Initializers in this block run in declaration order when the module is first touched.
    ''' Reassigning one of these fields at run time changes the text for all code that reads it
    ''' afterwards, because nothing here keeps the original value.
    ''' </summary>
    Public GroupBox5_text As String = "Lights on"
    ''' <summary>
    ''' The same sentence is stored again in CheckBox_Dusk_to_Dawn_load1_text and
    ''' CheckBox_Dusk_to_Dawn_load2_text. Each is its own field, so rewording one leaves the other
    ''' two unchanged.
    ''' </summary>
    Public CheckBox_Dusk_two_dawn_single_load_text As String = "Turn lights on from Dusk to Dawn (the whole night)"
    ''' <summary>
    ''' These four start as the empty string. That is a zero-length value, distinct both from
    ''' Nothing and from the single space that the light 1 dual-load label fields below start with.
    ''' A test on Length or IsNothing therefore treats the two groups differently.
    ''' </summary>
    Public Label_Text1_single_load_text As String = ""
    Public Label_Text1_single_load_2_text As String = ""
    Public Label_Text2_single_load_text As String = ""
    Public Label_Text2_single_load_2_text As String = ""
    ''' <summary>
    ''' The _01 to _08 fragments are meant to be read in pairs. Each odd-numbered one ends
    ''' mid-sentence and the even-numbered one after it starts with "h", so neither reads as a
    ''' complete phrase alone. Editing one usually means checking its partner.
    ''' </summary>
    Public Turn_on_lights_single_load_01_text As String = "Turn lights on at dusk and"
    Public Turn_on_lights_single_load_02_text As String = "h before middle of the night off"
    Public Turn_on_lights_single_load_03_text As String = "Turn lights"
    ''' <summary>
    ''' Built by concatenating four literals at initialization, so the stored value is one string.
    ''' It contains the joined second sentence together with underscore and space characters exactly
    ''' as written, and any code that displays or splits it receives them as part of the text.
    ''' </summary>
    Public Turn_on_lights_single_load_04_text As String = "h after middle of the night on" + "_ " + "Turn lights off at dawn" + "_"
    ''' <summary>
    ''' _05 to _08 follow the same layout as _01 to _04, but refer to dusk and dawn instead of the
    ''' middle of the night. _05 holds the same text as _01, yet it is a separate field.
    ''' </summary>
    Public Turn_on_lights_single_load_05_text As String = "Turn lights on at dusk and"
    Public Turn_on_lights_single_load_06_text As String = "h after dusk off"
    Public Turn_on_lights_single_load_07_text As String = "Turn lights"
    ''' <summary>
    ''' Concatenated the same way as _04, so it ends with an underscore character after "Turn lights
    ''' off at dawn".
    ''' </summary>
    Public Turn_on_lights_single_load_08_text As String = "h before dawn on" + "_ " + "Turn lights off at dawn" + "_"

    ''' <summary>
    ''' The dimming block mirrors the lights-on block. It has a group caption, four label fields
    ''' that start empty, and eight fragments read in pairs.
    ''' </summary>
    Public Dimming_text As String = "Dimming"
    Public Label_Text3_single_load_text As String = ""
    Public Label_Text3_single_load_2_text As String = ""
    Public Label_Text4_single_load_text As String = ""
    Public Label_Text4_single_load_2_text As String = ""
    ''' <summary>
    ''' All four odd-numbered dimming fragments hold the identical text "Dim lights" as independent
    ''' fields. Only the even-numbered ones have an underscore appended through concatenation.
    ''' </summary>
    Public Dimming_lights_single_load_01_text As String = "Dim lights"
    Public Dimming_lights_single_load_02_text As String = "h before middle of the night" + "_"
    Public Dimming_lights_single_load_03_text As String = "Dim lights"
    Public Dimming_lights_single_load_04_text As String = "h after middle of the night" + "_"
    Public Dimming_lights_single_load_05_text As String = "Dim lights"
    Public Dimming_lights_single_load_06_text As String = "h after dusk" + "_"
    Public Dimming_lights_single_load_07_text As String = "Dim lights"
    Public Dimming_lights_single_load_08_text As String = "h before dawn" + "_"
    ''' <summary>
    ''' The percent sign and the trailing colon are part of the stored value itself.
    ''' </summary>
    Public Label63_text As String = "Brightness while lights dimmed in %:"
    ''' <summary>
    ''' Label79 and Label78 form a pair of period captions, and Label129 labels the three states
    ''' named in its own text.
    ''' </summary>
    Public Label79_text As String = "Light on periode:"
    Public Label78_text As String = "Dimming periode:"
    Public Label129_text As String = "Light on/dimming/off:"

    ''' <summary>
    ''' Label45 and Label46 name the two end states. Label_dimming_value_text, between them, holds
    ''' no wording of its own.
    ''' </summary>
    Public Label45_text As String = "Light 100% on"
    ''' <summary>
    ''' Starts as a single space rather than empty. Its Length is therefore one, and it is neither
    ''' Nothing nor a zero-length string.
    ''' </summary>
    Public Label_dimming_value_text As String = " "
    Public Label46_text As String = "Light off"
    ''' <summary>
    ''' Label_dusk_text and Label_dawn_text below have the same values as Label_dusk_dual_load_text
    ''' and Label_dawn_dual_load_text, but they are separate fields.
    ''' </summary>
    Public Label142_text As String = "Day / Night:"
    Public Label47_text As String = "Nightlength:"
    Public Label_dusk_text As String = "Dusk"
    Public Label_dawn_text As String = "Dawn"
    ''' <summary>
    ''' Two texts for one start/stop pair, kept in separate fields so that each state can carry its
    ''' own wording.
    ''' </summary>
    Public Button_Animation_Start_text As String = "Start Animation"
    Public Button_Animation_Stop_text As String = "Stop Animation"
    ''' <summary>
    ''' The trailing space is part of the value. For example, "Brightness " + "50" yields
    ''' "Brightness 50" without adding a separator, and Trim would remove that space.
    ''' </summary>
    Public Brightness_text As String = "Brightness "

    ''' <summary>
    ''' This block is for light 1 of the dual-load variant. Its four label fields start as a single
    ''' space, while the matching light 2 fields start as empty strings.
    ''' </summary>
    Public GroupBox7_text As String = "Lights 1 on"
    Public CheckBox_Dusk_to_Dawn_load1_text As String = "Turn lights on from Dusk to Dawn (the whole night)"
    Public Label_Text_dual_load1_1_text As String = " "
    Public Label_Text_dual_load1_2_text As String = " "
    Public Label_Text_dual_load1_3_text As String = " "
    Public Label_Text_dual_load1_4_text As String = " "
    ''' <summary>
    ''' The dual-load fragments capitalize Dusk and Dawn. Unlike single-load _04 and _08, their _04
    ''' and _08 put the switch-off at Dawn into the same literal instead of concatenating a second
    ''' sentence.
    ''' </summary>
    Public Turn_on_lights_1_dual_load_01_text As String = "Turn lights on at Dusk and"
    ''' <summary>
    ''' Every even-numbered dual-load fragment has an underscore appended, whereas the single-load
    ''' _02 and _06 end without one.
    ''' </summary>
    Public Turn_on_lights_1_dual_load_02_text As String = "h before middle of the night off" + "_"
    Public Turn_on_lights_1_dual_load_03_text As String = "Turn lights"
    Public Turn_on_lights_1_dual_load_04_text As String = "h after middle of the night on and off at Dawn" + "_"
    Public Turn_on_lights_1_dual_load_05_text As String = "Turn lights on at Dusk and"
    Public Turn_on_lights_1_dual_load_06_text As String = "h after Dusk off" + "_"
    Public Turn_on_lights_1_dual_load_07_text As String = "Turn lights"
    Public Turn_on_lights_1_dual_load_08_text As String = "h before Dawn on and off at Dawn" + "_"

    ''' <summary>
    ''' The light 2 fragments hold the same text as the light 1 fragments, field for field.
    ''' Rewording light 1 does not carry over to light 2, so the two blocks must be kept in step by
    ''' hand.
    ''' </summary>
    Public GroupBox8_text As String = "Lights 2 on"
    Public CheckBox_Dusk_to_Dawn_load2_text As String = "Turn lights on from Dusk to Dawn (the whole night)"
    Public Label_Text_dual_load2_1_text As String = ""
    Public Label_Text_dual_load2_2_text As String = ""
    Public Label_Text_dual_load2_3_text As String = ""
    Public Label_Text_dual_load2_4_text As String = ""
    Public Turn_on_lights_2_dual_load_01_text As String = "Turn lights on at Dusk and"
    Public Turn_on_lights_2_dual_load_02_text As String = "h before middle of the night off" + "_"
    Public Turn_on_lights_2_dual_load_03_text As String = "Turn lights"
    Public Turn_on_lights_2_dual_load_04_text As String = "h after middle of the night on and off at Dawn" + "_"
    Public Turn_on_lights_2_dual_load_05_text As String = "Turn lights on at Dusk and"
    Public Turn_on_lights_2_dual_load_06_text As String = "h after Dusk off" + "_"
    Public Turn_on_lights_2_dual_load_07_text As String = "Turn lights"
    Public Turn_on_lights_2_dual_load_08_text As String = "h before Dawn on and off at Dawn" + "_"

    ''' <summary>
    ''' Label49 and Label44 hold the same text, as do Label60 and Label48, Label74 and Label85, and
    ''' Label73 and Label72. A wording change has to be made in each field of a pair.
    ''' </summary>
    Public Label49_text As String = "Light 1:"
    Public Label60_text As String = "Light 2:"
    Public Label74_text As String = "Light on"
    Public Label44_text As String = "Light 1:"
    Public Label73_text As String = "Light off"
    Public Label85_text As String = "Light on"
    Public Label48_text As String = "Light 2:"
    Public Label72_text As String = "Light off"
    ''' <summary>
    ''' These duplicate the single-load dusk and dawn captions as independent fields.
    ''' </summary>
    Public Label_dusk_dual_load_text As String = "Dusk"
    Public Label_dawn_dual_load_text As String = "Dawn"
    ''' <summary>
    ''' This is the plural form, next to the singular Label47_text further up.
    ''' </summary>
    Public Label127_text As String = "Nightlengths:"


    ''' <summary>
    ''' GroupBox10_text and GroupBox11_text carry the identical caption. The first pair of
    ''' thresholds below names dimming and switching off, and the second pair names light 1 and
    ''' light 2 separately.
    ''' </summary>
    Public GroupBox10_text As String = "Low Battery Behaviour"
    Public Label108_text As String = "Lights off at SOC/Battery Voltage:"
    Public Label109_text As String = "Dim lights at SOC/Battery Voltage:"
    Public GroupBox11_text As String = "Low Battery Behaviour"
    Public Label115_text As String = "Lights 1 off at SOC/Battery Voltage:"
    Public Label114_text As String = "Lights 2 off at SOC/Battery Voltage:"

    ''' <summary>
    ''' The texts from here to Label4 describe a night and day threshold on the PV voltage.
    ''' </summary>
    Public GroupBox12_text As String = "Night Level"
    ''' <summary>
    ''' The two-minute delay mentioned here and in Label8_text exists only as display text. No value
    ''' in this module is linked to it.
    ''' </summary>
    Public Label7_text As String = "If the PV voltage is below the Night Level Voltage, the controllers start after about 2min with the nightlight program"
    Public Label130_text As String = "Night Level:"
    ''' <summary>
    ''' The 8V figure is display text only and is tied to no numeric setting in this module. It must
    ''' be edited by hand if the default it names ever changes.
    ''' </summary>
    Public Label9_text As String = "(default: 8V)"
    Public Label8_text As String = "If the PV voltage is above the Day Level Voltage, the controllers turns off the lights after about two minutes" + "_"
    Public Label4_text As String = "Day Level:"

    ''' <summary>
    ''' Joined from three literals at initialization. The last literal is written as four quote
    ''' characters, which is the Visual Basic escape for one double-quote, so the stored message
    ''' ends with a single quote character.
    ''' </summary>
    Public Msgbox_Nightlevel_warning_text As String = "Do you really want to change the nightlevel" + "_ Please do so only if you are a expert" + """"
    ''' <summary>
    ''' This holds a separate caption string, kept apart from the message text above.
    ''' </summary>
    Public Warning_Nightlevel_caption_text As String = "Warning"

    ''' <summary>
    ''' Two radio-button captions, each followed by a descriptive label. Label75 belongs to the lead
    ''' acid choice, while Label77 and Label6 follow the sealed choice in declaration order.
    ''' </summary>
    Public GroupBox2_text As String = "Battery Type"
    Public RadioButton_Lead_acid_text As String = "Lead Acid Battery"
    Public Label75_text As String = "Includes Float, Boost and Equal mode"
    Public RadioButton_gel_text As String = "Sealed Battery"
    ''' <summary>
    ''' The three underscores inside the parentheses are literal characters of the stored text.
    ''' </summary>
    Public Label77_text As String = "All other lead type batteries (VLRA, AGM,GEL,Sealed,___)"
    Public Label6_text As String = "Includes Float and Boost mode"


    ''' <summary>
    ''' These are the last fields with initial literals, covering the start page and the printer
    ''' page.
    ''' </summary>
    Public Label12_text As String = "Prepare your CIS CU settings just by following the steps:"
    Public Label5_text As String = "Please select your CIS Controller"
    ''' <summary>
    ''' The two controller buttons hold fixed product wording; overhead_CIS_Single_load_text and
    ''' overhead_CIS_Dual_load_text below start without a value.
    ''' </summary>
    Public Button_CIS_Single_Load_text As String = "CIS Single Load with dim function"
    Public Button_CIS_DUAL_LOAD_text As String = "CIS Dual Load"

    ''' <summary>
    ''' Button37 and Button38 are numbered names, kept as they stand; their texts are the only link
    ''' to what they show.
    ''' </summary>
    Public Label220_text As String = "Please choose a printer:"
    Public Button37_text As String = "PRINTER PREVIEW WINDOW"
    Public Button38_text As String = "PRINT"

    ''' <summary>
    ''' From here on no field has an initializer, so each one holds Nothing until code elsewhere
    ''' assigns it. Reading one earlier yields Nothing rather than an empty string, and calling an
    ''' instance member such as Length on it throws NullReferenceException. The menu_auswahl fields
    ''' run from 001 to 019, nineteen in all, with three-digit suffixes.
    ''' </summary>
    Public menu_auswahl_001 As String
    Public menu_auswahl_002 As String
    Public menu_auswahl_003 As String
    Public menu_auswahl_004 As String
    Public menu_auswahl_005 As String
    Public menu_auswahl_006 As String
    Public menu_auswahl_007 As String
    Public menu_auswahl_008 As String
    Public menu_auswahl_009 As String
    Public menu_auswahl_010 As String
    Public menu_auswahl_011 As String
    Public menu_auswahl_012 As String
    Public menu_auswahl_013 As String
    Public menu_auswahl_014 As String
    Public menu_auswahl_015 As String
    Public menu_auswahl_016 As String
    Public menu_auswahl_017 As String
    Public menu_auswahl_018 As String
    Public menu_auswahl_019 As String

    ''' <summary>
    ''' These captions have no default, so they stay Nothing until assigned.
    ''' </summary>
    Public overhead_CIS_Single_load_text As String
    Public overhead_CIS_Dual_load_text As String
    Public GroupBox3_text As String
    Public GroupBox9_text As String
    Public Label25_text As String
    Public GroupBox4_text As String
    Public Label23_text As String
    Public Label24_text As String
    Public GroupBox14_text As String
    Public GroupBox6_text As String
    Public label27_text As String
    Public Label28_text As String
    Public Label29_text As String
    Public Label_CIS_Single_Load_text As String
    Public Label_CIS_Dual_Load_text As String
    Public GroupBox25_text As String
    Public GroupBox_extended_values_text As String
    Public Button_default_settings_text As String
    Public CheckBox_send_extended_settings_text As String
    ''' <summary>
    ''' Label98 down to Label65 are declared in descending order with gaps. Declaration order
    ''' matters only for initializers, and none exist here, so the order has no effect.
    ''' </summary>
    Public Label98_text As String
    Public Label97_text As String
    Public Label96_text As String
    Public Label95_text As String
    Public Label94_text As String
    Public Label93_text As String
    Public Label92_text As String
    Public Label91_text As String
    Public Label90_text As String
    Public Label89_text As String
    Public Label88_text As String
    Public Label87_text As String
    Public Label86_text As String
    Public Label84_text As String
    Public Label83_text As String
    Public Label82_text As String
    Public Label81_text As String
    Public Label80_text As String
    Public Label76_text As String
    Public Label71_text As String
    Public Label70_text As String
    Public Label69_text As String
    Public Label68_text As String
    Public Label67_text As String
    Public Label66_text As String
    Public Label65_text As String
    ''' <summary>
    ''' Label274 and the numbered labels after it follow no numeric sequence, so a field cannot be
    ''' found by counting from its neighbours.
    ''' </summary>
    Public Label274_text As String
    Public Button_export_into_software_text As String
    Public Label59_text As String
    Public Label223_text As String
    Public Label227_text As String
    Public Label230_text As String
    Public Label258_text As String
    Public Label61_text As String
    Public Label251_text As String
    Public Label231_text As String
    Public Label229_text As String
    Public Label228_text As String
    Public Label226_text As String
    Public Label225_text As String
    Public Label62_text As String
    Public Label261_text As String
    Public Label273_text As String
    Public Label272_text As String
    Public Label271_text As String
    Public Label269_text As String
    Public Label267_text As String
    Public Label265_text As String
    Public Label263_text As String
    Public Label262_text As String
    Public Label264_text As String
    Public Label266_text As String
    Public Label268_text As String
    Public Label270_text As String
    ''' <summary>
    ''' These numbered labels form another unordered run with no default text.
    ''' </summary>
    Public Label214_text As String
    Public Label168_text As String
    Public Label169_text As String
    Public Label171_text As String
    Public Label170_text As String
    Public Label174_text As String
    Public Label173_text As String
    Public Label176_text As String
    Public Label175_text As String
    Public Label184_text As String
    Public Label183_text As String
    Public Label182_text As String
    Public Label181_text As String
    Public Label167_text As String
    Public Label178_text As String
    Public Label179_text As String
    Public Label177_text As String
    Public Label180_text As String
    Public Label187_text As String
    Public Label186_text As String
    Public Label185_text As String
    Public Label195_text As String
    ''' <summary>
    ''' The day and month captions are separate fields with no default.
    ''' </summary>
    Public Day_Datalogger_text As String
    Public Months_Datalogger_text As String
    Public GroupBox51_text As String
    ''' <summary>
    ''' The axis and view checkbox captions keep their names as they stand; each starts as Nothing.
    ''' </summary>
    Public CheckBox_yAchse_Hilfslinien_text As String
    Public CheckBox_xAchse_Hilfslinien_text As String
    Public CheckBox_3D_Ansicht_text As String
    Public GroupBox52_text As String
    ''' <summary>
    ''' Six checkbox captions for the measurement series, one field per checkbox name.
    ''' </summary>
    Public CheckBox_battery_voltage_text As String
    Public CheckBox_min_max_temp_text As String
    Public CheckBox_min_max_PV_votage_text As String
    Public CheckBox_Ahinout_text As String
    Public CheckBox_load_PV_current_text As String
    Public CheckBox_SOC_ALC_text As String
    Public GroupBox50_text As String
    Public Label126_text As String
    Public Label136_text As String
    Public Label138_text As String
    Public GroupBox49_text As String
    Public Label157_text As String
    Public Label153_text As String
    Public GroupBox48_text As String
    Public Label149_text As String
    ''' <summary>
    ''' The clear button's text is separate from the clear_datalogger headline and message families
    ''' further down.
    ''' </summary>
    Public Button_clear_datalogger_text As String
    Public GroupBox27_text As String
    ''' <summary>
    ''' The send and receive individual-text button captions each have a group caption declared
    ''' before them.
    ''' </summary>
    Public Button_send_individual_text_text As String
    Public GroupBox47_text As String
    Public Button_receive_individual_text_text As String
    Public Label40_text As String
    Public Button_actual_file_automatic_text As String
    Public Label216_text As String
    ''' <summary>
    ''' There are separate fields for starting and stopping, plus one for loading files.
    ''' Button4_text in between carries a numbered name only.
    ''' </summary>
    Public Button_Start_bootloading_mit_MXI_text As String
    Public Button_Stop_Bootloading_text As String
    Public Button4_text As String
    Public Button_load_bootloader_files_text As String
    Public GroupBox24_text As String
    Public Label57_text As String
    ''' <summary>
    ''' The save buttons for settings and data-logger values each sit after their own group caption
    ''' and label.
    ''' </summary>
    Public Button_save_settings_text As String
    Public GroupBox54_text As String
    Public Label64_text As String
    Public Button_save_data_logger_values_text As String
    Public GroupBox43_text As String
    Public Label259_text As String
    Public Button_export_to_csv_file_text As String
    Public GroupBox31_text As String
    Public GroupBox18_text As String
    Public Label211_text As String
    Public Label199_text As String
    Public Label201_text As String
    Public Label1_text As String
    Public Label209_text As String
    Public Label210_text As String
    Public Label213_text As String
    Public GroupBox1_text As String
    ''' <summary>
    ''' The Load_state_label fields run from 00 to 07, but they are declared out of order, and _06
    ''' is declared further down, next to Label37. _01 has two more variants for load on and load
    ''' off, and Charge_state_label_00 has day and night variants.
    ''' </summary>
    Public Load_state_label_01_text As String
    Public Charge_state_label_00_text As String
    Public Load_state_label_01_load_on_text As String
    Public Load_state_label_01_load_off_text As String
    Public Load_state_label_00_text As String
    Public Load_state_label_02_text As String
    Public Load_state_label_03_text As String
    Public Load_state_label_04_text As String
    Public Load_state_label_05_text As String
    Public Load_state_label_07_text As String
    Public Charge_state_label_00_day_text As String
    Public Charge_state_label_00_night_text As String
    Public GroupBox23_text As String
    Public Label56_text As String
    ''' <summary>
    ''' The four Mppt_state_HVD_label fields are listed as 02, 03, 01, 00. The suffix, not the
    ''' position, distinguishes them.
    ''' </summary>
    Public Mppt_state_HVD_label_02_text As String
    Public Mppt_state_HVD_label_03_text As String
    Public Mppt_state_HVD_label_01_text As String
    Public Mppt_state_HVD_label_00_text As String
    Public Label37_text As String
    Public Load_state_label_06_text As String
    ''' <summary>
    ''' RadioButton2 and RadioButton1 are numbered names kept as they stand.
    ''' </summary>
    Public Button_main_menu_text As String
    Public RadioButton2_text As String
    Public RadioButton1_text As String
    ''' <summary>
    ''' Button texts come in groups of three: import or read, send, and stop communication. Each
    ''' group has its own fields, so the same wording must be set in each.
    ''' </summary>
    Public Button_import_settings_like_CU_text As String
    Public Button_send_settings_like_CU_text As String
    Public Button_stop_communication_like_CU_text As String
    Public GroupBox34_text As String
    ''' <summary>
    ''' The three expert-mode radio captions are independent of the expert-mode button texts
    ''' declared further down.
    ''' </summary>
    Public RadioButton_expert_mode_standard_settings_text As String
    Public RadioButton_expert_mode_extended_settings_text As String
    Public RadioButton_expert_mode_load_save_text As String
    Public Button_read_config_menu_text As String
    Public Button_send_settings_menu_text As String
    Public Button_stop_communication_menu_text As String
    Public GroupBox45_text As String
    ''' <summary>
    ''' Eleven fields whose suffixes skip 01, 07 and 10 to 15 and are declared out of order. A field
    ''' has to be named explicitly, since its number cannot be derived from a counter.
    ''' </summary>
    Public RadioButton_menu_02_text As String
    Public RadioButton_menu_04_text As String
    Public RadioButton_menu_05_text As String
    Public RadioButton_menu_08_text As String
    Public RadioButton_menu_06_text As String
    Public RadioButton_menu_16_text As String
    Public RadioButton_menu_03_text As String
    Public RadioButton_menu_17_text As String
    Public RadioButton_menu_19_text As String
    Public RadioButton_menu_18_text As String
    Public RadioButton_menu_09_text As String
    Public GroupBox46_text As String
    Public Label257_text As String
    Public Button_datalogger_und_status_menu_text As String
    Public Button_stop_communication_text As String
    Public Button5_text As String
    ''' <summary>
    ''' The four Mppt_state_label fields, 00 to 03, are declared in order, unlike their HVD
    ''' counterparts above.
    ''' </summary>
    Public Mppt_state_label_00_text As String
    Public Mppt_state_label_01_text As String
    Public Mppt_state_label_02_text As String
    Public Mppt_state_label_03_text As String
    ''' <summary>
    ''' These four print texts are strings like the rest; the comments text has a second field with
    ''' suffix _2.
    ''' </summary>
    Public TextBox_System_customer_print_text_text As String
    Public TextBox_System_controller_print_text_text As String
    Public TextBox_System_comments_print_text_text As String
    Public TextBox_System_comments_print_text_2_text As String
    ''' <summary>
    ''' The menu item captions end with the only language entry in this module,
    ''' ToolStripMenuItem_English_text.
    ''' </summary>
    Public FileToolStripMenuItem_text As String
    Public BootloadingToolStripMenuItem_text As String
    Public CloseToolStripMenuItem_text As String
    Public InterfaceToolStripMenuItem_text As String
    Public Menu_refresh_Com_Ports_text As String
    Public LanguageToolStripMenuItem_text As String
    Public ToolStripMenuItem_English_text As String
    Public GroupBox32_text As String
    Public Label255_text As String
    Public Label256_text As String
    Public Label36_text As String
    Public Button_read_config_startwindow_text As String
    Public Label35_text As String
    ''' <summary>
    ''' Three expert-mode button texts: one for the settings button and one each for the disabled
    ''' and enabled states.
    ''' </summary>
    Public Button_settings_expertmode_text As String
    Public Button_expert_modus_disabled_text As String
    Public Button_expert_modus_enabled_text As String
    Public GroupBox44_text As String
    Public Button_load_from_file_startwindow_text As String
    Public Label34_text As String
    ''' <summary>
    ''' Label_communication_Text uses a capital T in its suffix, unlike its neighbours. Field names
    ''' in Visual Basic are case-insensitive, so it cannot coexist with a lowercase twin.
    ''' </summary>
    Public Label_communication_Text As String
    Public Label_actual_communication_text As String
    Public Button_send_settings_help_mode_text As String
    Public Button_save_settings_help_mode_text As String
    Public Label15_text As String
    Public Label19_text As String
    Public Label18_text As String
    Public Label20_text As String
    Public Label16_text As String
    Public Label17_text As String
    Public Label21_text As String
    Public Label14_text As String
    Public Label22_text As String
    ''' <summary>
    ''' The wizard navigation texts come in back and next pairs for each step.
    ''' Button_back_printer_text has no next partner.
    ''' </summary>
    Public Button_back_nightlight_single_load_text As String
    Public Button_next_nightlight_single_load_text As String
    Public Button_back_nightlight_dual_load_text As String
    Public Button_next_nightlight_dual_load_text As String
    Public Button_back_LVD_SOC_single_load_text As String
    Public Button_next_LVD_SOC_single_load_text As String
    Public Button_back_LVD_SOC_dual_load_text As String
    Public Button_next_LVD_SOC_dual_load_text As String
    Public Button_back_nightlevel_text As String
    Public Button_next_nightlevel_text As String
    Public Button_back_battery_text As String
    Public Button_next_battery_text As String
    Public Button_back_printer_text As String
    Public Label33_text As String
    Public Label217_text As String
    Public GroupBox33_text As String
    Public Label250_text As String
    Public Button_datalogger_und_status_startwindow_text As String


    ''' <summary>
    ''' Each message family from here to clear_datalogger has ten headline fields and ten message
    ''' fields numbered 00 to 09, declared in two separate blocks. The names match them up by
    ''' suffix, for example controller_type_check_headline_03 with controller_type_check_message_03.
    ''' </summary>
    Public controller_type_check_headline_00 As String
    Public controller_type_check_headline_01 As String
    Public controller_type_check_headline_02 As String
    Public controller_type_check_headline_03 As String
    Public controller_type_check_headline_04 As String
    Public controller_type_check_headline_05 As String
    Public controller_type_check_headline_06 As String
    Public controller_type_check_headline_07 As String
    Public controller_type_check_headline_08 As String
    Public controller_type_check_headline_09 As String


    ''' <summary>
    ''' Ten message fields with suffixes that match the headline block above.
    ''' </summary>
    Public controller_type_check_message_00 As String
    Public controller_type_check_message_01 As String
    Public controller_type_check_message_02 As String
    Public controller_type_check_message_03 As String
    Public controller_type_check_message_04 As String
    Public controller_type_check_message_05 As String
    Public controller_type_check_message_06 As String
    Public controller_type_check_message_07 As String
    Public controller_type_check_message_08 As String
    Public controller_type_check_message_09 As String


    ''' <summary>
    ''' The import_data_logger family follows the same split layout of ten headlines, then ten
    ''' messages.
    ''' </summary>
    Public import_data_logger_headline_00 As String
    Public import_data_logger_headline_01 As String
    Public import_data_logger_headline_02 As String
    Public import_data_logger_headline_03 As String
    Public import_data_logger_headline_04 As String
    Public import_data_logger_headline_05 As String
    Public import_data_logger_headline_06 As String
    Public import_data_logger_headline_07 As String
    Public import_data_logger_headline_08 As String
    Public import_data_logger_headline_09 As String


    Public import_data_logger_message_00 As String
    Public import_data_logger_message_01 As String
    Public import_data_logger_message_02 As String
    Public import_data_logger_message_03 As String
    Public import_data_logger_message_04 As String
    Public import_data_logger_message_05 As String
    Public import_data_logger_message_06 As String
    Public import_data_logger_message_07 As String
    Public import_data_logger_message_08 As String
    Public import_data_logger_message_09 As String


    ''' <summary>
    ''' status_und_serialnumber_einlesen keeps its name as it stands and follows the same 00 to 09
    ''' layout.
    ''' </summary>
    Public status_und_serialnumber_einlesen_headline_00 As String
    Public status_und_serialnumber_einlesen_headline_01 As String
    Public status_und_serialnumber_einlesen_headline_02 As String
    Public status_und_serialnumber_einlesen_headline_03 As String
    Public status_und_serialnumber_einlesen_headline_04 As String
    Public status_und_serialnumber_einlesen_headline_05 As String
    Public status_und_serialnumber_einlesen_headline_06 As String
    Public status_und_serialnumber_einlesen_headline_07 As String
    Public status_und_serialnumber_einlesen_headline_08 As String
    Public status_und_serialnumber_einlesen_headline_09 As String


    Public status_und_serialnumber_einlesen_message_00 As String
    Public status_und_serialnumber_einlesen_message_01 As String
    Public status_und_serialnumber_einlesen_message_02 As String
    Public status_und_serialnumber_einlesen_message_03 As String
    Public status_und_serialnumber_einlesen_message_04 As String
    Public status_und_serialnumber_einlesen_message_05 As String
    Public status_und_serialnumber_einlesen_message_06 As String
    Public status_und_serialnumber_einlesen_message_07 As String
    Public status_und_serialnumber_einlesen_message_08 As String
    Public status_und_serialnumber_einlesen_message_09 As String


    ''' <summary>
    ''' The send_settings and receive_settings families below repeat the two-block layout.
    ''' </summary>
    Public send_settings_headline_00 As String
    Public send_settings_headline_01 As String
    Public send_settings_headline_02 As String
    Public send_settings_headline_03 As String
    Public send_settings_headline_04 As String
    Public send_settings_headline_05 As String
    Public send_settings_headline_06 As String
    Public send_settings_headline_07 As String
    Public send_settings_headline_08 As String
    Public send_settings_headline_09 As String


    Public send_settings_message_00 As String
    Public send_settings_message_01 As String
    Public send_settings_message_02 As String
    Public send_settings_message_03 As String
    Public send_settings_message_04 As String
    Public send_settings_message_05 As String
    Public send_settings_message_06 As String
    Public send_settings_message_07 As String
    Public send_settings_message_08 As String
    Public send_settings_message_09 As String


    ''' <summary>
    ''' receive_settings has its own headlines and messages, independent of send_settings even where
    ''' the wording matches.
    ''' </summary>
    Public receive_settings_headline_00 As String
    Public receive_settings_headline_01 As String
    Public receive_settings_headline_02 As String
    Public receive_settings_headline_03 As String
    Public receive_settings_headline_04 As String
    Public receive_settings_headline_05 As String
    Public receive_settings_headline_06 As String
    Public receive_settings_headline_07 As String
    Public receive_settings_headline_08 As String
    Public receive_settings_headline_09 As String


    Public receive_settings_message_00 As String
    Public receive_settings_message_01 As String
    Public receive_settings_message_02 As String
    Public receive_settings_message_03 As String
    Public receive_settings_message_04 As String
    Public receive_settings_message_05 As String
    Public receive_settings_message_06 As String
    Public receive_settings_message_07 As String
    Public receive_settings_message_08 As String
    Public receive_settings_message_09 As String


    ''' <summary>
    ''' receive_individualtext has ten headlines and ten messages, matched by suffix.
    ''' </summary>
    Public receive_individualtext_headline_00 As String
    Public receive_individualtext_headline_01 As String
    Public receive_individualtext_headline_02 As String
    Public receive_individualtext_headline_03 As String
    Public receive_individualtext_headline_04 As String
    Public receive_individualtext_headline_05 As String
    Public receive_individualtext_headline_06 As String
    Public receive_individualtext_headline_07 As String
    Public receive_individualtext_headline_08 As String
    Public receive_individualtext_headline_09 As String


    Public receive_individualtext_message_00 As String
    Public receive_individualtext_message_01 As String
    Public receive_individualtext_message_02 As String
    Public receive_individualtext_message_03 As String
    Public receive_individualtext_message_04 As String
    Public receive_individualtext_message_05 As String
    Public receive_individualtext_message_06 As String
    Public receive_individualtext_message_07 As String
    Public receive_individualtext_message_08 As String
    Public receive_individualtext_message_09 As String


    ''' <summary>
    ''' send_individualtext follows the same layout as its receive counterpart, in separate fields.
    ''' </summary>
    Public send_individualtext_headline_00 As String
    Public send_individualtext_headline_01 As String
    Public send_individualtext_headline_02 As String
    Public send_individualtext_headline_03 As String
    Public send_individualtext_headline_04 As String
    Public send_individualtext_headline_05 As String
    Public send_individualtext_headline_06 As String
    Public send_individualtext_headline_07 As String
    Public send_individualtext_headline_08 As String
    Public send_individualtext_headline_09 As String


    Public send_individualtext_message_00 As String
    Public send_individualtext_message_01 As String
    Public send_individualtext_message_02 As String
    Public send_individualtext_message_03 As String
    Public send_individualtext_message_04 As String
    Public send_individualtext_message_05 As String
    Public send_individualtext_message_06 As String
    Public send_individualtext_message_07 As String
    Public send_individualtext_message_08 As String
    Public send_individualtext_message_09 As String

    ''' <summary>
    ''' clear_datalogger uses the same two-block layout and is the last family split that way.
    ''' </summary>
    Public clear_datalogger_headline_00 As String
    Public clear_datalogger_headline_01 As String
    Public clear_datalogger_headline_02 As String
    Public clear_datalogger_headline_03 As String
    Public clear_datalogger_headline_04 As String
    Public clear_datalogger_headline_05 As String
    Public clear_datalogger_headline_06 As String
    Public clear_datalogger_headline_07 As String
    Public clear_datalogger_headline_08 As String
    Public clear_datalogger_headline_09 As String


    Public clear_datalogger_message_00 As String
    Public clear_datalogger_message_01 As String
    Public clear_datalogger_message_02 As String
    Public clear_datalogger_message_03 As String
    Public clear_datalogger_message_04 As String
    Public clear_datalogger_message_05 As String
    Public clear_datalogger_message_06 As String
    Public clear_datalogger_message_07 As String
    Public clear_datalogger_message_08 As String
    Public clear_datalogger_message_09 As String


    ''' <summary>
    ''' headline_100 to headline_120 and message_100 to message_120 alternate, giving 21 pairs
    ''' declared side by side rather than in two blocks. Their numbering starts at 100 and does not
    ''' continue any family above.
    ''' </summary>
    Public headline_100 As String
    Public message_100 As String
    Public headline_101 As String
    Public message_101 As String
    Public headline_102 As String
    Public message_102 As String
    Public headline_103 As String
    Public message_103 As String
    Public headline_104 As String
    Public message_104 As String
    Public headline_105 As String
    Public message_105 As String
    Public headline_106 As String
    Public message_106 As String
    Public headline_107 As String
    Public message_107 As String
    Public headline_108 As String
    Public message_108 As String
    Public headline_109 As String
    Public message_109 As String
    Public headline_110 As String
    Public message_110 As String
    Public headline_111 As String
    Public message_111 As String
    Public headline_112 As String
    Public message_112 As String
    Public headline_113 As String
    Public message_113 As String
    Public headline_114 As String
    Public message_114 As String
    Public headline_115 As String
    Public message_115 As String
    Public headline_116 As String
    Public message_116 As String
    Public headline_117 As String
    Public message_117 As String
    Public headline_118 As String
    Public message_118 As String
    Public headline_119 As String
    Public message_119 As String
    Public headline_120 As String
    Public message_120 As String


    ''' <summary>
    ''' charge_voltage_settings_check runs from 00 to 15, giving sixteen pairs, each headline
    ''' immediately followed by its message.
    ''' </summary>
    Public charge_voltage_settings_check_headline_00 As String
    Public charge_voltage_settings_check_message_00 As String
    Public charge_voltage_settings_check_headline_01 As String
    Public charge_voltage_settings_check_message_01 As String
    Public charge_voltage_settings_check_headline_02 As String
    Public charge_voltage_settings_check_message_02 As String
    Public charge_voltage_settings_check_headline_03 As String
    Public charge_voltage_settings_check_message_03 As String
    Public charge_voltage_settings_check_headline_04 As String
    Public charge_voltage_settings_check_message_04 As String
    Public charge_voltage_settings_check_headline_05 As String
    Public charge_voltage_settings_check_message_05 As String
    Public charge_voltage_settings_check_headline_06 As String
    Public charge_voltage_settings_check_message_06 As String
    Public charge_voltage_settings_check_headline_07 As String
    Public charge_voltage_settings_check_message_07 As String
    Public charge_voltage_settings_check_headline_08 As String
    Public charge_voltage_settings_check_message_08 As String
    Public charge_voltage_settings_check_headline_09 As String
    Public charge_voltage_settings_check_message_09 As String
    Public charge_voltage_settings_check_headline_10 As String
    Public charge_voltage_settings_check_message_10 As String
    Public charge_voltage_settings_check_headline_11 As String
    Public charge_voltage_settings_check_message_11 As String
    Public charge_voltage_settings_check_headline_12 As String
    Public charge_voltage_settings_check_message_12 As String
    Public charge_voltage_settings_check_headline_13 As String
    Public charge_voltage_settings_check_message_13 As String
    Public charge_voltage_settings_check_headline_14 As String
    Public charge_voltage_settings_check_message_14 As String
    Public charge_voltage_settings_check_headline_15 As String
    Public charge_voltage_settings_check_message_15 As String

    ''' <summary>
    ''' yes_no runs from 00 to 09, giving ten interleaved pairs. Like every field in this part of
    ''' the module, these are Nothing until assigned.
    ''' </summary>
    Public yes_no_headline_00 As String
    Public yes_no_message_00 As String
    Public yes_no_headline_01 As String
    Public yes_no_message_01 As String
    Public yes_no_headline_02 As String
    Public yes_no_message_02 As String
    Public yes_no_headline_03 As String
    Public yes_no_message_03 As String
    Public yes_no_headline_04 As String
    Public yes_no_message_04 As String
    Public yes_no_headline_05 As String
    Public yes_no_message_05 As String
    Public yes_no_headline_06 As String
    Public yes_no_message_06 As String
    Public yes_no_headline_07 As String
    Public yes_no_message_07 As String
    Public yes_no_headline_08 As String
    Public yes_no_message_08 As String
    Public yes_no_headline_09 As String
    Public yes_no_message_09 As String


End Module
