''' <summary>
''' Runs stubs/device.sh with a table of its own and points interface_port at the stand-in's port.
''' </summary>
Public Class StandIn
    Implements IDisposable

    ''' <summary>
    ''' Output lines of the process after its two start lines, filled by the reader thread; read it
    ''' after Dispose, which waits for that thread.
    ''' </summary>
    Public ReadOnly Ausgabe As New List(Of String)
    ReadOnly prozess As Process
    ReadOnly leser As Threading.Thread

    ''' <summary>
    ''' Climbs from the base directory through parent folders until one of them holds a stubs
    ''' folder.
    ''' </summary>
    Shared Function stubs_ordner() As String
        Dim ordner As String = AppDomain.CurrentDomain.BaseDirectory
        While Not IO.Directory.Exists(IO.Path.Combine(ordner, "stubs"))
            ordner = IO.Path.GetDirectoryName(ordner.TrimEnd("/"c))
        End While
        Return IO.Path.Combine(ordner, "stubs")
    End Function

    Sub New(ByVal tabelle As String, Optional ByVal image As String = "/dev/null", Optional ByVal adresse As Integer = 16)
        Dim tabellen_datei As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(tabellen_datei, tabelle)
        prozess = Process.Start(New ProcessStartInfo("bash", String.Join(" ", IO.Path.Combine(stubs_ordner(), "device.sh"), tabellen_datei, adresse, image)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' The first line names the port to use, and the second must announce readiness before any
        ' test talks to the port.
        interface_port = prozess.StandardOutput.ReadLine()
        Dim zeile As String = prozess.StandardOutput.ReadLine()
        Assert.StartsWith("stand-in ready", zeile)
        leser = New Threading.Thread(Sub()
                                         zeile = prozess.StandardOutput.ReadLine()
                                         While zeile IsNot Nothing
                                             Ausgabe.Add(zeile)
                                             zeile = prozess.StandardOutput.ReadLine()
                                         End While
                                     End Sub)
        leser.Start()
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        ' Kills the process by id, waits for it, then joins the reader, whose ReadLine returns
        ' Nothing once the output closes.
        Process.Start("kill", prozess.Id.ToString()).WaitForExit()
        prozess.WaitForExit()
        leser.Join()
    End Sub

End Class
