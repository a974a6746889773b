''' <summary>
''' Small helper functions shared by the interface, production, bootloader and data logger modules.
''' </summary>
Module Functions

    ''' <summary>
    ''' A hex text with two characters: "A" gives "0A", "3F" stays "3F".
    ''' </summary>
    Function zweistellig_anzeigen(ByVal hex_text As String) As String
        If Len(hex_text) < 2 Then Return "0" & hex_text
        Return hex_text
    End Function

    ''' <summary>
    ''' True when the reply group [id high, id low, value high, value low] answers the asked id.
    ''' </summary>
    Function Prüfung_16bit_command_answer(ByVal byte_0 As Byte, ByVal byte_1 As Byte, ByVal byte_2 As Byte, ByVal byte_3 As Byte, ByVal id As Integer) As Boolean
        Return CInt(byte_0) * 256 + byte_1 = id
    End Function

    Function dez_ausgabe_2Byte_unsigned(ByVal high_byte As Byte, ByVal low_byte As Byte) As Long
        Return CLng(high_byte) * 256 + low_byte
    End Function

    ''' <summary>
    ''' Signed 16 bit value: &amp;HFF, &amp;HFE gives -2.
    ''' </summary>
    Function dez_ausgabe_2Byte(ByVal high_byte As Byte, ByVal low_byte As Byte) As Long
        Dim wert As Long = dez_ausgabe_2Byte_unsigned(high_byte, low_byte)
        If wert >= 32768 Then wert = wert - 65536
        Return wert
    End Function

    Function dez_ausgabe_1Byte_unsigned(ByVal wert_byte As Byte) As Long
        Return wert_byte
    End Function

    ''' <summary>
    ''' Splits a byte into its eight bits: bits(0) is the lowest bit (weight 1), bits(7) the highest.
    ''' </summary>
    Function dez_in_bin(ByVal wert As Integer, ByVal bits() As Integer)
        For i As Integer = 0 To 7
            bits(i) = (wert >> i) And 1
        Next
    End Function

    ''' <summary>
    ''' inverse = 255 - wert, the checking byte of a write frame.
    ''' </summary>
    Function invers_byte(ByVal wert As Byte, ByRef inverse As Byte)
        inverse = 255 - wert
    End Function

    ''' <summary>
    ''' Puts the first anzahl ";"-separated numbers of zeile into daten_bytes(start ...).
    ''' </summary>
    Function semmikolon_separiert_bytes(ByVal anzahl As Integer, ByVal zeile As String, ByVal start As Integer, ByVal daten_bytes() As Byte)
        Dim felder() As String = zeile.Split(";"c)
        For i As Integer = 0 To anzahl - 1
            daten_bytes(start + i) = CByte(felder(i))
        Next
    End Function

    ''' <summary>
    ''' Like semmikolon_separiert_bytes, with a leading name field ("name;b0;b1;...;").
    ''' </summary>
    Function semmikolon_separiert_text_and_bytes(ByVal anzahl As Integer, ByVal zeile As String, ByVal start As Integer, ByRef name As String, ByVal daten_bytes() As Byte)
        name = zeile.Split(";"c)(0)
        semmikolon_separiert_bytes(anzahl, zeile.Substring(name.Length + 1), start, daten_bytes)
    End Function

    ''' <summary>
    ''' Reads one 16-bit value with the read frame command_0 to command_3 (id = command_3) and checks it:
    ''' the reply must answer that id and the value must lie from minimum to maximum (600 to 700 for
    ''' the measurement that Import_Serialnumber_function reads). wiederholungen is the number of
    ''' further tries after a failed one (0: one try only). Returns True on failure, False when the
    ''' value is good; wert gets the value, wert_bytes(0) its high and wert_bytes(1) its low byte.
    ''' </summary>
    Function einlesen_und_prüfen_16bit(ByVal command_0 As Byte, ByVal command_1 As Byte, ByVal command_2 As Byte, ByVal command_3 As Byte, ByVal minimum As Integer, ByVal maximum As Integer, ByVal wiederholungen As Integer, ByRef wert As Integer, ByRef wert_bytes() As Byte) As Boolean
        Dim command() As Byte = {command_0, command_1, command_2, command_3}
        Dim echo(11) As Byte
        Dim antwort(11) As Byte

        For versuch As Integer = 0 To wiederholungen
            If interface_communication_cis(command, 4, echo, False, antwort, 4, False) = 0 And Prüfung_16bit_command_answer(antwort(0), antwort(1), antwort(2), antwort(3), command_3) Then
                wert = dez_ausgabe_2Byte_unsigned(antwort(2), antwort(3))
                wert_bytes(0) = antwort(2)
                wert_bytes(1) = antwort(3)
                If wert >= minimum And wert <= maximum Then Return False
            End If
        Next
        Return True
    End Function

End Module
