<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FunctionsTests

    <Fact>
    Sub Hex_text_gets_two_characters()
        ' Hex(10) gives "A", which is padded to "0A"; a two-character text like "3F" stays as it
        ' is.
        Assert.Equal("0A", zweistellig_anzeigen(Hex(10)))
        Assert.Equal("3F", zweistellig_anzeigen(Hex(63)))
    End Sub

    <Fact>
    Sub Reply_group_answers_its_id_from_both_id_bytes()
        ' The id is the first byte times 256 plus the second: 1 * 256 + 2 = 258 and 0x40 = 64;
        ' swapping the bytes or changing one fails.
        Assert.True(Prüfung_16bit_command_answer(0, &H40, 7, 7, 64))
        Assert.True(Prüfung_16bit_command_answer(1, 2, 0, 0, 258))
        Assert.False(Prüfung_16bit_command_answer(0, &H41, 0, 0, 64))
        Assert.False(Prüfung_16bit_command_answer(2, 1, 0, 0, 258))
    End Sub

    <Fact>
    Sub Two_byte_values_signed_and_unsigned()
        ' 0xFFFE is 65534 unsigned and -2 as a signed two-byte value; 1 * 256 + 44 = 300.
        Assert.Equal(65534L, dez_ausgabe_2Byte_unsigned(&HFF, &HFE))
        Assert.Equal(-2L, dez_ausgabe_2Byte(&HFF, &HFE))
        Assert.Equal(300L, dez_ausgabe_2Byte(1, 44))
        Assert.Equal("+03", dez_ausgabe_2Byte(0, 3).ToString("+00"))
    End Sub

    <Fact>
    Sub Bits_start_with_the_lowest()
        Dim bits(8) As Integer
        dez_in_bin(&H86, bits)
        ' 0x86 is binary 10000110, read here from the lowest bit.
        Assert.Equal(New Integer() {0, 1, 1, 0, 0, 0, 0, 1}, bits.Take(8).ToArray())
    End Sub

    <Fact>
    Sub Inverse_byte_of_a_write_frame()
        Dim inverse As Byte
        ' 0x57 with every bit flipped is 0xA8.
        invers_byte(&H57, inverse)
        Assert.Equal(CByte(&HA8), inverse)
    End Sub

    <Fact>
    Sub Semicolon_lines_fill_from_the_start_index()
        Dim daten(5) As Byte
        Dim name As String = ""
        semmikolon_separiert_bytes(2, "7;8;9;", 3, daten)
        ' With 2 as first argument only 7 and 8 are stored, at indices 3 and 4.
        Assert.Equal(New Byte() {0, 0, 0, 7, 8, 0}, daten)
        semmikolon_separiert_text_and_bytes(2, "Gel;4;5;6;", 0, name, daten)
        Assert.Equal("Gel", name)
        Assert.Equal(New Byte() {4, 5, 0, 7, 8, 0}, daten)
    End Sub

End Class
