''' <summary>
''' Draws the settings sheet onto an in-memory bitmap for both controller types and checks a pixel
''' of its frame. Then drives the main form's two print buttons to print to a PDF printer and reads
''' the PDF back as text to find the entered texts.
''' </summary>
Public Class PrintTests

    <Theory>
    <InlineData("Single Load")>
    <InlineData("Dual Load")>
    Sub Settings_sheet_is_drawn_with_its_frame(ByVal typ As String)
        Current_Software_path = AppDomain.CurrentDomain.BaseDirectory
        Controller_typ = typ
        Using blatt As New Bitmap(850, 1100)
            Using g As Graphics = Graphics.FromImage(blatt)
                g.Clear(Color.White)
                print_function(g, New Rectangle(0, 0, 850, 1100))
            End Using
            ' A pixel at x 40 is expected to lie on the black frame, one at x 20 in the white
            ' margin outside it.
            Assert.Equal(Color.Black.ToArgb(), blatt.GetPixel(40, 500).ToArgb())
            Assert.Equal(Color.White.ToArgb(), blatt.GetPixel(20, 500).ToArgb())
        End Using
    End Sub

    <Fact>
    Sub Print_after_the_preview_sends_the_whole_sheet_to_the_printer()
        ' The PDF folder lies under the home directory, taken from the sixth field of the user's
        ' passwd line.
        Dim pdf_ordner As String = IO.Path.Combine(IO.File.ReadAllLines("/etc/passwd").First(Function(zeile) zeile.StartsWith(Environment.UserName & ":")).Split(":"c)(5), "PDF")
        Dim start As Date = Now.AddSeconds(-1)
        ' Calls the protected OnClick through reflection, so the buttons' click handlers run on a
        ' form that is never shown.
        Dim klick = Sub(knopf As Button) GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(knopf, {EventArgs.Empty})
        Using fenster As New Form_main
            fenster.TextBox_System_customer_print_text.Text = "Anlage Tal"
            fenster.TextBox_System_comments_print_text_2.Text = "Zweite Zeile"
            fenster.ComboBox_printer.SelectedItem = "PDF"
            ' Closes the preview once printing ends; BeginInvoke posts the close instead of
            ' running it inside the EndPrint handler.
            AddHandler fenster.PrintDocument1.EndPrint, Sub() If fenster.PrintPreviewDialog1.Visible Then fenster.PrintPreviewDialog1.BeginInvoke(New MethodInvoker(AddressOf fenster.PrintPreviewDialog1.Close))
            klick(fenster.Button37)
            klick(fenster.Button38)
        End Using
        Dim text As String = ""
        ' Polls every half second for up to 30 seconds, reading only PDFs written since start.
        For versuch As Integer = 1 To 60
            Threading.Thread.Sleep(500)
            For Each pdf As String In If(IO.Directory.Exists(pdf_ordner), IO.Directory.GetFiles(pdf_ordner, "*.pdf"), {})
                If IO.File.GetLastWriteTime(pdf) < start Then Continue For
                Dim leser As Process = Process.Start(New ProcessStartInfo("pdftotext", """" & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                text = leser.StandardOutput.ReadToEnd()
                leser.WaitForExit()
            Next
            If text.Contains("www.ixsara.com") Then Exit For
        Next
        Assert.Contains("Anlage Tal", text)
        Assert.Contains("Zweite Zeile", text)
        Assert.Contains("www.ixsara.com", text)
    End Sub

End Class
