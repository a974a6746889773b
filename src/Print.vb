''' <summary>
''' Turns the settings currently held in Variablendefinition into a printed page by issuing GDI+
''' draw calls on a Graphics object that the caller passes in. The fixed parts come first: the
''' frame, the header, the customer and comment texts, the logo and the unit picture. Then a
''' settings overlay is laid on the unit picture as a grid of two columns and four rows, plus a few
''' switch spots, all derived from one corner point. Controller_typ decides whether that grid is
''' filled from the single-load or the dual-load settings. No state is kept between calls, because
''' the fonts and the pen are created and disposed inside the function while the pictures come from
''' Bilder_laden.
''' </summary>
Module Print

    ''' <summary>
    ''' Draws the whole settings sheet onto g in one pass: frame, header, customer texts, logo and
    ''' unit picture, then arrows and switch marks taken from the values in Variablendefinition at
    ''' the moment of the call. Every Bilder_laden picture that is reached must already be loaded,
    ''' because DrawImage throws on Nothing.
    ''' </summary>
    Function print_function(ByRef g As Graphics, ByRef margin_bounds As Rectangle)
        ' The fonts are bold Arial sized in world units, so text scales together with the lines
        ' and pictures under any transform set on g.
        Dim Arial_15 As New Font("Arial", 15, FontStyle.Bold, GraphicsUnit.World)
        ' Arial_20 serves the title, the date, both footers and the System row, and Arial_15
        ' serves the Controller and Comments rows. Both fonts are created anew on every call and
        ' disposed at the end of the function, so no font object is carried from one page to the
        ' next.
        Dim Arial_20 As New Font("Arial", 20, FontStyle.Bold, GraphicsUnit.World)
        ' k and z are the x positions of the left and right arrow columns. Both are set from m
        ' further down, before any draw call reads them.
        Dim k As Integer
        Dim z As Integer
        ' i, j, lvd_reihe and level_reihe are the y positions of the four arrow rows, from top to
        ' bottom. All four are derived from n, so they move together with the unit picture.
        Dim i As Integer
        Dim j As Integer
        ' m and n hold the top-left corner of the unit picture. Every arrow and switch position in
        ' both layouts is an offset from them.
        Dim m As Integer
        Dim n As Integer
        ' lvd_reihe is the third row and is shared by both LVD cells. level_reihe is the fourth
        ' row and holds the night level cell and the right level cell.
        Dim lvd_reihe As Integer
        Dim level_reihe As Integer
        ' Pen width is measured in the same world units as the coordinates, so the 3-unit frame
        ' lines grow and shrink with any scale transform on g. With the default centred alignment,
        ' each line spreads 1.5 units to either side of its coordinate.
        Dim dick As New Pen(Color.Black, 3)

        ' The frame is 750 by 1000 with its top-left corner at (40, 40), so it reaches (790,
        ' 1040). space puts the header divider at y = 90.
        Dim x_startnullpunkt As Integer = 40
        ' Changing y_startnullpunkt moves the frame and the header divider but none of the texts
        ' or pictures, because those use their own fixed coordinates.
        Dim y_startnullpunkt As Integer = 40
        ' Changing x_seitelaenge moves the right edge and stretches the top, bottom and divider
        ' lines. The logo at x = 660 and the right footer at x = 600 stay where they are, so a
        ' width below 620 puts the right border to the left of the logo's corner.
        Dim x_seitelaenge As Integer = 750
        ' The bottom edge is at 40 + 1000 = 1040. The footer texts at y = 1000 do not follow this
        ' value, so a height below 960 puts the bottom border above the footers' top.
        Dim y_seitelaenge As Integer = 1000
        ' Only the divider line reads space. The header texts at y = 55 are fixed, so with 50 the
        ' divider at 90 lies 35 units below their top, and a smaller space moves it closer to
        ' them.
        Dim space As Integer = 50
        ' Header texts sit at y = 55, between the frame top at 40 and the divider at 90.
        g.DrawString("CIS Control Unit", Arial_20, Brushes.Black, 320, 55)
        ' Convert.ToString formats the date with the current culture, so the date text follows the
        ' machine's regional settings.
        g.DrawString(Convert.ToString(Date.Now), Arial_20, Brushes.Black, 50, 55)
        g.DrawString(" ", Arial_15, Brushes.Black, 50, 85)
        g.DrawString(" ", Arial_15, Brushes.Black, 500, 85)
        g.DrawString(" ", Arial_15, Brushes.Black, 50, 1100)
        ' Footer texts at y = 1000 lie inside the frame, whose bottom edge is at y = 1040.
        g.DrawString("Printed by CYMERO", Arial_20, Brushes.Black, 50, 1000)
        ' The right footer begins at x = 600, which leaves 190 units before the right border at
        ' 790. The left footer begins at x = 50, 10 units inside the left border.
        g.DrawString("www.ixsara.com", Arial_20, Brushes.Black, 600, 1000)

        ' The four sides are drawn in the order left, top, right, bottom, all with the 3-unit
        ' black pen.
        g.DrawLine(dick, x_startnullpunkt, y_startnullpunkt, x_startnullpunkt, y_startnullpunkt + y_seitelaenge)
        ' This is the top edge, from (40, 40) to (40 + 750, 40) = (790, 40). The header divider
        ' below it runs parallel, 50 units lower.
        g.DrawLine(dick, x_startnullpunkt, y_startnullpunkt, x_startnullpunkt + x_seitelaenge, y_startnullpunkt)
        ' This is the right edge at x = 40 + 750 = 790, running from y = 40 down to y = 1040.
        g.DrawLine(dick, x_startnullpunkt + x_seitelaenge, y_startnullpunkt, x_startnullpunkt + x_seitelaenge, y_startnullpunkt + y_seitelaenge)
        ' This is the bottom edge at y = 40 + 1000 = 1040, from x = 40 to x = 790, and it closes
        ' the rectangle.
        g.DrawLine(dick, x_startnullpunkt, y_startnullpunkt + y_seitelaenge, x_startnullpunkt + x_seitelaenge, y_startnullpunkt + y_seitelaenge)
        ' Header divider at y = y_startnullpunkt + space = 90.
        g.DrawLine(dick, x_startnullpunkt, y_startnullpunkt + space, x_startnullpunkt + x_seitelaenge, y_startnullpunkt + space)

        ' Labels start at x = 45 and their values at x = 160. DrawString at a point does not wrap,
        ' so long text can run past the right edge of the frame at x = 790.
        g.DrawString("System:", Arial_20, Brushes.Black, 45, 100)
        ' The System value uses the 20-unit font like its label. It starts at x = 160, the same x
        ' as the Controller and Comments values, so all values line up in one column.
        g.DrawString(Variablendefinition.System_customer_print_text, Arial_20, Brushes.Black, 160, 100)

        g.DrawString("Controller:", Arial_15, Brushes.Black, 45, 800)
        ' Every text up to this point is drawn before Controller_typ is checked. These texts
        ' therefore appear on every page, even when no overlay layout matches and the unit picture
        ' stays bare.
        g.DrawString(Variablendefinition.System_controller_print_text, Arial_15, Brushes.Black, 160, 800)
        g.DrawString("Comments:", Arial_15, Brushes.Black, 45, 850)
        g.DrawString(Variablendefinition.System_comments_print_text, Arial_15, Brushes.Black, 160, 850)
        ' The second comment line is drawn 40 units below the first, at y = 890.
        g.DrawString(Variablendefinition.System_comments_print_text_2, Arial_15, Brushes.Black, 160, 890)
        ' The logo's top-left corner is at (660, 48), just inside the frame top at 40. It is drawn
        ' at its own size.
        g.DrawImage(Bilder_laden.ixsara_logo_orange_picture, New Point(660, 48))
        ' m = 300 puts the left edge of the unit picture 260 units right of the frame's left
        ' border at 40. From it, the arrow columns fall at 316 and 416, and the switch spots at
        ' 480 and 508.
        m = 300
        ' n = 200 puts the top of the unit picture 110 units below the header divider at 90.
        ' DrawImage with a Point sizes each picture from its pixel count and its stored
        ' resolution, so a picture saved at another DPI comes out larger or smaller, and the fixed
        ' offsets may then miss its features.
        n = 200
        ' The unit picture is drawn before every arrow and switch mark, so they land on top of it.
        ' Drawing it later would cover them. Every overlay position below is an offset from m and
        ' n, so moving the picture only needs those two values changed.
        g.DrawImage(Bilder_laden.Controll_Unit_picture, New Point(m, n))
        ' Assigning a Double to an Integer rounds to the nearest value, with ties going to even,
        ' and only compiles with Option Strict Off. With m = 300 this gives k = 316 (from 315.625)
        ' and z = 416 (from 415.625), so the two arrow columns are 100 apart.
        k = m + 15.625
        ' z's offset is exactly 100 larger than k's, and both end in .625, which always rounds up.
        ' For any whole m, k = m + 16 and z = m + 116, so the columns stay exactly 100 apart.
        z = m + 115.625
        ' With n = 200 this gives i = 315 (from 314.625). The extra -1 puts the first row one unit
        ' higher than 115.625 alone would.
        i = n + 115.625 - 1
        ' The offsets of the four rows grow by 73.958333 each step. Here j = 390 (from 389.583).
        j = n + 189.583333333333
        ' lvd_reihe = 464 (from 463.5417).
        lvd_reihe = n + 263.541666666667
        ' 337.5 is an exact tie, and rounding to even gives level_reihe = 538, not 537 as
        ' truncation would. After rounding, the four rows sit at 315, 390, 464 and 538, which is
        ' 75, 74 and 74 apart on paper.
        level_reihe = n + 337.5


        ' Controller_typ selects one of two layouts. "Single Load" and "CIS-MPPT" share this one,
        ' and "Dual Load" uses the one below. The literals differ, so at most one block runs. Any
        ' other value, including a different spelling, prints the frame, texts, logo and unit
        ' picture with no arrows or switch marks.
        If Variablendefinition.Controller_typ = "Single Load" Or Variablendefinition.Controller_typ = "CIS-MPPT" Then

            ' Each setting maps to one of sixteen arrow pictures, Pfeile_Position_00 to
            ' Pfeile_Position_15, drawn at the same spot. The Ifs are separate rather than ElseIf,
            ' but the tested values differ, so at most one arrow is drawn per setting. A value
            ' outside 0 to 15 draws none. Here the hour count is the position, e.g. 4 hours gives
            ' Pfeile_Position_04 at (k, i).
            If Variablendefinition.loadon_eveninghours = 0 Then
                ' The top-left corner of the arrow picture, not its centre, is placed on (k, i) =
                ' (316, 315). All sixteen pictures are placed at that same corner, so the choice
                ' of picture, and not its position, shows the setting.
                g.DrawImage(Bilder_laden.Pfeile_Position_00_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours = 1 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_01_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours = 2 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_02_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours = 3 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_03_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours = 4 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_04_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours = 5 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_05_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours = 6 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_06_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours = 7 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_07_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours = 8 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_08_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours = 9 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_09_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours = 10 Then
                ' Two-digit values keep the one-to-one mapping. A value of 10 gives
                ' Pfeile_Position_10, not a picture chosen by either digit alone.
                g.DrawImage(Bilder_laden.Pfeile_Position_10_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours = 11 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_11_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours = 12 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_12_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours = 13 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_13_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours = 14 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_14_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours = 15 Then
                ' 15 is the highest value with a picture. Supporting 16 would need a new picture
                ' in Bilder_laden and one more If in each of the four hour blocks here and the
                ' four in the dual-load layout.
                g.DrawImage(Bilder_laden.Pfeile_Position_15_picture, New Point(k, i))
            End If

            ' Morning hours use the same mapping as the evening row, one row lower at j.
            If Variablendefinition.loadon_morninghours = 0 Then
                ' Row j = 390 lies 75 units below the evening row at 315, in the same column k =
                ' 316. The two rows read separate variables, so they can show different arrows at
                ' the same time.
                g.DrawImage(Bilder_laden.Pfeile_Position_00_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours = 1 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_01_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours = 2 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_02_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours = 3 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_03_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours = 4 Then
                ' For example, 4 morning hours draws Pfeile_Position_04 at (316, 390), while 4
                ' evening hours draws the same picture one row higher at (316, 315).
                g.DrawImage(Bilder_laden.Pfeile_Position_04_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours = 5 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_05_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours = 6 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_06_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours = 7 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_07_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours = 8 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_08_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours = 9 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_09_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours = 10 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_10_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours = 11 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_11_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours = 12 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_12_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours = 13 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_13_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours = 14 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_14_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours = 15 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_15_picture, New Point(k, j))
            End If


            ' Dimming hours use the right column z with the same 0 to 15 mapping.
            If Variablendefinition.dimming_eveninghours = 0 Then
                ' Column z = 416 puts the dimming evening arrow 100 units to the right of the
                ' load-on evening arrow, with both on row i = 315.
                g.DrawImage(Bilder_laden.Pfeile_Position_00_picture, New Point(z, i))
            End If
            If Variablendefinition.dimming_eveninghours = 1 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_01_picture, New Point(z, i))
            End If
            If Variablendefinition.dimming_eveninghours = 2 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_02_picture, New Point(z, i))
            End If
            If Variablendefinition.dimming_eveninghours = 3 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_03_picture, New Point(z, i))
            End If
            If Variablendefinition.dimming_eveninghours = 4 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_04_picture, New Point(z, i))
            End If
            If Variablendefinition.dimming_eveninghours = 5 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_05_picture, New Point(z, i))
            End If
            If Variablendefinition.dimming_eveninghours = 6 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_06_picture, New Point(z, i))
            End If
            If Variablendefinition.dimming_eveninghours = 7 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_07_picture, New Point(z, i))
            End If
            If Variablendefinition.dimming_eveninghours = 8 Then
                ' For example, 8 dimming evening hours draws Pfeile_Position_08 at (416, 315).
                g.DrawImage(Bilder_laden.Pfeile_Position_08_picture, New Point(z, i))
            End If
            If Variablendefinition.dimming_eveninghours = 9 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_09_picture, New Point(z, i))
            End If
            If Variablendefinition.dimming_eveninghours = 10 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_10_picture, New Point(z, i))
            End If
            If Variablendefinition.dimming_eveninghours = 11 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_11_picture, New Point(z, i))
            End If
            If Variablendefinition.dimming_eveninghours = 12 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_12_picture, New Point(z, i))
            End If
            If Variablendefinition.dimming_eveninghours = 13 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_13_picture, New Point(z, i))
            End If
            If Variablendefinition.dimming_eveninghours = 14 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_14_picture, New Point(z, i))
            End If
            If Variablendefinition.dimming_eveninghours = 15 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_15_picture, New Point(z, i))
            End If

            ' Dimming morning hours go in column z at row j.
            If Variablendefinition.dimming_morninghours = 0 Then
                ' Dimming morning arrows land at (416, 390). This completes a 2-by-2 block of hour
                ' cells: load-on on the left, dimming on the right, evening on top and morning
                ' below.
                g.DrawImage(Bilder_laden.Pfeile_Position_00_picture, New Point(z, j))
            End If
            If Variablendefinition.dimming_morninghours = 1 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_01_picture, New Point(z, j))
            End If
            If Variablendefinition.dimming_morninghours = 2 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_02_picture, New Point(z, j))
            End If
            If Variablendefinition.dimming_morninghours = 3 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_03_picture, New Point(z, j))
            End If
            If Variablendefinition.dimming_morninghours = 4 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_04_picture, New Point(z, j))
            End If
            If Variablendefinition.dimming_morninghours = 5 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_05_picture, New Point(z, j))
            End If
            If Variablendefinition.dimming_morninghours = 6 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_06_picture, New Point(z, j))
            End If
            If Variablendefinition.dimming_morninghours = 7 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_07_picture, New Point(z, j))
            End If
            If Variablendefinition.dimming_morninghours = 8 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_08_picture, New Point(z, j))
            End If
            If Variablendefinition.dimming_morninghours = 9 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_09_picture, New Point(z, j))
            End If
            If Variablendefinition.dimming_morninghours = 10 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_10_picture, New Point(z, j))
            End If
            If Variablendefinition.dimming_morninghours = 11 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_11_picture, New Point(z, j))
            End If
            If Variablendefinition.dimming_morninghours = 12 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_12_picture, New Point(z, j))
            End If
            If Variablendefinition.dimming_morninghours = 13 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_13_picture, New Point(z, j))
            End If
            If Variablendefinition.dimming_morninghours = 14 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_14_picture, New Point(z, j))
            End If
            If Variablendefinition.dimming_morninghours = 15 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_15_picture, New Point(z, j))
            End If


            ' LVD values are compared as text, so a value must be spelled exactly as listed.
            ' "11.0" matches, but "11" or "11.00" draws no arrow. "11.0" to "11.9" fill positions
            ' 00 to 09.
            If Variablendefinition.LVD_SOC_light_on = "11.0" Then
                ' The light-on LVD cell is (k, lvd_reihe) = (316, 464), 74 units below the morning
                ' row.
                g.DrawImage(Bilder_laden.Pfeile_Position_00_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light_on = "11.1" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_01_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light_on = "11.2" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_02_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light_on = "11.3" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_03_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light_on = "11.4" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_04_picture, New Point(k, lvd_reihe))
            End If
            ' For example, "11.5" draws Pfeile_Position_05 at (316, 464).
            If Variablendefinition.LVD_SOC_light_on = "11.5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_05_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light_on = "11.6" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_06_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light_on = "11.7" Then
                ' From "11.0" to "11.9", the digit after the point is the position, so "11.7"
                ' gives Pfeile_Position_07.
                g.DrawImage(Bilder_laden.Pfeile_Position_07_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light_on = "11.8" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_08_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light_on = "11.9" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_09_picture, New Point(k, lvd_reihe))
            End If
            ' After "11.9" the sequence goes on with "1", not "12.0", so "1" lands on position 10
            ' and "6" on 15.
            If Variablendefinition.LVD_SOC_light_on = "1" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_10_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light_on = "2" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_11_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light_on = "3" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_12_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light_on = "4" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_13_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light_on = "5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_14_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light_on = "6" Then
                ' Only the sixteen texts listed here are recognised. Any other text, such as
                ' "12.0" or "7", leaves the cell at (316, 464) empty.
                g.DrawImage(Bilder_laden.Pfeile_Position_15_picture, New Point(k, lvd_reihe))
            End If

            ' This row differs from the light-on row above. It stops at "11.8" and puts "0" on
            ' position 09, so "11.9" draws nothing here, and "0" draws nothing in the light-on
            ' row.
            If Variablendefinition.LVD_SOC_Dimming = "11.0" Then
                ' The dimming LVD cell is (z, lvd_reihe) = (416, 464), directly to the right of
                ' the light-on cell.
                g.DrawImage(Bilder_laden.Pfeile_Position_00_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_Dimming = "11.1" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_01_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_Dimming = "11.2" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_02_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_Dimming = "11.3" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_03_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_Dimming = "11.4" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_04_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_Dimming = "11.5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_05_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_Dimming = "11.6" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_06_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_Dimming = "11.7" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_07_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_Dimming = "11.8" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_08_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_Dimming = "0" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_09_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_Dimming = "1" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_10_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_Dimming = "2" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_11_picture, New Point(z, lvd_reihe))
            End If
            ' For "3", both LVD rows give Pfeile_Position_12, because the texts "1" to "6" take
            ' positions 10 to 15 in both rows. The rows differ only in which text takes position
            ' 09.
            If Variablendefinition.LVD_SOC_Dimming = "3" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_12_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_Dimming = "4" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_13_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_Dimming = "5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_14_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_Dimming = "6" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_15_picture, New Point(z, lvd_reihe))
            End If


            ' Only multiples of ten from 0 to 100 draw an arrow, at position value / 10. For
            ' example, 70 gives Pfeile_Position_07, and 45 draws nothing. Positions 11 to 15 are
            ' never used by this row.
            If Variablendefinition.dimming_value = 0 Then
                ' The right level cell is (z, level_reihe) = (416, 538), at the right end of the
                ' bottom row.
                g.DrawImage(Bilder_laden.Pfeile_Position_00_picture, New Point(z, level_reihe))
            End If
            If Variablendefinition.dimming_value = 10 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_01_picture, New Point(z, level_reihe))
            End If
            If Variablendefinition.dimming_value = 20 Then
                ' For example, 20 gives 20 / 10 = 2, so Pfeile_Position_02 is drawn at (416, 538).
                g.DrawImage(Bilder_laden.Pfeile_Position_02_picture, New Point(z, level_reihe))
            End If
            If Variablendefinition.dimming_value = 30 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_03_picture, New Point(z, level_reihe))
            End If
            If Variablendefinition.dimming_value = 40 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_04_picture, New Point(z, level_reihe))
            End If
            If Variablendefinition.dimming_value = 50 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_05_picture, New Point(z, level_reihe))
            End If
            If Variablendefinition.dimming_value = 60 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_06_picture, New Point(z, level_reihe))
            End If
            If Variablendefinition.dimming_value = 70 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_07_picture, New Point(z, level_reihe))
            End If
            If Variablendefinition.dimming_value = 80 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_08_picture, New Point(z, level_reihe))
            End If
            If Variablendefinition.dimming_value = 90 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_09_picture, New Point(z, level_reihe))
            End If
            If Variablendefinition.dimming_value = 100 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_10_picture, New Point(z, level_reihe))
            End If

            ' Night level runs from "2.5" to "10.0" in steps of 0.5, with position = (level - 2.5)
            ' / 0.5. For example, "6.0" gives position 07. The text must carry one decimal, so "6"
            ' or "10" draws nothing.
            If Variablendefinition.Nightlevel_single_load = "2.5" Then
                ' The night level cell is (k, level_reihe) = (316, 538), to the left of the
                ' dimming level cell.
                g.DrawImage(Bilder_laden.Pfeile_Position_00_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "3.0" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_01_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "3.5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_02_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "4.0" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_03_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "4.5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_04_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "5.0" Then
                ' "5.0" gives (5.0 - 2.5) / 0.5 = 5, so Pfeile_Position_05 is drawn at (316, 538).
                g.DrawImage(Bilder_laden.Pfeile_Position_05_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "5.5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_06_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "6.0" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_07_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "6.5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_08_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "7.0" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_09_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "7.5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_10_picture, New Point(k, level_reihe))
            End If
            ' "8.0" gives (8.0 - 2.5) / 0.5 = 11, so Pfeile_Position_11 is drawn.
            If Variablendefinition.Nightlevel_single_load = "8.0" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_11_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "8.5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_12_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "9.0" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_13_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "9.5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_14_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "10.0" Then
                ' "10.0" is the top step, because (10.0 - 2.5) / 0.5 = 15. That is the last
                ' picture, so the sixteen half steps from 2.5 to 10.0 fill every position exactly
                ' once.
                g.DrawImage(Bilder_laden.Pfeile_Position_15_picture, New Point(k, level_reihe))
            End If

            ' Switch marks use fixed offsets from m and n. The battery switch sits at (480, 534).
            ' "Lead Acid" shows on and "Gel" shows off. Any other text leaves the spot empty.
            If Variablendefinition.battery_type = "Lead Acid" Then
                ' The battery switch at (m + 180, n + 334) = (480, 534) lies 64 units right of
                ' column z and 4 units above the corner of the level row at 538.
                g.DrawImage(Bilder_laden.on_picture, New Point(m + 180, n + 334))
            End If
            If Variablendefinition.battery_type = "Gel" Then
                ' String = follows the file's Option Compare setting. Under the default binary
                ' mode, "gel" or "Gel " with a trailing space does not match, and the spot stays
                ' empty.
                g.DrawImage(Bilder_laden.off_picture, New Point(m + 180, n + 334))
            End If
            ' The two night-light base switches share y = 460, at x = 480 and x = 508. "based on
            ' dusk and dawn" shows off and "based middle of the night" shows on. Both literals
            ' must match the stored text exactly, or nothing is drawn.
            If Variablendefinition.nightlight_base_1_single_load = "based on dusk and dawn" Then
                ' The first night-light switch sits at (480, 460). It shares its x with the
                ' battery switch and lies 74 units above it.
                g.DrawImage(Bilder_laden.off_picture, New Point(m + 180, n + 260))
            End If
            If Variablendefinition.nightlight_base_1_single_load = "based middle of the night" Then
                ' "based middle of the night" puts on_picture at (480, 460). This switch therefore
                ' shows on for that text and off for the dusk-and-dawn text.
                g.DrawImage(Bilder_laden.on_picture, New Point(m + 180, n + 260))
            End If
            If Variablendefinition.nightlight_base_2_single_load = "based on dusk and dawn" Then
                ' The second switch is 28 units to the right of the first, at (508, 460). It reads
                ' nightlight_base_2_single_load, so the two switches can show different states.
                g.DrawImage(Bilder_laden.off_picture, New Point(m + 208, n + 260))
            End If
            If Variablendefinition.nightlight_base_2_single_load = "based middle of the night" Then
                g.DrawImage(Bilder_laden.on_picture, New Point(m + 208, n + 260))
            End If
            ' The switch at (508, 534) is always drawn as off for these controller types, whatever
            ' the settings hold.
            g.DrawImage(Bilder_laden.off_picture, New Point(m + 208, n + 334))

        End If
        '##########################################################################################################################################################################################################################################################################################
        '////////////////////////////////////////////////////////////////////////*** DUAL LOAD CONTROLLER ***////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
        '##########################################################################################################################################################################################################################################################################################
        If Variablendefinition.Controller_typ = "Dual Load" Then

            ' In the dual-load layout, load 1 fills the left column k and load 2 the right column
            ' z. Both use the same rows and the same 0 to 15 hour mapping as the single-load
            ' layout.
            If Variablendefinition.loadon_eveninghours_load1 = 0 Then
                ' Load 1 evening hours fill (316, 315), the same cell that loadon_eveninghours
                ' fills in the single-load layout.
                g.DrawImage(Bilder_laden.Pfeile_Position_00_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours_load1 = 1 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_01_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours_load1 = 2 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_02_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours_load1 = 3 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_03_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours_load1 = 4 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_04_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours_load1 = 5 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_05_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours_load1 = 6 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_06_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours_load1 = 7 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_07_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours_load1 = 8 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_08_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours_load1 = 9 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_09_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours_load1 = 10 Then
                ' For example, 10 hours for load 1 draws Pfeile_Position_10 at (316, 315).
                g.DrawImage(Bilder_laden.Pfeile_Position_10_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours_load1 = 11 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_11_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours_load1 = 12 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_12_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours_load1 = 13 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_13_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours_load1 = 14 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_14_picture, New Point(k, i))
            End If
            If Variablendefinition.loadon_eveninghours_load1 = 15 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_15_picture, New Point(k, i))
            End If

            ' Load 1 morning hours fill (316, 390), directly below the load 1 evening cell and
            ' with the same 0 to 15 mapping.
            If Variablendefinition.loadon_morninghours_load1 = 0 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_00_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours_load1 = 1 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_01_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours_load1 = 2 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_02_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours_load1 = 3 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_03_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours_load1 = 4 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_04_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours_load1 = 5 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_05_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours_load1 = 6 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_06_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours_load1 = 7 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_07_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours_load1 = 8 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_08_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours_load1 = 9 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_09_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours_load1 = 10 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_10_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours_load1 = 11 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_11_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours_load1 = 12 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_12_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours_load1 = 13 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_13_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours_load1 = 14 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_14_picture, New Point(k, j))
            End If
            If Variablendefinition.loadon_morninghours_load1 = 15 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_15_picture, New Point(k, j))
            End If

            ' Load 2 evening hours go in column z, where the single-load layout puts dimming
            ' hours.
            If Variablendefinition.loadon_eveninghours_load2 = 0 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_00_picture, New Point(z, i))
            End If
            If Variablendefinition.loadon_eveninghours_load2 = 1 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_01_picture, New Point(z, i))
            End If
            If Variablendefinition.loadon_eveninghours_load2 = 2 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_02_picture, New Point(z, i))
            End If
            If Variablendefinition.loadon_eveninghours_load2 = 3 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_03_picture, New Point(z, i))
            End If
            If Variablendefinition.loadon_eveninghours_load2 = 4 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_04_picture, New Point(z, i))
            End If
            If Variablendefinition.loadon_eveninghours_load2 = 5 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_05_picture, New Point(z, i))
            End If
            If Variablendefinition.loadon_eveninghours_load2 = 6 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_06_picture, New Point(z, i))
            End If
            If Variablendefinition.loadon_eveninghours_load2 = 7 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_07_picture, New Point(z, i))
            End If
            If Variablendefinition.loadon_eveninghours_load2 = 8 Then
                ' For example, 8 hours for load 2 draws Pfeile_Position_08 at (416, 315).
                g.DrawImage(Bilder_laden.Pfeile_Position_08_picture, New Point(z, i))
            End If
            If Variablendefinition.loadon_eveninghours_load2 = 9 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_09_picture, New Point(z, i))
            End If
            If Variablendefinition.loadon_eveninghours_load2 = 10 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_10_picture, New Point(z, i))
            End If
            If Variablendefinition.loadon_eveninghours_load2 = 11 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_11_picture, New Point(z, i))
            End If
            If Variablendefinition.loadon_eveninghours_load2 = 12 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_12_picture, New Point(z, i))
            End If
            If Variablendefinition.loadon_eveninghours_load2 = 13 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_13_picture, New Point(z, i))
            End If
            If Variablendefinition.loadon_eveninghours_load2 = 14 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_14_picture, New Point(z, i))
            End If
            If Variablendefinition.loadon_eveninghours_load2 = 15 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_15_picture, New Point(z, i))
            End If


            ' Load 2 morning hours go in column z at row j.
            If Variablendefinition.loadon_morninghours_load2 = 0 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_00_picture, New Point(z, j))
            End If
            If Variablendefinition.loadon_morninghours_load2 = 1 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_01_picture, New Point(z, j))
            End If
            If Variablendefinition.loadon_morninghours_load2 = 2 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_02_picture, New Point(z, j))
            End If
            If Variablendefinition.loadon_morninghours_load2 = 3 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_03_picture, New Point(z, j))
            End If
            If Variablendefinition.loadon_morninghours_load2 = 4 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_04_picture, New Point(z, j))
            End If
            If Variablendefinition.loadon_morninghours_load2 = 5 Then
                ' For example, 5 morning hours for load 2 draws Pfeile_Position_05 at (416, 390).
                g.DrawImage(Bilder_laden.Pfeile_Position_05_picture, New Point(z, j))
            End If
            If Variablendefinition.loadon_morninghours_load2 = 6 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_06_picture, New Point(z, j))
            End If
            If Variablendefinition.loadon_morninghours_load2 = 7 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_07_picture, New Point(z, j))
            End If
            If Variablendefinition.loadon_morninghours_load2 = 8 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_08_picture, New Point(z, j))
            End If
            If Variablendefinition.loadon_morninghours_load2 = 9 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_09_picture, New Point(z, j))
            End If
            If Variablendefinition.loadon_morninghours_load2 = 10 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_10_picture, New Point(z, j))
            End If
            If Variablendefinition.loadon_morninghours_load2 = 11 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_11_picture, New Point(z, j))
            End If
            If Variablendefinition.loadon_morninghours_load2 = 12 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_12_picture, New Point(z, j))
            End If
            If Variablendefinition.loadon_morninghours_load2 = 13 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_13_picture, New Point(z, j))
            End If
            If Variablendefinition.loadon_morninghours_load2 = 14 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_14_picture, New Point(z, j))
            End If
            If Variablendefinition.loadon_morninghours_load2 = 15 Then
                g.DrawImage(Bilder_laden.Pfeile_Position_15_picture, New Point(z, j))
            End If

            ' Same text mapping as LVD_SOC_Dimming: "11.0" to "11.8" give positions 00 to 08, and
            ' "0" to "6" give 09 to 15. "11.9" draws nothing.
            If Variablendefinition.LVD_SOC_light1_on_dual_load = "11.0" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_00_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light1_on_dual_load = "11.1" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_01_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light1_on_dual_load = "11.2" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_02_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light1_on_dual_load = "11.3" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_03_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light1_on_dual_load = "11.4" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_04_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light1_on_dual_load = "11.5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_05_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light1_on_dual_load = "11.6" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_06_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light1_on_dual_load = "11.7" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_07_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light1_on_dual_load = "11.8" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_08_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light1_on_dual_load = "0" Then
                ' For load 1, "0" lands on position 09 at (316, 464). In the single-load layout
                ' the light-on cell at that same spot draws nothing for "0".
                g.DrawImage(Bilder_laden.Pfeile_Position_09_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light1_on_dual_load = "1" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_10_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light1_on_dual_load = "2" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_11_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light1_on_dual_load = "3" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_12_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light1_on_dual_load = "4" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_13_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light1_on_dual_load = "5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_14_picture, New Point(k, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light1_on_dual_load = "6" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_15_picture, New Point(k, lvd_reihe))
            End If

            ' The same mapping applies for load 2 in column z.
            If Variablendefinition.LVD_SOC_light2_on_dual_load = "11.0" Then
                ' Load 2's LVD cell is (416, 464), the cell that LVD_SOC_Dimming fills in the
                ' single-load layout.
                g.DrawImage(Bilder_laden.Pfeile_Position_00_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light2_on_dual_load = "11.1" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_01_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light2_on_dual_load = "11.2" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_02_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light2_on_dual_load = "11.3" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_03_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light2_on_dual_load = "11.4" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_04_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light2_on_dual_load = "11.5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_05_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light2_on_dual_load = "11.6" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_06_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light2_on_dual_load = "11.7" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_07_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light2_on_dual_load = "11.8" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_08_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light2_on_dual_load = "0" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_09_picture, New Point(z, lvd_reihe))
            End If
            ' "1" gives position 10 for load 2, the same as for load 1 and for both single-load
            ' LVD rows.
            If Variablendefinition.LVD_SOC_light2_on_dual_load = "1" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_10_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light2_on_dual_load = "2" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_11_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light2_on_dual_load = "3" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_12_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light2_on_dual_load = "4" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_13_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light2_on_dual_load = "5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_14_picture, New Point(z, lvd_reihe))
            End If
            If Variablendefinition.LVD_SOC_light2_on_dual_load = "6" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_15_picture, New Point(z, lvd_reihe))
            End If

            ' The right level cell always shows Pfeile_Position_05 for dual-load controllers. No
            ' setting is read for it.
            g.DrawImage(Bilder_laden.Pfeile_Position_05_picture, New Point(z, level_reihe))
            ' The left level cell reads Nightlevel_single_load, the same variable the single-load
            ' layout uses, with the same "2.5" to "10.0" mapping.
            If Variablendefinition.Nightlevel_single_load = "2.5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_00_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "3.0" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_01_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "3.5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_02_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "4.0" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_03_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "4.5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_04_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "5.0" Then
                ' "5.0" draws Pfeile_Position_05 on the left, which is the same picture that the
                ' right level cell always shows in this layout.
                g.DrawImage(Bilder_laden.Pfeile_Position_05_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "5.5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_06_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "6.0" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_07_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "6.5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_08_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "7.0" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_09_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "7.5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_10_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "8.0" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_11_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "8.5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_12_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "9.0" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_13_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "9.5" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_14_picture, New Point(k, level_reihe))
            End If
            If Variablendefinition.Nightlevel_single_load = "10.0" Then
                g.DrawImage(Bilder_laden.Pfeile_Position_15_picture, New Point(k, level_reihe))
            End If
            ' The battery and night-light switches use the same positions and texts as the
            ' single-load layout. Only the night-light settings come from the _dual_load
            ' variables.
            If Variablendefinition.battery_type = "Lead Acid" Then
                g.DrawImage(Bilder_laden.on_picture, New Point(m + 180, n + 334))
            End If
            If Variablendefinition.battery_type = "Gel" Then
                ' "Gel" puts off_picture at (480, 534) in this layout as well, and any other
                ' battery text leaves that spot empty.
                g.DrawImage(Bilder_laden.off_picture, New Point(m + 180, n + 334))
            End If
            If Variablendefinition.nightlight_base_1_dual_load = "based on dusk and dawn" Then
                g.DrawImage(Bilder_laden.off_picture, New Point(m + 180, n + 260))
            End If
            ' "based middle of the night" in nightlight_base_1_dual_load puts on_picture at (480,
            ' 460).
            If Variablendefinition.nightlight_base_1_dual_load = "based middle of the night" Then
                g.DrawImage(Bilder_laden.on_picture, New Point(m + 180, n + 260))
            End If
            If Variablendefinition.nightlight_base_2_dual_load = "based on dusk and dawn" Then
                g.DrawImage(Bilder_laden.off_picture, New Point(m + 208, n + 260))
            End If
            If Variablendefinition.nightlight_base_2_dual_load = "based middle of the night" Then
                ' "based middle of the night" in nightlight_base_2_dual_load puts on_picture at
                ' (508, 460), 28 units to the right of the first switch.
                g.DrawImage(Bilder_laden.on_picture, New Point(m + 208, n + 260))
            End If
            ' As in the single-load layout, the switch at (508, 534) always shows off.
            g.DrawImage(Bilder_laden.off_picture, New Point(m + 208, n + 334))


        End If
        ' The two fonts and the pen are disposed here, after the last draw call that uses them.
        ' The Bilder_laden pictures are not disposed, so they stay ready for the next page.
        Arial_15.Dispose() : Arial_20.Dispose() : dick.Dispose()
    End Function

End Module
