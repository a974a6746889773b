''' <summary>
''' Tests the splitting of semicolon text into a line array capped at 100 entries, and a daily
''' production log that gets its header lines only when the file is new.
''' </summary>
Public Class LogTests

    <Fact>
    Sub Protocol_text_is_split_into_at_most_100_lines()
        Dim zeilen(333) As String
        Dim anzahl As Integer = 0
        ' The empty field between the two semicolons yields no line.
        zeilen_umbruch_protocol("first;second;;third;", zeilen, "", anzahl)
        Assert.Equal(3, anzahl)
        Assert.Equal({"first", "second", "third"}, zeilen.Take(3).ToArray())
        zeilen_umbruch_protocol(String.Concat(Enumerable.Repeat("entry;", 150)), zeilen, "", anzahl)
        Assert.Equal(100, anzahl)
        ' 150 entries stop at 100, so index 100 stays Nothing.
        Assert.Null(zeilen(100))
    End Sub

    <Fact>
    Sub Production_log_writes_headers_only_into_a_new_day_file()
        Dim ordner As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        log_production_steps(ordner, "Load_check", "Date;Port;Check;Result", "----", "line 1")
        log_production_steps(ordner, "Load_check", "Date;Port;Check;Result", "----", "line 2")
        Dim datei As String = IO.Directory.GetFiles(ordner).Single()
        ' The name uses year, month and day without zero padding.
        Assert.EndsWith("CIS-MPPT_Production-log_" & Now.Year & "-" & Now.Month & "-" & Now.Day & "_Load_check.txt", datei)
        Assert.Equal({"Date;Port;Check;Result", "----", "line 1", "line 2"}, IO.File.ReadAllLines(datei))
    End Sub

End Class
