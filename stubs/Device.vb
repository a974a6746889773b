''' <summary>
''' Stand-in for the serial infrared interface and one charge controller behind it. It works on the
''' far end of a pty pair (stubs/device.sh): a mode byte switches the interface mode; in Slow and Fast
''' mode read frames are answered from a table of 16-bit values and write frames change that table;
''' in Bootload mode start, block and end frames are checked and answered, and the received image is
''' written to a file on the end frame.
''' Start: mono Device.exe port table_file bus_address image_file
''' </summary>
Module Device

    Dim eingang As IO.FileStream
    Dim ausgang As IO.FileStream
    Dim tabelle(255) As Integer
    Dim modus As Integer = 0
    Dim bus_adresse As Byte
    Dim image_datei As String
    Dim image(65535) As Byte
    Dim image_anfang As Integer = 65536
    Dim image_ende As Integer = 0

    ''' <summary>
    ''' Block n of a &amp;H81 read frame asks these ids, in this order.
    ''' </summary>
    Function block_ids(ByVal block As Integer) As Integer()
        If block = 1 Then Return New Integer() {1, 2, 3, 6, 7, 8, 9, 10, 11, 14, 15, 16, 17, 18, 19, 20}
        If block = 8 Then Return New Integer() {87, 86, 85, 84, 83, 82, 81, 80}
        Return New Integer() {}
    End Function

    Sub Main(ByVal args() As String)
        eingang = New IO.FileStream(args(0), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        ausgang = New IO.FileStream(args(0), IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.ReadWrite)
        For Each zeile As String In IO.File.ReadAllLines(args(1))
            Dim felder() As String = zeile.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If felder.Length = 2 Then tabelle(CInt(felder(0))) = CInt(felder(1))
        Next
        bus_adresse = CByte(args(2))
        image_datei = args(3)
        Console.WriteLine("stand-in ready, bus address " & bus_adresse)

        Do
            Dim erstes_byte As Integer = eingang.ReadByte()
            If erstes_byte < 0 Then Exit Do
            If erstes_byte = 4 Or erstes_byte = 115 Or erstes_byte = 102 Or erstes_byte = 98 Or erstes_byte = 114 Then
                modus = erstes_byte
                Console.WriteLine("mode " & modus)
            ElseIf modus = 115 Or modus = 102 Then
                lesen_oder_schreiben(erstes_byte)
            ElseIf modus = 98 Then
                bootload_frame(erstes_byte)
            End If
        Loop
    End Sub

    Function lesen(ByVal anzahl As Integer) As Byte()
        Dim daten(anzahl - 1) As Byte
        Dim gelesen As Integer = 0
        While gelesen < anzahl
            Dim neu As Integer = eingang.Read(daten, gelesen, anzahl - gelesen)
            If neu <= 0 Then End
            gelesen += neu
        End While
        Return daten
    End Function

    Sub senden(ByVal daten() As Byte)
        ausgang.Write(daten, 0, daten.Length)
        ausgang.Flush()
    End Sub

    ''' <summary>
    ''' Read frame [check, &amp;HA5, kind, n] with check = kind Xor n; write frame
    ''' [Not address, address, Not value, value]. Anything else is ignored.
    ''' </summary>
    Sub lesen_oder_schreiben(ByVal erstes_byte As Integer)
        Dim rest() As Byte = lesen(3)
        If rest(0) = &HA5 And erstes_byte = (rest(1) Xor rest(2)) And (rest(1) = &H80 Or rest(1) = &H81) Then
            Dim ids() As Integer = If(rest(1) = &H80, New Integer() {rest(2)}, block_ids(rest(2)))
            If ids.Length = 0 Then Exit Sub
            Dim antwort(ids.Length * 4 - 1) As Byte
            For i As Integer = 0 To ids.Length - 1
                antwort(i * 4 + 0) = ids(i) >> 8
                antwort(i * 4 + 1) = ids(i) And 255
                antwort(i * 4 + 2) = (tabelle(ids(i)) >> 8) And 255
                antwort(i * 4 + 3) = tabelle(ids(i)) And 255
            Next
            senden(antwort)
        ElseIf erstes_byte = 255 - rest(0) And rest(1) = 255 - rest(2) Then
            tabelle(rest(0)) = rest(2)
            Console.WriteLine("write " & Hex(rest(0)) & " " & Hex(rest(2)))
        End If
    End Sub

    ''' <summary>
    ''' Start [addr, 122, 9, crc], block [addr, 122, 3, target low, target high, 0, 1536 bytes, crc],
    ''' end [addr, 122, 8, crc]. The reply is [addr, 122, command, status, crc low, crc high] with
    ''' status 2 when address and CRC hold, else 1.
    ''' </summary>
    Sub bootload_frame(ByVal erstes_byte As Integer)
        Dim kopf() As Byte = lesen(2)
        Dim command As Byte = kopf(1)
        Dim laenge As Integer = If(command = 3, 1544, 5)
        If kopf(0) <> 122 Or (command <> 3 And command <> 8 And command <> 9) Then Exit Sub
        Dim frame(laenge - 1) As Byte
        frame(0) = erstes_byte
        frame(1) = kopf(0)
        frame(2) = command
        Array.Copy(lesen(laenge - 3), 0, frame, 3, laenge - 3)

        Dim crc As Integer = crc16(frame, laenge - 2)
        Dim gut As Boolean = frame(0) = bus_adresse And frame(laenge - 2) = (crc And 255) And frame(laenge - 1) = (crc >> 8)
        If gut And command = 3 Then
            ' The target counts program memory units, two for every three payload bytes, so the
            ' 1536 bytes of a block fill the 1024 units up to the next block's target.
            Dim ziel As Integer = ((frame(3) + frame(4) * 256) \ 2) * 3
            Array.Copy(frame, 6, image, ziel, 1536)
            image_anfang = Math.Min(image_anfang, ziel)
            image_ende = Math.Max(image_ende, ziel + 1536)
            Console.WriteLine("block at " & (frame(3) + frame(4) * 256))
        End If
        If gut And command = 8 And image_ende > image_anfang Then
            Dim bild(image_ende - image_anfang - 1) As Byte
            Array.Copy(image, image_anfang, bild, 0, bild.Length)
            IO.File.WriteAllBytes(image_datei, bild)
            Console.WriteLine("image written, " & bild.Length & " bytes")
        End If

        Dim antwort() As Byte = {frame(0), 122, command, If(gut, 2, 1), 0, 0}
        crc = crc16(antwort, 4)
        antwort(4) = crc And 255
        antwort(5) = crc >> 8
        senden(antwort)
    End Sub

    ''' <summary>
    ''' CRC-16 with start value &amp;HFFFF and the reflected polynomial &amp;HA001.
    ''' </summary>
    Function crc16(ByVal daten() As Byte, ByVal anzahl As Integer) As Integer
        Dim crc As Integer = &HFFFF
        For i As Integer = 0 To anzahl - 1
            crc = crc Xor daten(i)
            For bit As Integer = 0 To 7
                If (crc And 1) <> 0 Then crc = (crc >> 1) Xor &HA001 Else crc = crc >> 1
            Next
        Next
        Return crc
    End Function

End Module
