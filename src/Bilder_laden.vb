''' <summary>
''' Loads the images the user interface draws from the setup_files folder beneath
''' Current_Software_path and exposes each one as a public module-level Bitmap, so any form can
''' assign or draw it without opening files itself. The module's shared initializer sets all fields
''' in declaration order the first time any member of the module is accessed, so
''' Current_Software_path must already hold the install folder by then. If any file is missing or
''' unreadable, the Bitmap constructor throws and the whole initializer fails. After that, every
''' access to any field of the module raises a TypeInitializationException, not just access to the
''' one image.
''' </summary>
Module Bilder_laden


    'For MAT 850 or MAT 850
    'Komponenten Grafiken für MAT
    Public on_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "on.PNG"))
    ''' <summary>
    ''' A Bitmap built from a file path keeps that file open for as long as the Bitmap lives, so the
    ''' PNGs under setup_files cannot be replaced or deleted while these fields hold them.
    ''' </summary>
    Public off_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "off.PNG"))
    ''' <summary>
    ''' IO.Path.Combine inserts the separators itself, so this field resolves to
    ''' Current_Software_path, then setup_files, then Controll_Unit.PNG; if Current_Software_path is
    ''' Nothing, Path.Combine throws ArgumentNullException and the module fails to initialize.
    ''' </summary>
    Public Controll_Unit_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Controll_Unit.PNG"))
    ''' <summary>
    ''' Sixteen arrow images follow one pattern, numbered 00 through 15. Because they are separate
    ''' fields rather than an array, code that picks one from a numeric position has to name each
    ''' field. Adding another position means adding both a PNG file and a field here.
    ''' </summary>
    Public Pfeile_Position_00_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Pfeile_Position_00.PNG"))
    Public Pfeile_Position_01_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Pfeile_Position_01.PNG"))
    Public Pfeile_Position_02_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Pfeile_Position_02.PNG"))
    Public Pfeile_Position_03_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Pfeile_Position_03.PNG"))
    Public Pfeile_Position_04_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Pfeile_Position_04.PNG"))
    Public Pfeile_Position_05_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Pfeile_Position_05.PNG"))
    Public Pfeile_Position_06_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Pfeile_Position_06.PNG"))
    Public Pfeile_Position_07_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Pfeile_Position_07.PNG"))
    Public Pfeile_Position_08_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Pfeile_Position_08.PNG"))
    Public Pfeile_Position_09_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Pfeile_Position_09.PNG"))
    Public Pfeile_Position_10_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Pfeile_Position_10.PNG"))
    Public Pfeile_Position_11_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Pfeile_Position_11.PNG"))
    Public Pfeile_Position_12_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Pfeile_Position_12.PNG"))
    Public Pfeile_Position_13_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Pfeile_Position_13.PNG"))
    Public Pfeile_Position_14_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Pfeile_Position_14.PNG"))
    Public Pfeile_Position_15_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Pfeile_Position_15.PNG"))
    ''' <summary>
    ''' Field and file names differ here: Tag_Diagramm reads Day.PNG and Nacht_Diagramm reads
    ''' Night.PNG, while Tag_picture and Nacht_picture below read Tag.PNG and Nacht.PNG, so four
    ''' distinct files back these four fields.
    ''' </summary>
    Public Tag_Diagramm As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Day.PNG"))
    Public Nacht_Diagramm As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Night.PNG"))
    Public Tag_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Tag.PNG"))
    Public Nacht_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Nacht.PNG"))

    Public Light_On_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Light_On.PNG"))
    Public Light_Dimming_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Light_Dimming.PNG"))
    Public Uhrzeit_Skala_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Uhrzeit_Skala.PNG"))

    'unterschied zwischen nacht und nachtlevel wird im tab schedule immer näher erklärt
    Public diagramm_nightlevel_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Nightlevel_diagram.PNG"))


    ''' <summary>
    ''' Eight explanation images follow, each loaded from its own file, so a single missing one
    ''' stops initialization of the whole module, not just the screen that shows it.
    ''' </summary>
    Public Explanation_middle_night_dimming_single_load_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Explanation_middle_night_dimming_single_load.PNG"))
    Public Explanation_middle_night_loadon_single_load_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Explanation_middle_night_loadon_single_load.PNG"))
    Public Explanation_dusk_dawn_loadon_single_load_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Explanation_dusk_dawn_loadon_single_load.PNG"))
    Public Explanation_dusk_dawn_dimming_single_load_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Explanation_dusk_dawn_dimming_single_load.PNG"))
    Public Explanation_dusk_dawn_dual_load_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Explanation_dusk_dawn_dual_load.PNG"))
    Public Explanation_middle_night_dual_load_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Explanation_middle_night_dual_load.PNG"))
    ''' <summary>
    ''' The dusk2dawn files are separate from the dusk_dawn files on the lines above; the two
    ''' spellings name different images and must stay distinct when renaming.
    ''' </summary>
    Public Explanation_dusk2dawn_dual_load_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Explanation_dusk2dawn_dual_load.PNG"))
    Public Explanation_dusk2dawn_dimming_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Explanation_dusk2dawn_dimming.PNG"))

    Public logo_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "logo.PNG"))
    ''' <summary>
    ''' Beispiel_SOC_Dimming is read from SOC_Bsp.PNG, so the file name, not the field name, decides
    ''' which image appears.
    ''' </summary>
    Public Beispiel_SOC_Dimming As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "SOC_Bsp.PNG"))
    Public SOC_leer_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "SOC_leer.PNG"))

    ''' <summary>
    ''' Six numbered SOC images, 1 through 6, are each loaded from their own file, separate from
    ''' SOC_leer.PNG above.
    ''' </summary>
    Public SOC1_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "SOC1.PNG"))
    Public SOC2_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "SOC2.PNG"))
    Public SOC3_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "SOC3.PNG"))
    Public SOC4_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "SOC4.PNG"))
    Public SOC5_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "SOC5.PNG"))
    Public SOC6_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "SOC6.PNG"))


    ''' <summary>
    ''' From here the extensions are lowercase .png while earlier entries use .PNG; Windows file
    ''' lookups ignore case by default, so both resolve there, but a case-sensitive file system
    ''' would need the names to match exactly.
    ''' </summary>
    Public Dusk_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Dusk.png"))
    ''' <summary>
    ''' The file name uses hyphens while the field uses underscores, so a rename of the field must
    ''' leave Middle-of-Night.png unchanged on disk.
    ''' </summary>
    Public Middle_of_Night_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Middle-of-Night.png"))
    Public Dawn_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Dawn.png"))

    Public ixsara_logo_orange_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Logo_ixsara_orange.png"))

    'data_logger error pictures
    '-------------------------------------------------------------------------------------
    Public datalogger_error_01_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "daten-logger_battery-fully_charged.PNG"))
    ''' <summary>
    ''' The data logger error images are numbered 01 through 08, starting on the line above, eight
    ''' in all. Unlike the status sets further down, each number reads a different file.
    ''' </summary>
    Public datalogger_error_02_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "daten-logger_battery-empty.PNG"))
    Public datalogger_error_03_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "daten-logger_PV_overcurrent.PNG"))
    Public datalogger_error_04_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "daten-logger_load_overcurrent.PNG"))
    Public datalogger_error_05_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "daten-logger_battery_overvoltage.PNG"))
    Public datalogger_error_06_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "daten-logger_PV_off_overtemp.PNG"))
    Public datalogger_error_07_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "daten-logger_battery_Load_off_overtemperature.PNG"))
    Public datalogger_error_08_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "daten-logger_PV_reduction.PNG"))
    '-------------------------------------------------------------------------------------

    'status ok pictures
    '_________________________________________________________________________________________________
    Public status_ok_picture_00 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    ''' <summary>
    ''' The twenty-three status_ok fields, 00 through 22, all load the same status_ok.PNG. Each New
    ''' Bitmap still creates its own object, so one field's image can be changed or disposed without
    ''' touching the others. The cost is twenty-three decodes of one file when the module
    ''' initializes, and every copy keeps that file open.
    ''' </summary>
    Public status_ok_picture_01 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    Public status_ok_picture_02 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    Public status_ok_picture_03 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    Public status_ok_picture_04 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    Public status_ok_picture_05 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    Public status_ok_picture_06 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    Public status_ok_picture_07 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    Public status_ok_picture_08 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    Public status_ok_picture_09 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    Public status_ok_picture_10 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    Public status_ok_picture_11 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    Public status_ok_picture_12 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    Public status_ok_picture_13 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    Public status_ok_picture_14 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    Public status_ok_picture_15 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    Public status_ok_picture_16 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    Public status_ok_picture_17 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    Public status_ok_picture_18 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    Public status_ok_picture_19 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    Public status_ok_picture_20 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    Public status_ok_picture_21 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    Public status_ok_picture_22 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_ok.PNG"))
    '_________________________________________________________________________________________________

    'status error pictures
    '__________________________________________________________________________________________________
    Public status_error_picture_00 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    ''' <summary>
    ''' The same pattern applies to status_error.PNG: twenty-three independent Bitmaps, 00 through
    ''' 22, matching the status_ok set index for index, so each index from 00 to 22 has one ok image
    ''' and one error image.
    ''' </summary>
    Public status_error_picture_01 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    Public status_error_picture_02 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    Public status_error_picture_03 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    Public status_error_picture_04 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    Public status_error_picture_05 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    Public status_error_picture_06 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    Public status_error_picture_07 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    Public status_error_picture_08 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    Public status_error_picture_09 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    Public status_error_picture_10 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    Public status_error_picture_11 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    Public status_error_picture_12 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    Public status_error_picture_13 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    Public status_error_picture_14 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    Public status_error_picture_15 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    Public status_error_picture_16 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    Public status_error_picture_17 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    Public status_error_picture_18 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    Public status_error_picture_19 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    Public status_error_picture_20 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    Public status_error_picture_21 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    Public status_error_picture_22 As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_error.PNG"))
    '__________________________________________________________________________________________________

    'Verlaufsdiagramme
    Public traffic_light_green_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "traffic_light_green.png"))
    ''' <summary>
    ''' Four traffic light images, green, orange, red and off, are loaded from four separate files.
    ''' Being plain Bitmaps with no state attached, they only change what is shown when other code
    ''' assigns them.
    ''' </summary>
    Public traffic_light_orange_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "traffic_light_orange.png"))
    Public traffic_light_red_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "traffic_light_red.png"))
    Public traffic_light_off_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "traffic_light_off.png"))

    'load_on/load_off/Dim/load pictures
    Public loadon_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Load_on.png"))
    ''' <summary>
    ''' Moon and Sun sit among the load pictures. Like every field in this module, they are plain
    ''' Bitmaps with no state attached, so the code that shows them decides when each one appears.
    ''' </summary>
    Public Moon_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Moon.png"))
    Public Sun_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "Sun.png"))
    ''' <summary>
    ''' Here the file names carry a status_ prefix that the field names lack: load_error_picture
    ''' reads status_load_error.png, and the two load_off fields read status_load_off_LVD.png and
    ''' status_load_off_Undervoltage.png.
    ''' </summary>
    Public load_error_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_load_error.png"))
    Public load_off_LVD_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_load_off_LVD.png"))
    Public load_off_undervoltage_picture As New Bitmap(IO.Path.Combine(Current_Software_path, "setup_files", "status_load_off_Undervoltage.png"))


End Module
