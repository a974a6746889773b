Public Class MessagesTests

    ''' <summary>
    ''' Shows the message of the code and gives the headline of the box it opened, which it closes.
    ''' </summary>
    Shared Function headline(ByVal code As Integer) As String
        Dim gesehen As String = Nothing
        Dim uhr As New Timer With {.Interval = 100}
        AddHandler uhr.Tick, Sub()
                                 For Each box As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                     gesehen = box.Text
                                     box.Close()
                                 Next
                             End Sub
        uhr.Start()
        Message_function_2(code, "", number)
        uhr.Dispose()
        Return gesehen
    End Function

    <Fact>
    Sub Codes_102_to_108_show_their_own_text()
        headline_102 = "headline 102"
        headline_108 = "headline 108"
        Assert.Equal("headline 102", headline(102))
        Assert.Equal("headline 108", headline(108))
    End Sub

End Class
