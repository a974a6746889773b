' Appends text records to daily log files: a production log in a folder the caller gives, and a
' bootloading log in a fixed folder under My Documents. Both writers build the file name from the
' current year, month and day. Each opens its file with OpenOrCreate and seeks to the end before
' writing, so repeated calls on one day add to one file. log_production_steps writes its two
' header lines only when the file did not exist before the call. schreibe_Eintrag_in_log_file_
' first passes the shared bootloading text through zeilen_umbruch_protocol to cut it into lines at
' each ";", then writes the port and timing settings followed by those lines in blocks of ten.
Imports System.IO



Module Log_Dateien
    ''' <summary>
    ''' Appends protocol_text_zeilen as one line to a file named from a fixed prefix, the current
    ''' date and filename inside folder_path. Failures are shown in a message box rather than raised
    ''' to the caller.
    ''' </summary>
    Public Function log_production_steps(ByVal folder_path As String, ByVal filename As String, ByVal überschriften_1 As String, ByVal überschriften_2 As String, ByVal protocol_text_zeilen As String)
        Try
            ' CreateDirectory does nothing when the folder already exists and creates any missing
            ' parent folders. If it fails, for example on an invalid path, the function shows a
            ' message and leaves without writing.
            Directory.CreateDirectory(folder_path)
        Catch
            MsgBox("Error: folder path for log file")
            Exit Function
        End Try

        Dim log_file_available As Boolean

        Dim fs As FileStream
        Dim myWriter As StreamWriter

        log_file_available = True

        ' Create or open the file
        Dim rueckgabe_von_file_exists As Boolean = File.Exists(folder_path & "\" & "CIS-MPPT_Production-log_" & DateTime.Now.Year.ToString("####") & "-" & DateTime.Now.Month.ToString("##") & "-" & DateTime.Now.Day.ToString("##") & "_" & filename & ".txt")

        ' The existence test has to come before the FileStream is opened, because OpenOrCreate
        ' creates the file and a later test would always find it. log_file_available ends up True
        ' only for a file that is new today, and that flag decides whether the header lines are
        ' written.
        If rueckgabe_von_file_exists = True Then
            log_file_available = False
        Else
            log_file_available = True
        End If

        Try

            ' FileAccess.Write with OpenOrCreate keeps any existing content. Month and day are
            ' formatted with "##", which adds no leading zero, so month 3 and day 7 produce "-3-7"
            ' in the name.
            fs = New FileStream(folder_path & "\" & "CIS-MPPT_Production-log_" & DateTime.Now.Year.ToString("####") & "-" & DateTime.Now.Month.ToString("##") & "-" & DateTime.Now.Day.ToString("##") & "_" & filename & ".txt", FileMode.OpenOrCreate, FileAccess.Write)
            myWriter = New StreamWriter(fs)
            ' Without this seek the writer would start at position 0 and overwrite the oldest text
            ' instead of appending.
            myWriter.BaseStream.Seek(0, SeekOrigin.End)    ' move to end of file


            If File.Exists(folder_path & "\" & "CIS-MPPT_Production-log_" & DateTime.Now.Year.ToString("####") & "-" & DateTime.Now.Month.ToString("##") & "-" & DateTime.Now.Day.ToString("##") & "_" & filename & ".txt") Then
                myWriter.BaseStream.Seek(0, SeekOrigin.End)    ' move to end of file
                ' Headers go only at the top of a new file. For example, the first call of a day
                ' writes three lines (two headers and the text), and each later call that day
                ' writes one line.
                If log_file_available = True Then
                    myWriter.WriteLine(überschriften_1)
                    myWriter.WriteLine(überschriften_2)
                End If
                myWriter.WriteLine(protocol_text_zeilen)
                ' Close flushes the StreamWriter buffer and releases the file, so the next call
                ' can open it again.
                myWriter.Close()


            Else

            End If


        Catch
            ' Any failure while opening or writing ends up here and is reported in a message box,
            ' and the function then returns normally.
            MsgBox("Not possible to save the test")
        End Try

    End Function

    ''' <summary>
    ''' zeilen is filled in place: the array reference is passed by value, but its elements are the
    ''' caller's. Empty entries are skipped and take no slot; these come from two adjacent
    ''' separators or a trailing ";". Example: "a;;b;" puts "a" in zeilen(0) and "b" in zeilen(1)
    ''' and sets zeilen_anzahl to 2. Entries after the hundredth are dropped, so zeilen needs at
    ''' least 100 slots when the text can hold that many.
    ''' </summary>
    Public Function zeilen_umbruch_protocol(ByVal protocol_text As String, ByVal zeilen() As String, ByVal docpath As String, ByRef zeilen_anzahl As Integer)
        ' One line of zeilen per ";"-separated entry of protocol_text, at most 100; zeilen_anzahl gets the number of lines.
        zeilen_anzahl = 0
        For Each eintrag As String In Split(protocol_text, ";")
            If eintrag <> "" And zeilen_anzahl < 100 Then
                zeilen(zeilen_anzahl) = eintrag
                zeilen_anzahl = zeilen_anzahl + 1
            End If
        Next
    End Function

    ''' <summary>
    ''' Appends one bootloading session to a per-day file,
    ''' CYMERO_BOOTLOAD-LOG_&lt;year&gt;-&lt;month&gt;-&lt;day&gt;.txt, under My Documents. The
    ''' session shows the port and timing settings, followed by up to 100 protocol lines.
    ''' </summary>
    Public Function schreibe_Eintrag_in_log_file_()
        'create log file

        Dim docpath As String
        ' The array has 334 slots (0 to 333), but only slots 0 to 99 are ever filled or written
        ' below.
        Dim ar_empty_strings(333) As String


        ' Clears exactly the 100 slots that the writer below can read. Slots that receive no
        ' protocol line are written out as empty lines.
        For i = 0 To 99
            ar_empty_strings(i) = ""
        Next

        Dim zeilen_anzahl As Integer = 0

        ' Reads the shared text Ausgabe_text_bootloading. zeilen_anzahl comes back as the number
        ' of filled slots, and that number decides how many blocks of ten are written.
        zeilen_umbruch_protocol(Ausgabe_text_bootloading, ar_empty_strings, docpath, zeilen_anzahl)

        'log file

        Dim fs As FileStream
        Dim myWriter As StreamWriter

        ' Create the folder
        Try
            ' Errors from creating the folders are ignored. If the path is still unusable, the
            ' FileStream below, which is outside any Try, throws to the caller.
            Directory.CreateDirectory(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Ixsara\CYMERO")
            Directory.CreateDirectory(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Ixsara\CYMERO\Logfiles")
        Catch
        End Try



        ' Create or open the file
        fs = New FileStream(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Ixsara\CYMERO\Logfiles\CYMERO_BOOTLOAD-LOG_" & DateTime.Now.Year.ToString("####") & "-" & DateTime.Now.Month.ToString("##") & "-" & DateTime.Now.Day.ToString("##") & ".txt", FileMode.OpenOrCreate, FileAccess.Write)
        ' The same append approach as log_production_steps is used here: open or create the file,
        ' then seek to its end. The file name uses the date without leading zeros, so there is one
        ' file per day.
        myWriter = New StreamWriter(fs)
        myWriter.BaseStream.Seek(0, SeekOrigin.End)    ' move to end of file

        If File.Exists(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Ixsara\CYMERO\Logfiles\CYMERO_BOOTLOAD-LOG_" & DateTime.Now.Year.ToString("####") & "-" & DateTime.Now.Month.ToString("##") & "-" & DateTime.Now.Day.ToString("##") & ".txt") Then
            Try
                myWriter.BaseStream.Seek(0, SeekOrigin.End)  ' move to end of file
                ' A blank line and the dashed marker separate this session from earlier sessions
                ' in the same day's file.
                myWriter.WriteLine(" ")
                myWriter.WriteLine("---------- NEW ENTRY --------------------------------------")
                ' Each settings line starts with DateTime.Now, converted to text using the current
                ' culture. Now is read again for every line, so the times on these lines can
                ' differ slightly.
                myWriter.WriteLine(DateTime.Now & " Port:                       " & interface_port)
                myWriter.WriteLine(DateTime.Now & " Baudrate:                   " & baudrate)
                myWriter.WriteLine(DateTime.Now & " Adjusted Echo time in s:    " & echozeit)
                myWriter.WriteLine(DateTime.Now & " Adjusted Answer time in s:  " & antwortzeit)
                myWriter.WriteLine(" ")
                myWriter.WriteLine(" ")
                ' The first ten slots are always written, even when there are fewer lines. For
                ' example, zeilen_anzahl 3 gives three text lines followed by seven empty lines.
                myWriter.WriteLine(ar_empty_strings(0))
                myWriter.WriteLine(ar_empty_strings(1))
                myWriter.WriteLine(ar_empty_strings(2))
                myWriter.WriteLine(ar_empty_strings(3))
                myWriter.WriteLine(ar_empty_strings(4))
                myWriter.WriteLine(ar_empty_strings(5))
                myWriter.WriteLine(ar_empty_strings(6))
                myWriter.WriteLine(ar_empty_strings(7))
                myWriter.WriteLine(ar_empty_strings(8))
                myWriter.WriteLine(ar_empty_strings(9))

                ' Each further block of ten is written once zeilen_anzahl reaches 9, 19, 29 and so
                ' on. Example: with 12 lines, slots 0 to 9 are written, then 12 >= 9 opens slots
                ' 10 to 19 (slots 12 to 19 are empty), and 12 < 19 stops there, giving 20 written
                ' lines. With exactly 9 lines, the second block still opens, so 20 lines are
                ' written as well.
                If zeilen_anzahl < 9 Then
                Else
                    myWriter.WriteLine(ar_empty_strings(10))
                    myWriter.WriteLine(ar_empty_strings(11))
                    myWriter.WriteLine(ar_empty_strings(12))
                    myWriter.WriteLine(ar_empty_strings(13))
                    myWriter.WriteLine(ar_empty_strings(14))
                    myWriter.WriteLine(ar_empty_strings(15))
                    myWriter.WriteLine(ar_empty_strings(16))
                    myWriter.WriteLine(ar_empty_strings(17))
                    myWriter.WriteLine(ar_empty_strings(18))
                    myWriter.WriteLine(ar_empty_strings(19))

                    ' Same rule one level deeper: slots 20 to 29 follow only when zeilen_anzahl is
                    ' at least 19.
                    If zeilen_anzahl < 19 Then
                    Else
                        myWriter.WriteLine(ar_empty_strings(20))
                        myWriter.WriteLine(ar_empty_strings(21))
                        myWriter.WriteLine(ar_empty_strings(22))
                        myWriter.WriteLine(ar_empty_strings(23))
                        myWriter.WriteLine(ar_empty_strings(24))
                        myWriter.WriteLine(ar_empty_strings(25))
                        myWriter.WriteLine(ar_empty_strings(26))
                        myWriter.WriteLine(ar_empty_strings(27))
                        myWriter.WriteLine(ar_empty_strings(28))
                        myWriter.WriteLine(ar_empty_strings(29))

                        If zeilen_anzahl < 29 Then
                        Else
                            myWriter.WriteLine(ar_empty_strings(30))
                            myWriter.WriteLine(ar_empty_strings(31))
                            myWriter.WriteLine(ar_empty_strings(32))
                            myWriter.WriteLine(ar_empty_strings(33))
                            myWriter.WriteLine(ar_empty_strings(34))
                            myWriter.WriteLine(ar_empty_strings(35))
                            myWriter.WriteLine(ar_empty_strings(36))
                            myWriter.WriteLine(ar_empty_strings(37))
                            myWriter.WriteLine(ar_empty_strings(38))
                            myWriter.WriteLine(ar_empty_strings(39))

                            If zeilen_anzahl < 39 Then
                            Else
                                myWriter.WriteLine(ar_empty_strings(40))
                                myWriter.WriteLine(ar_empty_strings(41))
                                myWriter.WriteLine(ar_empty_strings(42))
                                myWriter.WriteLine(ar_empty_strings(43))
                                myWriter.WriteLine(ar_empty_strings(44))
                                myWriter.WriteLine(ar_empty_strings(45))
                                myWriter.WriteLine(ar_empty_strings(46))
                                myWriter.WriteLine(ar_empty_strings(47))
                                myWriter.WriteLine(ar_empty_strings(48))
                                myWriter.WriteLine(ar_empty_strings(49))

                                If zeilen_anzahl < 49 Then
                                Else
                                    myWriter.WriteLine(ar_empty_strings(50))
                                    myWriter.WriteLine(ar_empty_strings(51))
                                    myWriter.WriteLine(ar_empty_strings(52))
                                    myWriter.WriteLine(ar_empty_strings(53))
                                    myWriter.WriteLine(ar_empty_strings(54))
                                    myWriter.WriteLine(ar_empty_strings(55))
                                    myWriter.WriteLine(ar_empty_strings(56))
                                    myWriter.WriteLine(ar_empty_strings(57))
                                    myWriter.WriteLine(ar_empty_strings(58))
                                    myWriter.WriteLine(ar_empty_strings(59))

                                    If zeilen_anzahl < 59 Then
                                    Else
                                        myWriter.WriteLine(ar_empty_strings(60))
                                        myWriter.WriteLine(ar_empty_strings(61))
                                        myWriter.WriteLine(ar_empty_strings(62))
                                        myWriter.WriteLine(ar_empty_strings(63))
                                        myWriter.WriteLine(ar_empty_strings(64))
                                        myWriter.WriteLine(ar_empty_strings(65))
                                        myWriter.WriteLine(ar_empty_strings(66))
                                        myWriter.WriteLine(ar_empty_strings(67))
                                        myWriter.WriteLine(ar_empty_strings(68))
                                        myWriter.WriteLine(ar_empty_strings(69))

                                        If zeilen_anzahl < 69 Then
                                        Else
                                            myWriter.WriteLine(ar_empty_strings(70))
                                            myWriter.WriteLine(ar_empty_strings(71))
                                            myWriter.WriteLine(ar_empty_strings(72))
                                            myWriter.WriteLine(ar_empty_strings(73))
                                            myWriter.WriteLine(ar_empty_strings(74))
                                            myWriter.WriteLine(ar_empty_strings(75))
                                            myWriter.WriteLine(ar_empty_strings(76))
                                            myWriter.WriteLine(ar_empty_strings(77))
                                            myWriter.WriteLine(ar_empty_strings(78))
                                            myWriter.WriteLine(ar_empty_strings(79))

                                            If zeilen_anzahl < 79 Then
                                            Else
                                                myWriter.WriteLine(ar_empty_strings(80))
                                                myWriter.WriteLine(ar_empty_strings(81))
                                                myWriter.WriteLine(ar_empty_strings(82))
                                                myWriter.WriteLine(ar_empty_strings(83))
                                                myWriter.WriteLine(ar_empty_strings(84))
                                                myWriter.WriteLine(ar_empty_strings(85))
                                                myWriter.WriteLine(ar_empty_strings(86))
                                                myWriter.WriteLine(ar_empty_strings(87))
                                                myWriter.WriteLine(ar_empty_strings(88))
                                                myWriter.WriteLine(ar_empty_strings(89))

                                                If zeilen_anzahl < 89 Then
                                                Else
                                                    ' This is the final block. zeilen_umbruch_protocol
                                                    ' stores at most 100 lines, so slot 99 is the last
                                                    ' one that can hold text, and a full protocol writes
                                                    ' all 100 slots.
                                                    myWriter.WriteLine(ar_empty_strings(90))
                                                    myWriter.WriteLine(ar_empty_strings(91))
                                                    myWriter.WriteLine(ar_empty_strings(92))
                                                    myWriter.WriteLine(ar_empty_strings(93))
                                                    myWriter.WriteLine(ar_empty_strings(94))
                                                    myWriter.WriteLine(ar_empty_strings(95))
                                                    myWriter.WriteLine(ar_empty_strings(96))
                                                    myWriter.WriteLine(ar_empty_strings(97))
                                                    myWriter.WriteLine(ar_empty_strings(98))
                                                    myWriter.WriteLine(ar_empty_strings(99))
                                                End If

                                            End If

                                        End If

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

                ' Close flushes the buffered text to disk and releases the file so that the next
                ' session can append to it.
                myWriter.Close()


            Catch
            End Try
        Else

        End If

    End Function

End Module
