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
            Assert.Equal(Color.Black.ToArgb(), blatt.GetPixel(40, 500).ToArgb())
            Assert.Equal(Color.White.ToArgb(), blatt.GetPixel(20, 500).ToArgb())
        End Using
    End Sub

End Class
