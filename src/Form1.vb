' Pulls measurement records, six comment texts and a GPS datum number from a serial-connected unit
' into a twelve-column grid and seven text boxes, then exports the grid as comma-separated text,
' KML, or a shapefile set (.shp, .shx, .dbf, .prj). Each serial handler calls
' Read_Last_Serial_Port, builds its own port on port2use at 115200 baud, 8 data bits, no parity,
' one stop bit and LF line endings, and closes it at the end. Small option files in a shared
' settings folder hold the CSV and KML choices and the last used folder; the save and open
' handlers read them fresh on each use. Grid columns have fixed meanings by index, from 0
' (measurement number) to 11 (user comment), and the upload, the CSV load and all three exporters
' depend on that order. Coordinate text in degree-minute or hemisphere-letter form goes through
' Convert_Data_2_Decimal before it is written to KML or a shapefile.
Imports System.Text

Public Class Form1
    ''' <summary>
    ''' Holds the six comment boxes in unit order, so index 0 is comment 1 and index 5 is comment 6.
    ''' It is filled in Form1_Load, so the comment upload, the comment download and the CSV load all
    ''' depend on the form having loaded before they index it.
    ''' </summary>
    Dim textboxes() As TextBox
    ''' <summary>
    ''' Rebuilds the port list from the ports present at this moment, so a device plugged in after
    ''' start-up appears. It then shows the port dialog modally.
    ''' </summary>
    Private Sub ComPortToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComPortToolStripMenuItem.Click
        Dim Com_Port_List() As String = System.IO.Ports.SerialPort.GetPortNames()

        Dim Port As String

        ' The list is cleared first so repeated openings do not pile up duplicate port names.
        Com_Port_Dialog.Com_Port_922.Items.Clear()

        For Each Port In Com_Port_List
            Com_Port_Dialog.Com_Port_922.Items.Add(Port)
        Next

        ' Read_Last_Serial_Port runs after the list is refilled and before the dialog opens, the
        ' same order Form1_Load uses.
        Read_Last_Serial_Port()

        Com_Port_Dialog.ShowDialog()


    End Sub

    ''' <summary>
    ''' Closes the form only when the user answers Yes; a No answer leaves the form and its data as
    ''' they were.
    ''' </summary>
    Private Sub QuitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitToolStripMenuItem.Click
        Dim msgresult As MsgBoxResult

        msgresult = MsgBox("Are you sure you want to quit?", MsgBoxStyle.YesNo)

        If msgresult = MsgBoxResult.Yes Then
            Me.Close()
        End If
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        MsgBox("ElteFen 922 Data Manager 3.08")
    End Sub

    ''' <summary>
    ''' Fills the port dialog's list and builds the textboxes array. The array must exist before any
    ''' comment upload, comment download or CSV load runs, because those handlers index it directly.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Com_Port_List() As String = System.IO.Ports.SerialPort.GetPortNames()
        Dim Port As String

        'load the comport dialog list with all com ports

        StatusLabel.Text = " "

        Com_Port_Dialog.Com_Port_922.Items.Clear()

        For Each Port In Com_Port_List
            Com_Port_Dialog.Com_Port_922.Items.Add(Port)
        Next

        'Load port 2 use with the last used com port, if it is still plugged in

        Read_Last_Serial_Port()

        ' Array of the comment text boxes, handy for looping with comments
        textboxes = New TextBox() {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6}

    End Sub

    ''' <summary>
    ''' Writes the grid to the file chosen in the save dialog. The option files are read before the
    ''' dialog opens, and the chosen folder is stored afterwards for the next open or save dialog.
    ''' Cancelling the dialog skips all writing but still reaches the cursor and culture restore at
    ''' the end of the handler.
    ''' </summary>
    Private Sub SaveDataFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveDataFileToolStripMenuItem.Click
        ' when the Save Data File menu item is clicked, save the grid data to a file of chosen name

        Dim I As Integer
        Dim Record_count As Integer
        Dim usekml_gps_accuracy As Boolean
        Dim csv_output_comments As Boolean
        Dim csv_output_gps_datum As Boolean
        Dim options_input_file As String
        Dim user_comment As String
        Dim S_gps_datum() As String
        Dim kml_title_col As Integer
        Dim test_latitude As String
        Dim test_longitude As String

        ' The unit writes its numbers with "." for decimals, so the exports read and write them in
        ' the invariant culture, whatever the user's locale. The user's culture is set back at the
        ' end.
        Dim user_culture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        ' The culture is set back only at the very end of the handler, so any new early exit must
        ' still pass through that restore.
        System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture

        ' Read options for csv output

        If My.Computer.FileSystem.FileExists("c:\Documents and Settings\All Users\Application Data\ElteFen 922\csv_options.txt") Then
            ' Options are matched by substring, so layout and line order in the file do not
            ' matter. Only the exact text Output_Comments=1 or Output_GPS_Datum=1 turns a choice
            ' on; anything else, including =0, turns it off.
            options_input_file = My.Computer.FileSystem.ReadAllText("c:\Documents and Settings\All Users\Application Data\ElteFen 922\csv_options.txt")
            If options_input_file.Contains("Output_Comments=1") Then
                csv_output_comments = True
            Else
                csv_output_comments = False
            End If

            If options_input_file.Contains("Output_GPS_Datum=1") Then
                csv_output_gps_datum = True
            Else
                csv_output_gps_datum = False
            End If
        Else
            'assume user wants to save comments and datum
            csv_output_comments = True
            csv_output_gps_datum = True
        End If

        'Load kml filtering options

        If My.Computer.FileSystem.FileExists("c:\Documents and Settings\All Users\Application Data\ElteFen 922\kml_options.txt") Then

            options_input_file = My.Computer.FileSystem.ReadAllText("c:\Documents and Settings\All Users\Application Data\ElteFen 922\kml_options.txt")

            If options_input_file.Contains("KML_GPS_ACCURACY=1") Then
                usekml_gps_accuracy = True
            Else
                usekml_gps_accuracy = False
            End If

            ' The title column is tested from 11 downward because TITLECOLUMN=1 is a prefix of
            ' TITLECOLUMN=10 and TITLECOLUMN=11; testing 1 first would pick column 1 for those
            ' files. A file with no recognised value falls back to column 0.
            If options_input_file.Contains("TITLECOLUMN=11") Then
                kml_title_col = 11
            ElseIf options_input_file.Contains("TITLECOLUMN=10") Then
                kml_title_col = 10
            ElseIf options_input_file.Contains("TITLECOLUMN=9") Then
                kml_title_col = 9
            ElseIf options_input_file.Contains("TITLECOLUMN=8") Then
                kml_title_col = 8
            ElseIf options_input_file.Contains("TITLECOLUMN=7") Then
                kml_title_col = 7
            ElseIf options_input_file.Contains("TITLECOLUMN=6") Then
                kml_title_col = 6
            ElseIf options_input_file.Contains("TITLECOLUMN=5") Then
                kml_title_col = 5
            ElseIf options_input_file.Contains("TITLECOLUMN=4") Then
                kml_title_col = 4
            ElseIf options_input_file.Contains("TITLECOLUMN=3") Then
                kml_title_col = 3
            ElseIf options_input_file.Contains("TITLECOLUMN=2") Then
                kml_title_col = 2
            ElseIf options_input_file.Contains("TITLECOLUMN=1") Then
                kml_title_col = 1
            ElseIf options_input_file.Contains("TITLECOLUMN=0") Then
                kml_title_col = 0
            Else
                kml_title_col = 0
            End If

        Else ' if the options file doesn't exist, then use the first column for the title and no GPS accuracy circles

            kml_title_col = 0
            usekml_gps_accuracy = False

        End If

        ' Allow users to choose filename and write data to file in format of their choice

        If My.Computer.FileSystem.FileExists("c:\Documents and Settings\All Users\Application Data\ElteFen 922\saved_files_location.txt") Then

            ' The stored folder text is used as it stands. Both this handler and the open handler
            ' write it without a trailing backslash.
            SaveFileDialog1.InitialDirectory = My.Computer.FileSystem.ReadAllText("c:\Documents and Settings\All Users\Application Data\ElteFen 922\saved_files_location.txt")

        Else
            SaveFileDialog1.InitialDirectory = "c:\"
        End If

        SaveFileDialog1.Filter = "Comma Separated Values (*.csv)|*.csv|Keyhole Markup Language (*.kml)|*.kml|Shapefile (*.shp)|*.shp|Text File (*.txt)|*.txt"
        ' With RestoreDirectory False, the dialog does not put the process's current directory
        ' back after the user browses.
        SaveFileDialog1.RestoreDirectory = False

        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

            Me.Cursor = Cursors.WaitCursor

            ' The settings folder is created before the folder file is written, because the write
            ' below needs the folder to exist.
            If Not My.Computer.FileSystem.DirectoryExists("c:\Documents and Settings\All Users\Application Data\ElteFen 922") Then
                My.Computer.FileSystem.CreateDirectory("c:\Documents and Settings\All Users\Application Data\ElteFen 922")
            End If

            Dim usedfilename As String = SaveFileDialog1.FileName()

            For I = usedfilename.Length - 1 To 1 Step -1
                If usedfilename(I) = "\" Then
                    Exit For
                End If
            Next

            usedfilename = usedfilename.Substring(0, I)

            My.Computer.FileSystem.WriteAllText("c:\Documents and Settings\All Users\Application Data\ElteFen 922\saved_files_location.txt", usedfilename, False)

            ' Filter entries are numbered from 1 in the order of the Filter string, so 1 is .csv,
            ' 2 is .kml, 3 is .shp and 4 is .txt. Entries 1 and 4 get the same comma-separated
            ' content.
            If SaveFileDialog1.FilterIndex = 1 Or SaveFileDialog1.FilterIndex = 4 Then

                'save as comma delimited text

                'open StreamWriter Object 
                Try

                    ' Opened with append False, so an existing file of that name is replaced.
                    Dim objWriter As New System.IO.StreamWriter(SaveFileDialog1.FileName, False)

                    ' The header names match the twelve grid columns in order.
                    ' OpenToolStripMenuItem_Click recognises this line by the text Msrmt in its
                    ' first field and skips it.
                    objWriter.WriteLine("Msrmt Number,0.2 Alpha Legend,0.5 Alpha Legend,0.2 Alpha Bkgrnd,0.5 Alpha Bkgrnd,Date/Time,Latitude,Longitude,Position Accuracy (m),Barcode,Standard Comments,User Comment")

                    For Each row As DataGridViewRow In DataGridView1.Rows

                        Dim linestring As String = "" ' clear the string

                        ' Cells 0 to 10 each get a following comma and cell 11 ends the line, so
                        ' each row has exactly twelve fields.
                        For I = 0 To 11
                            If I < 11 Then
                                linestring = linestring + row.Cells(I).Value + ","
                            Else ' don't output a trailing comma after the last column

                                linestring += row.Cells(I).Value

                            End If
                        Next

                        ' The last cell of a row uploaded from the unit can end with CR, because
                        ' the port splits lines on LF only. LF is trimmed first and then CR, so a
                        ' CR LF ending is removed from the end inward.
                        linestring = linestring.TrimEnd(vbLf)
                        linestring = linestring.TrimEnd(vbCr)

                        objWriter.WriteLine(linestring)

                    Next

                    ' Writes a blank line, a marker line and then the six comment texts, one per
                    ' line. The open handler finds the marker and reads exactly six lines after
                    ' it, so the two counts must stay equal.
                    If csv_output_comments = True Then
                        objWriter.WriteLine("")
                        objWriter.WriteLine("Standard Comments")

                        For i = 0 To 5
                            objWriter.WriteLine(textboxes(i).Text)
                        Next
                    End If

                    If csv_output_gps_datum = True Then
                        objWriter.WriteLine("")
                        objWriter.WriteLine("GPS Datum")

                        Try
                            ' TextBox7 holds text such as 80 - name, set by the upload or the CSV
                            ' load, and the number before the first space is taken. Numbers 0 to
                            ' 108 are written as they are, other integers write -1, and the open
                            ' handler turns -1 into 100. Text that is not an integer, such as an
                            ' empty box, makes CInt throw and writes 100 with a notice.
                            S_gps_datum = Split(TextBox7.Text, " ")
                            If CInt(S_gps_datum(0)) >= 0 And CInt(S_gps_datum(0)) < 109 Then
                                objWriter.WriteLine(S_gps_datum(0))
                            Else
                                objWriter.WriteLine("-1")
                            End If

                        Catch ex As Exception
                            objWriter.WriteLine("100")
                            MsgBox("No GPS Datum Information, using GPS Datum=100 ")
                        End Try
                    End If

                    'Close the StreamWriter object
                    objWriter.Close()

                    ' Label1 carries the record count text, for example 12 Records, set by the
                    ' upload or the CSV load.
                    MsgBox(Label1.Text + " Written to " + SaveFileDialog1.FileName())

                Catch ex As Exception
                    ' Catches failures in opening or writing the file. The datum step has its own
                    ' Try, so a datum failure is absorbed there and does not reach this handler.
                    MsgBox(ex.Message)
                End Try

            Else
                If SaveFileDialog1.FilterIndex = 2 Then 'write in .kml format
                    'write as google earth .kml file
                    'create file header

                    Dim objWriter As System.IO.StreamWriter = Nothing
                    Try
                        ' Declared before the Try so that the Catch can close a partly written
                        ' file.
                        objWriter = New System.IO.StreamWriter(SaveFileDialog1.FileName, False)
                        ' The XML declaration, the kml and Document openings, three shared styles
                        ' and the closing tags written after the loop frame the placemarks. Each
                        ' placemark refers to one style by its id.
                        objWriter.WriteLine("<?xml version=""1.0"" encoding=""UTF-8""?>")

                        objWriter.WriteLine("<kml xmlns=""http://www.opengis.net/kml/2.2"">")
                        objWriter.WriteLine("<Document>")

                        ' The ids Style-Yellow, Style-Green and Style-Red must match the styleUrl
                        ' values chosen for each placemark further down.
                        objWriter.WriteLine("  <Style id=""Style-Yellow"">")
                        objWriter.WriteLine("    <LineStyle>")
                        objWriter.WriteLine("      <color>4f00ffff</color>")
                        objWriter.WriteLine("      <width>2</width>")
                        objWriter.WriteLine("    </LineStyle>")
                        objWriter.WriteLine("    <IconStyle>")
                        objWriter.WriteLine("      <Icon>")
                        objWriter.WriteLine("        <href>http://maps.google.com/mapfiles/kml/paddle/ylw-circle.png</href>")
                        objWriter.WriteLine("      </Icon> ")
                        objWriter.WriteLine("    </IconStyle>")
                        objWriter.WriteLine("  </Style>")

                        objWriter.WriteLine("  <Style id=""Style-Green"">")
                        objWriter.WriteLine("    <LineStyle>")
                        objWriter.WriteLine("      <color>4f00ff00</color>")
                        objWriter.WriteLine("      <width>2</width>")
                        objWriter.WriteLine("    </LineStyle>")
                        objWriter.WriteLine("    <IconStyle>")
                        objWriter.WriteLine("      <Icon>")
                        objWriter.WriteLine("        <href>http://maps.google.com/mapfiles/kml/paddle/grn-circle.png</href>")
                        objWriter.WriteLine("      </Icon> ")
                        objWriter.WriteLine("    </IconStyle>")
                        objWriter.WriteLine("  </Style>")

                        objWriter.WriteLine("  <Style id=""Style-Red"">")
                        objWriter.WriteLine("    <LineStyle>")
                        objWriter.WriteLine("      <color>4f0000ff</color>")
                        objWriter.WriteLine("      <width>2</width>")
                        objWriter.WriteLine("    </LineStyle>")
                        objWriter.WriteLine("    <IconStyle>")
                        objWriter.WriteLine("      <Icon>")
                        objWriter.WriteLine("        <href>http://maps.google.com/mapfiles/kml/paddle/red-circle.png</href>")
                        objWriter.WriteLine("      </Icon> ")
                        objWriter.WriteLine("    </IconStyle>")
                        objWriter.WriteLine("  </Style>")
                        objWriter.WriteLine("")

                        Dim linestring As String

                        ' Counts placemarks written, not grid rows. Rows skipped for a missing GPS
                        ' fix do not advance it, so the status text and the latitude and longitude
                        ' error messages number records from 0 among written points.
                        Record_count = 0   'count the number of data records written

                        For Each row As DataGridViewRow In DataGridView1.Rows

                            StatusLabel.Text = "Processing Record " + Record_count.ToString()
                            StatusLabel.Update()

                            Dim R_hslope As Double
                            Dim R_vslope As Double
                            ' Style_ID is reset for each row: 0 means yellow, 1 green and 2 red.
                            ' It is set while column 10 is handled and read when column 11 writes
                            ' the style.
                            Dim Style_ID As Integer = 0
                            Dim GPS_Check As Double = 0

                            ' GPS_Check decides whether the row becomes a placemark. A plain
                            ' number in the latitude cell converts directly, so 0 or 0.0 skips the
                            ' row. Text that will not convert, such as a degree-minute form,
                            ' counts as valid unless it contains one of the two zero-degree
                            ' patterns tested. An empty cell leaves GPS_Check at 0 and skips the
                            ' row.
                            If row.Cells(6).Value.ToString.Length > 0 Then
                                Try
                                    GPS_Check = CType(row.Cells(6).Value, Double)
                                Catch ex As Exception
                                    If (row.Cells(6).Value.ToString().Contains("0  0.0000'")) Then
                                        GPS_Check = 0
                                    ElseIf (row.Cells(6).Value.ToString().Contains("0 00' 0.00")) Then
                                        GPS_Check = 0
                                    Else
                                        GPS_Check = 1
                                    End If
                                End Try
                            End If

                            If GPS_Check <> 0 Then 'only output valid GPS points

                                objWriter.WriteLine("  <Placemark>")

                                linestring = ""
                                test_latitude = " "
                                test_longitude = " "

                                ' The output depends on visiting the columns in order. Latitude
                                ' (column 6) must be converted before the accuracy (column 8)
                                ' sizes the circle. The style picked at column 10 is written at
                                ' column 11, which also writes the geometry and closes the
                                ' placemark.
                                For column_num = 0 To 11

                                    If column_num = 0 Then
                                        ' The name comes from the column chosen in the KML
                                        ' options, not necessarily column 0, and is XML-escaped.
                                        objWriter.WriteLine("    <name>" + System.Security.SecurityElement.Escape(row.Cells(kml_title_col).Value) + "</name>")
                                        objWriter.WriteLine("    <description>")
                                        objWriter.WriteLine("       Measurement #" + row.Cells(column_num).Value)
                                    ElseIf column_num = 1 Then
                                        objWriter.WriteLine("       Legend 0.2° = " + row.Cells(column_num).Value)
                                    ElseIf column_num = 2 Then
                                        objWriter.WriteLine("       Legend 0.5° = " + row.Cells(column_num).Value)
                                    ElseIf column_num = 3 Then
                                        objWriter.WriteLine("       Background 0.2° = " + row.Cells(column_num).Value)
                                    ElseIf column_num = 4 Then
                                        objWriter.WriteLine("       Background 0.5° = " + row.Cells(column_num).Value)
                                    ElseIf column_num = 5 Then
                                        objWriter.WriteLine("       Date-Time = " + row.Cells(column_num).Value)
                                    ElseIf column_num = 6 Then
                                        test_latitude = row.Cells(column_num).Value
                                        ' Converts the cell to a signed decimal string. A result
                                        ' of -1, the converter's error value for a decimal form it
                                        ' cannot split, is reported and replaced by 0.0 so the
                                        ' placemark still has a coordinate.
                                        test_latitude = Convert_Data_2_Decimal(test_latitude)
                                        If test_latitude = "-1" Then
                                            MsgBox("Error Processing Latitude on Record Number " + Record_count.ToString())
                                            test_latitude = "0.0"
                                        End If
                                    ElseIf column_num = 7 Then
                                        test_longitude = row.Cells(column_num).Value
                                        test_longitude = Convert_Data_2_Decimal(test_longitude)
                                        If test_longitude = "-1" Then
                                            MsgBox("Error Processing Longitude on Record Number " + Record_count.ToString())
                                            test_longitude = "0.0"
                                        End If

                                        objWriter.WriteLine("       Longitude = " + test_longitude)
                                        objWriter.WriteLine("       Latitude = " + test_latitude)
                                    ElseIf column_num = 8 Then
                                        objWriter.WriteLine("       Accuracy = ±" + row.Cells(column_num).Value + " Meters")
                                        ' Turns the accuracy radius in metres into degrees at
                                        ' 111325 metres per degree. A degree of longitude shrinks
                                        ' with latitude, so the horizontal radius is divided by
                                        ' cos(latitude). For example, 10 m at latitude 60 gives
                                        ' about 0.0000898 degrees vertically and 0.0001797
                                        ' horizontally. The latitude string becomes a number
                                        ' implicitly, under the invariant culture set earlier.
                                        R_hslope = row.Cells(column_num).Value / 111325 / Math.Cos(test_latitude * Math.PI / 180)
                                        R_vslope = row.Cells(column_num).Value / 111325
                                    ElseIf column_num = 9 Then
                                        objWriter.WriteLine("       Barcode = " + System.Security.SecurityElement.Escape(row.Cells(column_num).Value))
                                    ElseIf column_num = 10 Then
                                        objWriter.WriteLine("       Standard Comments:")
                                        ' The cell holds the digits of the selected comments as
                                        ' the upload builds them, for example 13 for comments 1
                                        ' and 3. Each digit found adds that comment's escaped text
                                        ' in brackets.
                                        If row.Cells(column_num).Value.ToString().Contains("1") Then
                                            objWriter.WriteLine("         (" + System.Security.SecurityElement.Escape(TextBox1.Text) + ")")
                                            ' A selected comment 1 whose text contains pass, in
                                            ' any letter case, makes the pin green. A selected
                                            ' comment 2 containing fail makes it red, and because
                                            ' it is tested later it wins when both apply.
                                            If (LCase(TextBox1.Text).Contains("pass")) Then
                                                Style_ID = 1
                                            End If
                                        End If
                                        If row.Cells(column_num).Value.ToString().Contains("2") Then
                                            objWriter.WriteLine("         (" + System.Security.SecurityElement.Escape(TextBox2.Text) + ")")
                                            If (LCase(TextBox2.Text).Contains("fail")) Then
                                                Style_ID = 2
                                            End If
                                        End If
                                        If row.Cells(column_num).Value.ToString().Contains("3") Then
                                            objWriter.WriteLine("         (" + System.Security.SecurityElement.Escape(TextBox3.Text) + ")")
                                        End If
                                        If row.Cells(column_num).Value.ToString().Contains("4") Then
                                            objWriter.WriteLine("         (" + System.Security.SecurityElement.Escape(TextBox4.Text) + ")")
                                        End If
                                        If row.Cells(column_num).Value.ToString().Contains("5") Then
                                            objWriter.WriteLine("         (" + System.Security.SecurityElement.Escape(TextBox5.Text) + ")")
                                        End If
                                        If row.Cells(column_num).Value.ToString().Contains("6") Then
                                            objWriter.WriteLine("         (" + System.Security.SecurityElement.Escape(TextBox6.Text) + ")")
                                        End If

                                    ElseIf column_num = 11 Then
                                        ' Escaped by hand with & replaced first, so the ampersands
                                        ' of the entities added after it are not escaped a second
                                        ' time.
                                        user_comment = row.Cells(column_num).Value

                                        'Replace & with &amp;
                                        user_comment = Replace(user_comment, "&", "&amp;")
                                        user_comment = Replace(user_comment, """", "&quot;")
                                        user_comment = Replace(user_comment, "'", "&apos;")
                                        user_comment = Replace(user_comment, "<", "&lt;")
                                        user_comment = Replace(user_comment, ">", "&gt;")

                                        objWriter.WriteLine("       User Comment = " + user_comment)

                                        objWriter.WriteLine("     </description>")

                                        ' Any Style_ID other than 1 or 2 gives yellow. That covers
                                        ' rows with no comment selected and rows whose selected
                                        ' comments mention neither pass nor fail.
                                        If Style_ID = 1 Then
                                            objWriter.WriteLine("     <styleUrl>#Style-Green</styleUrl>")
                                        ElseIf Style_ID = 2 Then
                                            objWriter.WriteLine("     <styleUrl>#Style-Red</styleUrl>")
                                        Else
                                            objWriter.WriteLine("     <styleUrl>#Style-Yellow</styleUrl>")
                                        End If

                                        objWriter.WriteLine("     <MultiGeometry>")
                                        objWriter.WriteLine("       <Point>")
                                        ' KML orders a coordinate as longitude, latitude and
                                        ' altitude, so longitude comes first here and in the ring
                                        ' below. The altitude is fixed at 0.
                                        objWriter.WriteLine("         <coordinates>" + test_longitude + "," + test_latitude + ",0</coordinates>")
                                        objWriter.WriteLine("       </Point>")

                                        ' The accuracy ring is drawn only when KML_GPS_ACCURACY=1
                                        ' was found in the options file. It shares the placemark's
                                        ' MultiGeometry with the point.
                                        If usekml_gps_accuracy = True Then
                                            objWriter.WriteLine("      <LineString>")
                                            objWriter.WriteLine("        <extrude>1</extrude>")
                                            objWriter.WriteLine("        <tessellate>1</tessellate>")
                                            objWriter.WriteLine("        <coordinates>")

                                            ' Writes 37 points from 0 to 360 degrees in 10-degree
                                            ' steps, so the last point equals the first and closes
                                            ' the circle. Each point adds the cosine share of the
                                            ' horizontal radius to longitude and the sine share of
                                            ' the vertical radius to latitude. In that addition
                                            ' the coordinate strings become numbers under the
                                            ' invariant culture.
                                            For I = 0 To 360 Step 10
                                                objWriter.WriteLine("          " + (test_longitude + R_hslope * Math.Cos(I * Math.PI / 180)).ToString() + "," + (test_latitude + R_vslope * Math.Sin(I * Math.PI / 180)).ToString() + ",0")
                                            Next

                                            objWriter.WriteLine("        </coordinates>")
                                            objWriter.WriteLine("      </LineString>")
                                        End If

                                        objWriter.WriteLine("    </MultiGeometry>")
                                        objWriter.WriteLine("  </Placemark>")

                                    End If

                                Next
                                ' Advanced once all twelve columns are written, so only placemarks
                                ' that were actually written are counted.
                                Record_count = Record_count + 1

                            End If

                        Next

                        ' Closes the two elements opened before the styles, so the file is well
                        ' formed even when no row had a GPS fix.
                        objWriter.WriteLine("</Document>")
                        objWriter.WriteLine("</kml>")

                        'Close the StreamWriter object

                        objWriter.Close()

                        ' Reports the number of placemarks written, which can be fewer than the
                        ' number of grid rows.
                        MsgBox(Record_count.ToString() + " Records Written to " + SaveFileDialog1.FileName())

                        StatusLabel.Text = ""
                        StatusLabel.Update()

                    Catch ex As Exception

                        ' Closes what was written so far, so the file is not left open
                        If objWriter IsNot Nothing Then objWriter.Close()
                        MsgBox(ex.Message)

                    End Try
                Else
                    ' Builds the .shp, .shx and .dbf contents in memory as byte arrays that grow
                    ' by one record per point. After the loop it fills the header fields that
                    ' depend on the totals (file lengths, record count and bounding box). It then
                    ' writes the three binary files and a .prj text file next to the chosen path.
                    If SaveFileDialog1.FilterIndex = 3 Then 'write in .shp format (shapefile)
                        Dim shxfilename As String
                        Dim dbffilename As String
                        Dim prjfilename As String
                        Dim shp_file_data() As Byte
                        Dim shx_file_data() As Byte
                        Dim dbf_file_data() As Byte
                        Dim min_long As Double
                        Dim max_long As Double
                        Dim min_lat As Double
                        Dim max_lat As Double
                        Dim C As Long

                        ' The dBase header has 32 fixed bytes, plus 12 field descriptors of 32
                        ' bytes, plus one terminator byte: 417 bytes, indices 0 to 416.
                        ReDim dbf_file_data(416) ' set the size of the dbf header

                        C = 0   'use c as a counter for the dbf byte array

                        'Write .dbf file header
                        dbf_file_data(0) = 3   'dbase file indicator
                        ' Bytes 1 to 3 hold the last-update date as years since 1900, month and
                        ' day. Bytes 4 to 7, the record count, are filled after the loop.
                        dbf_file_data(1) = Year(Now()) - 1900 'year
                        dbf_file_data(2) = Month(Now())    'month
                        dbf_file_data(3) = DateAndTime.Day(Now())  'day

                        C = 8

                        'two bytes header length (417), then two bytes record length (119)
                        Dim Two_Bytes() As Byte
                        Dim I16 As Int16

                        ' Header length 417 and record length 119 go at bytes 8 to 11,
                        ' little-endian as dBase expects. 119 is one flag byte plus the field
                        ' widths 4+8+8+8+8+19+11+11+2+15+6+18 = 118. If a width below changes,
                        ' this total and the per-record writes must change with it.
                        I16 = 417
                        Two_Bytes = BitConverter.GetBytes(I16)

                        For Each B In Two_Bytes
                            dbf_file_data(C) = B
                            C = C + 1
                        Next

                        I16 = 119
                        Two_Bytes = BitConverter.GetBytes(I16)

                        For Each B In Two_Bytes
                            dbf_file_data(C) = B
                            C = C + 1
                        Next

                        'field descriptors start at byte 32
                        C = 32

                        Dim Field_Name As String = ""
                        Dim N As Integer

                        ' Each descriptor is 32 bytes: the name padded with zeros to 11 bytes,
                        ' type C (character) at offset 11, the width at offset 16, and the rest
                        ' left zero. N must equal the width used when each record is written
                        ' further down.
                        For I = 0 To 11

                            If I = 0 Then
                                Field_Name = "Msrmt_Num"
                                N = 4
                            ElseIf I = 1 Then
                                Field_Name = "0_2_Legend"
                                N = 8
                            ElseIf I = 2 Then
                                Field_Name = "0_5_Legend"
                                N = 8
                            ElseIf I = 3 Then
                                Field_Name = "0_2_Bkgrnd"
                                N = 8
                            ElseIf I = 4 Then
                                Field_Name = "0_5_Bkgrnd"
                                N = 8
                            ElseIf I = 5 Then
                                Field_Name = "Date_Time"
                                N = 19
                            ElseIf I = 6 Then
                                Field_Name = "Latitude"
                                N = 11
                            ElseIf I = 7 Then
                                Field_Name = "Longitude"
                                N = 11
                            ElseIf I = 8 Then
                                Field_Name = "Gps_Acc(m)"
                                N = 2
                            ElseIf I = 9 Then
                                Field_Name = "Barcode"
                                N = 15
                            ElseIf I = 10 Then
                                Field_Name = "Stand_Com"
                                N = 6
                            ElseIf I = 11 Then
                                Field_Name = "User_Com"
                                N = 18
                            End If

                            'write the field name

                            For J = 1 To 11

                                If J <= Field_Name.Length Then
                                    ' Names longer than 11 characters would be cut. The longest
                                    ' names here are 10 characters, so each keeps at least one
                                    ' zero terminator.
                                    dbf_file_data(C) = Asc(Mid(Field_Name, J, 1))
                                Else
                                    dbf_file_data(C) = 0
                                End If

                                C = C + 1
                            Next

                            'write the field type
                            dbf_file_data(C) = Asc("C")

                            ' From the type byte at offset 11, five steps reach the width byte at
                            ' offset 16.
                            C = C + 5

                            'write the field size
                            dbf_file_data(C) = CByte(N)

                            ' Sixteen more bytes reach the start of the next descriptor, 32 bytes
                            ' after the start of this one.
                            C = C + 16


                        Next

                        ' The terminator lands at byte 416, after 32 + 12 × 32 bytes. C then
                        ' points at 417, where the first record begins.
                        dbf_file_data(C) = 13  'write header end indicator
                        C = C + 1

                        ' Both headers are 100 bytes and identical except for the file length at
                        ' bytes 24 to 27, so they are built together with one index.
                        ReDim shp_file_data(99) ' set the size of the shp header
                        ReDim shx_file_data(99) ' set the size of the shx header

                        'start .shp and .shx file headers

                        Dim C_shp As Long = 0
                        Dim C_shx As Long = 0
                        Dim Bytes() As Byte

                        ' File code 9994 is big-endian, so BitConverter's little-endian bytes are
                        ' flipped by ReverseBytes. Bytes 4 to 23 follow as five zero integers.
                        Bytes = ReverseBytes(BitConverter.GetBytes(9994))
                        For Each B In Bytes
                            shp_file_data(C_shp) = B
                            shx_file_data(C_shp) = B
                            C_shp = C_shp + 1
                        Next

                        For I = 1 To 5
                            Bytes = ReverseBytes(BitConverter.GetBytes(0))
                            For Each B In Bytes
                                shp_file_data(C_shp) = B
                                shx_file_data(C_shp) = B
                                C_shp = C_shp + 1
                            Next
                        Next

                        ' Skips bytes 24 to 27, the file length, which is filled in once the
                        ' totals are known.
                        C_shp = C_shp + 4

                        ' Version 1000 and shape type 1 (Point, per the list further down) are
                        ' little-endian and so are not reversed. Bytes 36 to 67 get the bounding
                        ' box later, and bytes 68 to 99 stay zero.
                        Bytes = BitConverter.GetBytes(1000)
                        For Each B In Bytes
                            shp_file_data(C_shp) = B
                            shx_file_data(C_shp) = B
                            C_shp = C_shp + 1
                        Next

                        Bytes = BitConverter.GetBytes(1)
                        For Each B In Bytes
                            shp_file_data(C_shp) = B
                            shx_file_data(C_shp) = B
                            C_shp = C_shp + 1
                        Next

                        ' Records start right after the 100-byte header in both files.
                        C_shp = 100
                        C_shx = 100

                        ' Record numbers start at 1, so after the loop Record_count is one more
                        ' than the number of points.
                        Record_count = 1 ' set the default id number
                        ' The bounds start inverted so that the first point sets them. With no
                        ' valid points, these starting values are what the header receives.
                        min_long = 360
                        max_long = -360
                        min_lat = 90
                        max_lat = -90

                        For Each row As DataGridViewRow In DataGridView1.Rows

                            StatusLabel.Text = "Processing Record " + Record_count.ToString()
                            StatusLabel.Update()

                            Dim GPS_Check As Double

                            GPS_Check = 0

                            ' Same validity test as the KML export. A row it rejects gets no
                            ' shape, index or attribute record, so the three files stay in step
                            ' record for record.
                            If row.Cells(6).Value.ToString.Length > 0 Then
                                Try
                                    GPS_Check = CType(row.Cells(6).Value, Double)
                                Catch ex As Exception
                                    If (row.Cells(6).Value.ToString().Contains("0  0.0000'")) Then
                                        GPS_Check = 0
                                    ElseIf (row.Cells(6).Value.ToString().Contains("0 00' 0.00")) Then
                                        GPS_Check = 0
                                    Else
                                        GPS_Check = 1
                                    End If
                                End Try
                            End If

                            If GPS_Check <> 0 Then 'only output valid GPS points

                                ' Each point needs 28 .shp bytes (8-byte record header, 4-byte
                                ' type, two 8-byte coordinates), 8 .shx bytes and 119 .dbf bytes.
                                ' ReDim Preserve takes the last index, hence +27, +7 and +118.
                                ReDim Preserve shp_file_data(C_shp + 27)  'create space to add data to shp file
                                ReDim Preserve shx_file_data(C_shx + 7)  'create space to add data to shx file
                                ReDim Preserve dbf_file_data(C + 118)  'create space to add data to dbf file

                                dbf_file_data(C) = 32 'record flag (space marks a valid record)
                                C = C + 1


                                'Write the 4 characters of the "Msrmt_Num" field
                                For I = 1 To 4
                                    ' Each field is written as its first N characters, padded with
                                    ' spaces to width N. Longer text is cut; for example, a
                                    ' 20-character user comment keeps 18 characters.
                                    If I <= row.Cells(0).Value.ToString().Length Then
                                        dbf_file_data(C) = Asc(Mid(row.Cells(0).Value.ToString(), I, 1))
                                    Else
                                        dbf_file_data(C) = 32
                                    End If

                                    C = C + 1
                                Next

                                'Write out the 0.2 alpha legend field
                                For I = 1 To 8
                                    If I <= row.Cells(1).Value.ToString().Length Then
                                        dbf_file_data(C) = Asc(Mid(row.Cells(1).Value.ToString(), I, 1))
                                    Else
                                        dbf_file_data(C) = 32
                                    End If

                                    C = C + 1
                                Next

                                'Write out the 0.5 alpha legend field
                                For I = 1 To 8
                                    If I <= row.Cells(2).Value.ToString().Length Then
                                        dbf_file_data(C) = Asc(Mid(row.Cells(2).Value.ToString(), I, 1))
                                    Else
                                        dbf_file_data(C) = 32
                                    End If

                                    C = C + 1
                                Next

                                'Write the 0_2 Bkgrnd Field
                                For I = 1 To 8
                                    If I <= row.Cells(3).Value.ToString().Length Then
                                        dbf_file_data(C) = Asc(Mid(row.Cells(3).Value.ToString(), I, 1))
                                    Else
                                        dbf_file_data(C) = 32
                                    End If

                                    C = C + 1
                                Next

                                'Write the 0_5 Bkgrnd Field
                                For I = 1 To 8
                                    If I <= row.Cells(4).Value.ToString().Length Then
                                        dbf_file_data(C) = Asc(Mid(row.Cells(4).Value.ToString(), I, 1))
                                    Else
                                        dbf_file_data(C) = 32
                                    End If

                                    C = C + 1
                                Next

                                'Write the DateTime Field
                                For I = 1 To 19
                                    If I <= row.Cells(5).Value.ToString().Length Then
                                        dbf_file_data(C) = Asc(Mid(row.Cells(5).Value.ToString(), I, 1))
                                    Else
                                        dbf_file_data(C) = 32
                                    End If

                                    C = C + 1
                                Next

                                'Write the Latitude Field
                                test_latitude = row.Cells(6).Value
                                ' Stored as the decimal string from the converter, so the minus
                                ' sign for south or west is kept. Eleven characters hold a value
                                ' such as -73.9856123.
                                test_latitude = Convert_Data_2_Decimal(test_latitude)

                                For I = 1 To 11
                                    If I <= test_latitude.Length Then
                                        dbf_file_data(C) = Asc(Mid(test_latitude, I, 1))
                                    Else
                                        dbf_file_data(C) = 32
                                    End If

                                    C = C + 1
                                Next

                                'Write the Longitude Field
                                test_longitude = row.Cells(7).Value
                                test_longitude = Convert_Data_2_Decimal(test_longitude)

                                For I = 1 To 11
                                    If I <= test_longitude.Length Then
                                        dbf_file_data(C) = Asc(Mid(test_longitude, I, 1))
                                    Else
                                        dbf_file_data(C) = 32
                                    End If

                                    C = C + 1
                                Next

                                'Write the Accuracy Field
                                For I = 1 To 2
                                    If I <= row.Cells(8).Value.ToString().Length Then
                                        dbf_file_data(C) = Asc(Mid(row.Cells(8).Value.ToString(), I, 1))
                                    Else
                                        dbf_file_data(C) = 32
                                    End If

                                    C = C + 1
                                Next

                                'Write the Barcode Field
                                For I = 1 To 15
                                    If I <= row.Cells(9).Value.ToString().Length Then
                                        dbf_file_data(C) = Asc(Mid(row.Cells(9).Value.ToString(), I, 1))
                                    Else
                                        dbf_file_data(C) = 32
                                    End If

                                    C = C + 1
                                Next

                                'Write the Standard_Comments Field
                                For I = 1 To 6
                                    If I <= row.Cells(10).Value.ToString().Length Then
                                        dbf_file_data(C) = Asc(Mid(row.Cells(10).Value.ToString(), I, 1))
                                    Else
                                        dbf_file_data(C) = 32
                                    End If

                                    C = C + 1
                                Next

                                'Write the User_Com Field
                                For I = 1 To 18
                                    If I <= row.Cells(11).Value.ToString().Length Then
                                        dbf_file_data(C) = Asc(Mid(row.Cells(11).Value.ToString(), I, 1))
                                    Else
                                        dbf_file_data(C) = 32
                                    End If

                                    C = C + 1
                                Next


                                ' Write data to shx file - record offset followed by length (always 10)
                                Bytes = ReverseBytes(BitConverter.GetBytes(50 + ((Record_count - 1) * 14)))
                                ' The offset is in 16-bit words: 50 for the header, then 14 for
                                ' each earlier 28-byte record. Record 3, for example, starts at 50
                                ' + 2 × 14 = 78 words, which is byte 156. Offset and length are
                                ' big-endian.
                                For Each B In Bytes
                                    shx_file_data(C_shx) = B
                                    C_shx = C_shx + 1
                                Next

                                ' Write the record number to the shp file
                                Bytes = ReverseBytes(BitConverter.GetBytes(Record_count))
                                For Each B In Bytes
                                    shp_file_data(C_shp) = B
                                    C_shp = C_shp + 1
                                Next

                                ' Content length is 10 words, or 20 bytes: 4 for the shape type
                                ' and two 8-byte doubles. The same bytes go to the .shx file after
                                ' the offset.
                                Bytes = ReverseBytes(BitConverter.GetBytes(10))
                                For Each B In Bytes
                                    shp_file_data(C_shp) = B
                                    shx_file_data(C_shx) = B
                                    C_shx = C_shx + 1
                                    C_shp = C_shp + 1 'add the contentLength to data file length
                                Next

                                ' Write the shape type
                                '1	  Point
                                '8	  MultiPoint
                                '11	PointZ
                                '13	PolyLineZ
                                '15	PolygonZ
                                '18	MultiPointZ
                                '3	  PolyLine
                                '5	  Polygon
                                '23	MultiPointM
                                '21	PointM

                                Bytes = BitConverter.GetBytes(1)
                                ' The shape type inside the record is little-endian, unlike the
                                ' record number and length before it.
                                For Each B In Bytes
                                    shp_file_data(C_shp) = B
                                    C_shp = C_shp + 1
                                Next

                                'write X and Y values

                                Dim X As Double
                                Dim Y As Double

                                ' Longitude is X and latitude is Y. Each is converted again from
                                ' its cell, this time into a Double that also updates the running
                                ' bounds.
                                X = Convert_Data_2_Decimal(row.Cells(7).Value)

                                If X < min_long Then min_long = X
                                If X > max_long Then max_long = X

                                Bytes = BitConverter.GetBytes(X)
                                For Each B In Bytes
                                    shp_file_data(C_shp) = B
                                    C_shp = C_shp + 1
                                Next

                                'Write Latitude Value

                                Y = Convert_Data_2_Decimal(row.Cells(6).Value)
                                If Y < min_lat Then min_lat = Y
                                If Y > max_lat Then max_lat = Y

                                Bytes = BitConverter.GetBytes(Y)
                                For Each B In Bytes
                                    shp_file_data(C_shp) = B
                                    C_shp = C_shp + 1
                                Next

                                Record_count = Record_count + 1 ' increment the record number

                            End If
                        Next

                        Dim shp_file_length As Integer

                        ' File length in 16-bit words. C_shp is the byte count, 100 + 28 per
                        ' point, which is even, so adding 1 gives a .5 that the Integer conversion
                        ' rounds to the even neighbour, dropping it. For example, 3 points give
                        ' 184 bytes, then 92.5, then 92.
                        shp_file_length = (C_shp + 1) / 2

                        Dim shx_file_length As Integer

                        ' The 100 header bytes plus 8 per point, halved; 3 points give 62 words.
                        shx_file_length = (100 + ((Record_count - 1) * 8)) / 2

                        'Write the number of records to the dbf header

                        C = 4

                        ' The record count goes to dbf bytes 4 to 7, little-endian. It is one less
                        ' than Record_count.
                        Bytes = BitConverter.GetBytes(Record_count - 1)
                        For Each B In Bytes
                            dbf_file_data(C) = B
                            C = C + 1
                        Next

                        'Write shp file length (in 16 bit words)
                        C_shp = 24
                        ' C_shp is reused from here on as a plain index into the two headers.
                        Bytes = ReverseBytes(BitConverter.GetBytes(shp_file_length))
                        For Each B In Bytes
                            shp_file_data(C_shp) = B
                            C_shp = C_shp + 1
                        Next

                        'Write shx file length (in 16 bit words)
                        C_shp = 24
                        Bytes = ReverseBytes(BitConverter.GetBytes(shx_file_length))
                        For Each B In Bytes
                            shx_file_data(C_shp) = B
                            C_shp = C_shp + 1
                        Next

                        ' The bounding box doubles go at bytes 36 to 67 of both headers, in the
                        ' order Xmin, Ymin, Xmax, Ymax.
                        C_shp = 36

                        'Write X Min (min_long)
                        Bytes = BitConverter.GetBytes(min_long)
                        For Each B In Bytes
                            shp_file_data(C_shp) = B
                            shx_file_data(C_shp) = B
                            C_shp = C_shp + 1
                        Next

                        'Write Y Min (min_lat)
                        Bytes = BitConverter.GetBytes(min_lat)
                        For Each B In Bytes
                            shp_file_data(C_shp) = B
                            shx_file_data(C_shp) = B
                            C_shp = C_shp + 1
                        Next

                        'Write X Max (max_long)
                        Bytes = BitConverter.GetBytes(max_long)
                        For Each B In Bytes
                            shp_file_data(C_shp) = B
                            shx_file_data(C_shp) = B
                            C_shp = C_shp + 1
                        Next

                        'Write Y Max (max_lat)
                        Bytes = BitConverter.GetBytes(max_lat)
                        For Each B In Bytes
                            shp_file_data(C_shp) = B
                            shx_file_data(C_shp) = B
                            C_shp = C_shp + 1
                        Next

                        ' Each file is written in its own Try, so a failure on one file still lets
                        ' the others be attempted.
                        Try
                            StatusLabel.Text = "Saving .shp file"
                            StatusLabel.Update()

                            My.Computer.FileSystem.WriteAllBytes(SaveFileDialog1.FileName, shp_file_data, False)
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try


                        ' The companion names replace the extension of the chosen path, so all four
                        ' files share one base name and folder.
                        shxfilename = System.IO.Path.ChangeExtension(SaveFileDialog1.FileName, ".shx")

                        Try
                            StatusLabel.Text = "Saving .shx file"
                            StatusLabel.Update()

                            My.Computer.FileSystem.WriteAllBytes(shxfilename, shx_file_data, False)
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try

                        dbffilename = System.IO.Path.ChangeExtension(SaveFileDialog1.FileName, ".dbf")

                        Try
                            StatusLabel.Text = "Saving .dbf file"
                            StatusLabel.Update()

                            My.Computer.FileSystem.WriteAllBytes(dbffilename, dbf_file_data, False)
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try

                        prjfilename = System.IO.Path.ChangeExtension(SaveFileDialog1.FileName, ".prj")

                        Try
                            StatusLabel.Text = "Saving .prj file"
                            StatusLabel.Update()

                            ' The .prj holds one line built from the datum number parsed out of
                            ' TextBox7.
                            Dim objWriter As New System.IO.StreamWriter(prjfilename, False)

                            objWriter.WriteLine(GetDatumProjection(Get_GPS_Datum_Num_From_Text_box(TextBox7.Text)))
                            objWriter.Close()
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try

                        StatusLabel.Text = ""

                        ' Record_count started at 1, so one is taken off to give the number of
                        ' points.
                        MsgBox((Record_count - 1).ToString() + " Records Written to " + SaveFileDialog1.FileName())


                    End If
                End If
            End If
        End If

        ' Reached on every path through the handler that does not throw, including a cancelled
        ' dialog.
        Me.Cursor = Cursors.Default
        System.Threading.Thread.CurrentThread.CurrentCulture = user_culture

    End Sub

    ''' <summary>
    ''' Turns a coordinate cell into a signed decimal-degree string, with south and west negative.
    ''' It handles three forms, chosen by whether the text contains a single quote and whether a
    ''' hemisphere letter follows that quote directly. The arithmetic relies on implicit
    ''' string-to-number conversion under the current culture, which the save handler sets to
    ''' invariant. The return type is not declared; callers use the result as a string or, in the
    ''' shapefile code, as a Double.
    ''' </summary>
    Private Function Convert_Data_2_Decimal(ByVal input_string As String)
        Dim S() As String
        Dim R As Double 'the value before converting (for ' format only)

        ' Runs of up to four spaces collapse to one, so that splitting on spaces lines the fields
        ' up.
        input_string = LTrim(input_string)
        input_string = Replace(input_string, "   ", " ")
        input_string = Replace(input_string, "  ", " ")

        If input_string.Contains("'") Then

            ' Form with the letter right after the quote, giving degrees and decimal minutes. For
            ' example, 40 34.5000'N becomes 40 34.5000 N and splits into 40, 34.5000 and N, giving
            ' 40 + 34.5/60 = 40.575. With S or W the result would be -40.575.
            If input_string.Contains("'N") Or input_string.Contains("'S") Or input_string.Contains("'E") Or input_string.Contains("'W") Then
                input_string = Replace(input_string, "'", " ")
                S = Split(input_string, " ")

                If S(2).Contains("S") Or S(2).Contains("W") Then
                    R = S(0) + S(1) / 60
                    input_string = "-" + R.ToString()
                Else
                    R = S(0) + S(1) / 60
                    input_string = R.ToString()
                End If
            Else  ' if the string contains a single quote and does not have N, S, E or W, then
                ' assume the string is of the form 40 34' 41.54 N
                input_string = Replace(input_string, "'", " ")
                ' Degrees, minutes and seconds form. The quote becomes a space, each hemisphere
                ' letter gets a space before it, and double spaces collapse. So 40 34' 41.54 N
                ' splits into 40, 34, 41.54 and N, giving 40 + 34/60 + 41.54/3600, about 40.5782.
                input_string = Replace(input_string, "S", " S")
                input_string = Replace(input_string, "N", " N")
                input_string = Replace(input_string, "W", " W")
                input_string = Replace(input_string, "E", " E")
                input_string = Replace(input_string, "  ", " ")
                S = Split(input_string, " ")

                ' The letter is expected in the fourth field. A string that splits into fewer
                ' fields makes this index throw.
                If S(3).Contains("S") Or S(3).Contains("W") Then
                    R = S(0) + S(1) / 60 + S(2) / 3600
                    input_string = "-" + R.ToString()
                Else
                    R = S(0) + S(1) / 60 + S(2) / 3600
                    input_string = R.ToString()
                End If
            End If
        Else ' No single quote indicates that it is a decimal conversion already, just change to negatives for south and west coordinates
            ' Decimal form. A letter straight after the number, as in 73.9856W, splits into
            ' 73.9856 and W and gives -73.9856. A number with no letter gives one field, and a
            ' space already before the letter leaves an empty middle field; any count other than
            ' two returns -1.
            input_string = Replace(input_string, "S", " S")
            input_string = Replace(input_string, "N", " N")
            input_string = Replace(input_string, "E", " E")
            input_string = Replace(input_string, "W", " W")

            S = Split(input_string, " ")

            If S.Count() = 2 Then

                If S(1).Contains("S") Or S(1).Contains("W") Then
                    input_string = "-" + S(0)
                Else
                    input_string = S(0)
                End If

            Else
                input_string = "-1" 'error condition
            End If
        End If

        Return input_string

    End Function

    ''' <summary>
    ''' Reverses the array in place and returns the same array, turning BitConverter's bytes on a
    ''' little-endian machine into the big-endian order some shapefile fields need. The For limit i
    ''' \ 2 is fixed at the start while i counts down. So 4 bytes swap 0 with 3 and 1 with 2, 8
    ''' bytes take four swaps, and a 1-byte array swaps its only byte with itself.
    ''' </summary>
    Private Function ReverseBytes(ByVal inArray() As Byte) As Byte()

        Dim i As Integer
        Dim j As Integer
        Dim temp As Byte
        i = inArray.Length - 1
        For j = 0 To i \ 2
            temp = inArray(j)
            inArray(j) = inArray(i)
            inArray(i) = temp
            i -= 1
        Next
        Return inArray
    End Function

    Private Sub MacroControlToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Macro_Control_Form.ShowDialog()

    End Sub

    ''' <summary>
    ''' Downloads all records from the unit into the grid, then its six comments into the text
    ''' boxes, then its GPS datum into TextBox7, over one port opened here and closed at the end.
    ''' The grid is emptied before the first record arrives, so an interrupted upload leaves only
    ''' the rows received. The end of the record stream is detected by a read timeout, not by a
    ''' marker line.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' when the upload button is clicked, upload the data from the unit to the grid
        Dim datainputstring As String
        Dim row As Integer
        Dim Record_Count As Integer
        Dim subs() As String

        Dim SerialPort1 As System.IO.Ports.SerialPort

        Me.Cursor = Cursors.WaitCursor

        ' Open com port
        Read_Last_Serial_Port()

        ' These port settings are repeated in each serial handler; a change to the link must be
        ' made in all five.
        SerialPort1 = New System.IO.Ports.SerialPort()
        SerialPort1.Encoding = Encoding.Default
        SerialPort1.PortName = port2use
        SerialPort1.BaudRate = 115200
        SerialPort1.Parity = System.IO.Ports.Parity.None
        SerialPort1.DataBits = 8
        SerialPort1.StopBits = System.IO.Ports.StopBits.One
        SerialPort1.Handshake = System.IO.Ports.Handshake.None
        SerialPort1.WriteTimeout = 500
        ' 1000 ms is the silence after which the record download counts as finished. A longer
        ' pause in the unit's output would end the record loop at that point.
        SerialPort1.ReadTimeout = 1000
        ' ReadLine stops at LF only, so a CR before it stays in the returned text. The vbCr
        ' trims below and in the CSV save remove it.
        SerialPort1.NewLine = vbLf

        StatusLabel.Text = "Opening COM Port"

        Try
            ' If opening fails, the handler resets the cursor and status and returns before
            ' anything is sent or the grid is cleared.
            SerialPort1.Open()
        Catch ex As Exception
            MsgBox("Can't Open Com Port - " + ex.Message)

            StatusLabel.Text = "Error Opening COM Port"

            Me.Cursor = Cursors.Default

            Exit Sub
        End Try

        StatusLabel.Text = "Uploading Data"

        ' WriteLine appends the LF set as NewLine, so each command goes out as one line.
        SerialPort1.WriteLine("DLD")

        ' incoming data from the serial port is separated by commas.  Loop through all of the data

        Dim More_Data As Boolean = True
        Dim i As Integer

        datainputstring = ""
        Record_Count = 0

        DataGridView1.Rows.Clear()

        ' Each line is taken as one record of at least 12 comma-separated fields in grid column
        ' order. The loop stops when ReadLine times out.
        Do While More_Data = True
            'read data from the serial port till the last bit of data is gathered
            Try
                datainputstring = SerialPort1.ReadLine()
            Catch ex As Exception
                More_Data = False
            End Try

            If More_Data = True Then
                subs = datainputstring.Split(",")

                'Add the data from this measurement to the data grid
                row = DataGridView1.Rows.Add()

                ' Fields 0 to 9 and 11 are copied as text. Field 11 keeps any trailing CR, which
                ' the CSV export trims.
                For i = 0 To 11

                    If i = 10 Then 'parse the standard comments column to make a nice summary statement
                        Dim comments As String = ""

                        ' Field 10 is a bit mask of the six standard comments, bit 0 for comment 1
                        ' up to bit 5 for comment 6. It becomes the digit list the exporters
                        ' search; for example, 5 (binary 101) gives 13 and 33 gives 16. A field
                        ' that is not an integer makes CInt throw.
                        If CInt(subs(i)) And &H1 Then
                            comments = comments + "1"
                        End If

                        If CInt(subs(i)) And &H2 Then
                            comments = comments + "2"
                        End If

                        If CInt(subs(i)) And &H4 Then
                            comments = comments + "3"
                        End If

                        If CInt(subs(i)) And &H8 Then
                            comments = comments + "4"
                        End If

                        If CInt(subs(i)) And &H10 Then
                            comments = comments + "5"
                        End If

                        If CInt(subs(i)) And &H20 Then
                            comments = comments + "6"
                        End If

                        DataGridView1.Rows(row).Cells(i).Value = comments

                    Else

                        DataGridView1.Rows(row).Cells(i).Value = subs(i)

                    End If
                Next


                ' The count and both labels are refreshed as each record lands, so the user sees
                ' progress during a long download.
                Record_Count = Record_Count + 1
                StatusLabel.Text = "Uploading Record #" + Record_Count.ToString()
                StatusLabel.Update()

            End If

            StatusLabel.Text = ""
            ' Update last record count

            Label1.Text = Record_Count.ToString() + " Records"
            Label1.Update()
        Loop

        Label1.Text = Record_Count.ToString() + " Records"


        ' Upload comments:

        StatusLabel.Text = "Uploading Comments"

        ' The reply is read as two lines that are discarded, then six comment lines in unit order.
        SerialPort1.WriteLine("SHOW COM")

        Try
            datainputstring = SerialPort1.ReadLine()  '  reads the line "Comments:"
            datainputstring = SerialPort1.ReadLine()


            For i = 0 To 5

                ' After trimming, the first eight characters are dropped. For example, COM1=   OK
                ' is 10 characters long and keeps OK. A line of exactly 8 characters gives an
                ' empty comment, and a shorter one becomes a single space.
                datainputstring = SerialPort1.ReadLine()  '  reads the line "COM1=   OK"
                ' Trim strips the character at both ends. LF, then CR, then spaces are removed in
                ' that order.
                datainputstring = datainputstring.Trim(vbLf)
                datainputstring = datainputstring.Trim(vbCr)
                datainputstring = datainputstring.Trim(Chr(32))

                If datainputstring.Length > 7 Then
                    textboxes(i).Text = datainputstring.Substring(8)
                Else
                    textboxes(i).Text = " "
                End If
            Next
        Catch ex As Exception
            MsgBox("Error Reading Comments")

            StatusLabel.Text = "Comment Read Error"
        End Try

        ' The read timeout is raised to 2000 ms for the single datum reply that follows.
        SerialPort1.ReadTimeout = 2000

        StatusLabel.Text = "Uploading GPS Datum"

        SerialPort1.WriteLine("GET GPS DATUM")

        Try
            datainputstring = SerialPort1.ReadLine() 'This string contains data like "GET GPS DATUM 80   OK"

            ' The first eight characters are dropped, then spaces and then CR are trimmed. The
            ' rest is shown as number - name, and the save handlers later take the datum number
            ' from the first space-separated token of this box.
            If datainputstring.Length > 7 Then
                datainputstring = datainputstring.Substring(8)
                datainputstring = datainputstring.Trim(Chr(32))  'remove any trailing spaces
                datainputstring = datainputstring.Trim(vbCr)  'remove any trailing carriage returns 
                TextBox7.Text = datainputstring & " - " & GetDatumName(datainputstring)
            Else
                TextBox7.Text = "100 - " & GetDatumName(datainputstring)
            End If


        Catch ex As Exception
            ' On a timeout or any other read error, the datum defaults to 100.
            MsgBox("Setting GPS Datum = 100")

            TextBox7.Text = "100 - " & GetDatumName(100)

            StatusLabel.Text = "GPS Datum Read Error"
        End Try

        StatusLabel.Text = " "

        ' BEEP is sent before the port closes, as the other serial handlers also do.
        SerialPort1.WriteLine("BEEP")

        SerialPort1.Close()

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Opens the port before asking, so an unreachable port is reported and no question is shown.
    ''' CLEAR and then BEEP are sent only on a Yes answer, and the port is closed either way.
    ''' Nothing is read back, so the 250 ms read timeout is never reached.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'when the clear data button is clicked clear the memory of the 922 unit after a confirm message

        Dim responseValue As Integer
        Dim Serial_Port_1 As System.IO.Ports.SerialPort

        ' Read in Com port number from option settings file
        Read_Last_Serial_Port()
        ' Open com port

        Serial_Port_1 = New System.IO.Ports.SerialPort()
        Serial_Port_1.Encoding = Encoding.Default
        Serial_Port_1.PortName = port2use
        Serial_Port_1.BaudRate = 115200
        Serial_Port_1.Parity = System.IO.Ports.Parity.None
        Serial_Port_1.DataBits = 8
        Serial_Port_1.StopBits = System.IO.Ports.StopBits.One
        Serial_Port_1.Handshake = System.IO.Ports.Handshake.None
        Serial_Port_1.WriteTimeout = 500
        Serial_Port_1.ReadTimeout = 250
        Serial_Port_1.NewLine = vbLf

        Try
            Serial_Port_1.Open()
        Catch ex As Exception
            MsgBox("Can't Open Com Port - " + ex.Message)
            Exit Sub
        End Try

        ' ask user for confirmation
        responseValue = MsgBox("Clear Entire Memory?", MsgBoxStyle.YesNo)

        ' if the response is ok, then delete data

        If responseValue = MsgBoxResult.Yes Then
            Serial_Port_1.WriteLine("CLEAR")
            Serial_Port_1.WriteLine("BEEP")
        End If


        'close the com port
        Serial_Port_1.Close()
    End Sub

    ''' <summary>
    ''' Reads only the six comments, with the same reply handling as the comment part of the upload;
    ''' the grid and the datum box are left untouched.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' This button reads the stored comments from the 922 unit

        Dim Serial_Port_1 As System.IO.Ports.SerialPort
        Dim datainputstring As String

        ' Read in Com port number from option settings file
        Read_Last_Serial_Port()
        ' Open com port

        Serial_Port_1 = New System.IO.Ports.SerialPort()
        Serial_Port_1.Encoding = Encoding.Default
        Serial_Port_1.PortName = port2use
        Serial_Port_1.BaudRate = 115200
        Serial_Port_1.Parity = System.IO.Ports.Parity.None
        Serial_Port_1.DataBits = 8
        Serial_Port_1.StopBits = System.IO.Ports.StopBits.One
        Serial_Port_1.Handshake = System.IO.Ports.Handshake.None
        Serial_Port_1.WriteTimeout = 500
        Serial_Port_1.ReadTimeout = 1000
        Serial_Port_1.NewLine = vbLf

        Try
            Serial_Port_1.Open()
        Catch ex As Exception
            MsgBox("Can't Open Com Port - " + ex.Message)
            Exit Sub
        End Try

        'Upload comments:
        Serial_Port_1.WriteLine("SHOW COM")

        Try
            ' As in the upload, the two lines before the comments are discarded.
            datainputstring = Serial_Port_1.ReadLine()  '  reads the line "Comments:"
            datainputstring = Serial_Port_1.ReadLine()

            For i = 0 To 5
                datainputstring = Serial_Port_1.ReadLine()  '  reads the line "COM1=   OK"
                datainputstring = datainputstring.Trim(vbLf)
                datainputstring = datainputstring.Trim(vbCr)
                datainputstring = datainputstring.Trim(Chr(32))

                If datainputstring.Length > 7 Then
                    textboxes(i).Text = datainputstring.Substring(8)
                Else
                    textboxes(i).Text = " "
                End If
            Next
        Catch ex As Exception
            MsgBox("Error Reading Comments")
        End Try

        Serial_Port_1.WriteLine("BEEP")

        'close the com port
        Serial_Port_1.Close()

    End Sub

    ''' <summary>
    ''' Sends the six boxes to the unit as COM1= to COM6= commands and waits for one reply line
    ''' after each. The trimmed text is written back into the box before sending, so a box holding
    ''' Pass with spaces around it goes out as COM1=Pass and then shows Pass. A reply missing after
    ''' 250 ms stops the remaining sends and suppresses the success status, but BEEP is still sent.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        'this button writes comments to the 922 unit

        Dim comment_num As Integer
        Dim comment_value
        Dim Serial_Port_1 As System.IO.Ports.SerialPort
        Dim Write_Failed As Integer = 0

        ' Read in Com port number from option settings file
        Read_Last_Serial_Port()
        ' Open com port

        Serial_Port_1 = New System.IO.Ports.SerialPort()
        Serial_Port_1.Encoding = Encoding.Default
        Serial_Port_1.PortName = port2use
        Serial_Port_1.BaudRate = 115200
        Serial_Port_1.Parity = System.IO.Ports.Parity.None
        Serial_Port_1.DataBits = 8
        Serial_Port_1.StopBits = System.IO.Ports.StopBits.One
        Serial_Port_1.Handshake = System.IO.Ports.Handshake.None
        Serial_Port_1.WriteTimeout = 500
        Serial_Port_1.ReadTimeout = 250
        Serial_Port_1.NewLine = vbLf

        Try
            Serial_Port_1.Open()
        Catch ex As Exception
            MsgBox("Can't Open Com Port - " + ex.Message)
            Exit Sub
        End Try

        For comment_num = 0 To 5
            textboxes(comment_num).Text = textboxes(comment_num).Text.Trim(vbLf)
            textboxes(comment_num).Text = textboxes(comment_num).Text.Trim(vbCr)
            textboxes(comment_num).Text = textboxes(comment_num).Text.Trim(Chr(32))
            'write out the stored comments
            comment_value = "COM" + (comment_num + 1).ToString + "=" + textboxes(comment_num).Text

            Try
                Serial_Port_1.WriteLine(comment_value)
                ' The reply content is discarded; only its arrival within the timeout matters.
                Serial_Port_1.ReadLine()
            Catch ex As Exception
                MsgBox(ex.Message)

                Write_Failed = 1

                Exit For
            End Try

        Next

        If Write_Failed = 0 Then
            StatusLabel.Text = "Comments Updated " & DateTime.Now
        End If

        Serial_Port_1.WriteLine("BEEP")

        'close the com port
        Serial_Port_1.Close()

    End Sub

    ''' <summary>
    ''' Sends BEEP and reads nothing back, so opening the port is the only outcome this handler
    ''' checks.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' This button checks the com port by issuing a "BEEP" command to the 922 unit

        Dim Serial_Port_1 As System.IO.Ports.SerialPort

        ' Read in Com port number from option settings file
        Read_Last_Serial_Port()

        ' Open com port

        Serial_Port_1 = New System.IO.Ports.SerialPort()
        Serial_Port_1.Encoding = Encoding.Default
        Serial_Port_1.PortName = port2use
        Serial_Port_1.BaudRate = 115200
        Serial_Port_1.Parity = System.IO.Ports.Parity.None
        Serial_Port_1.DataBits = 8
        Serial_Port_1.StopBits = System.IO.Ports.StopBits.One
        Serial_Port_1.Handshake = System.IO.Ports.Handshake.None
        Serial_Port_1.WriteTimeout = 500
        Serial_Port_1.ReadTimeout = 250
        Serial_Port_1.NewLine = vbLf

        Try
            Serial_Port_1.Open()
        Catch ex As Exception
            MsgBox("Can't Open Com Port - " + ex.Message)
            Exit Sub
        End Try

        Serial_Port_1.WriteLine("BEEP")

        'close the com port
        Serial_Port_1.Close()
    End Sub


    ''' <summary>
    ''' Loads a file in the layout the CSV export writes: an optional header row, data rows, then
    ''' optional Standard Comments and GPS Datum sections. The grid is cleared before reading, so a
    ''' file with no data rows leaves it empty. Each pass reads one raw line and splits it on
    ''' commas; header and datum lines hand over to the parser's ReadFields for the line that
    ''' follows them.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        ' when the open menu item file is clicked, open a .csv file for reading

        Dim I As Integer
        Dim inputstring As String
        Dim inputfile As Microsoft.VisualBasic.FileIO.TextFieldParser
        Dim subs() As String
        Dim Field_Data As String
        Dim row As Integer

        If My.Computer.FileSystem.FileExists("c:\Documents and Settings\All Users\Application Data\ElteFen 922\saved_files_location.txt") Then

            OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.ReadAllText("c:\Documents and Settings\All Users\Application Data\ElteFen 922\saved_files_location.txt")

        Else
            OpenFileDialog1.InitialDirectory = "c:\"
        End If

        OpenFileDialog1.Filter = "csv files (*.csv)|*.csv"
        ' Cleared so that a cancelled dialog leaves no name, and the FileExists test below then
        ' skips the load.
        OpenFileDialog1.FileName = ""

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            inputstring = OpenFileDialog1.FileName()

            ' Strips the file name to leave its folder, the same way the save handler does, for
            ' the next dialog.
            For I = inputstring.Length - 1 To 1 Step -1
                If inputstring(I) = "\" Then
                    Exit For
                End If
            Next

            inputstring = inputstring.Substring(0, I)

            If Not My.Computer.FileSystem.DirectoryExists("c:\Documents and Settings\All Users\Application Data\ElteFen 922") Then
                My.Computer.FileSystem.CreateDirectory("c:\Documents and Settings\All Users\Application Data\ElteFen 922")
            End If

            My.Computer.FileSystem.WriteAllText("c:\Documents and Settings\All Users\Application Data\ElteFen 922\saved_files_location.txt", inputstring, False)
        End If

        If My.Computer.FileSystem.FileExists(OpenFileDialog1.FileName) Then

            Try
                ' Use the CSV file parser.
                inputfile = New Microsoft.VisualBasic.FileIO.TextFieldParser(OpenFileDialog1.OpenFile)
                ' Configure the parser for delimited text.

                Using (inputfile)
                    With inputfile

                        .TextFieldType = FileIO.FieldType.Delimited
                        .SetDelimiters(",")
                        DataGridView1.Rows.Clear()

                        While Not .EndOfData

                            Try
                                ' Parse the file line by line, loading the grid with the data.
                                subs = Split(inputfile.ReadLine(), ",")

                                ' On the header row, ReadFields parses the next line into subs.
                                ' That first data row then reaches the row-adding code below in
                                ' the same pass.
                                If subs(0).Contains("Msrmt") Then
                                    ' ignore this line
                                    subs = .ReadFields
                                End If
                                ' Reads the next six raw lines into the comment boxes, matching
                                ' the six lines the export writes.
                                If subs(0).Contains("Standard Comments") Then
                                    ' ignore this line too, but read 6 comments starting with the next line
                                    For i = 0 To 5
                                        textboxes(i).Text = .ReadLine()
                                    Next
                                Else
                                    If subs(0).Contains("GPS Datum") Then
                                        ' The line after the marker holds the datum number, and -1
                                        ' (written for an out-of-range number) falls back to 100.
                                        ' A value that is not an integer makes CInt throw, which
                                        ' the outer handler reports, ending the load.
                                        subs = .ReadFields

                                        If subs(0) = "-1" Then
                                            MsgBox("Error reading GPS Datum from file, will use Datum=100")
                                            TextBox7.Text = "100 - " & GetDatumName(100)
                                        Else
                                            TextBox7.Text = subs(0) & " - " & GetDatumName(CInt(subs(0)))
                                        End If

                                    Else
                                        ' Lines with an empty first field, such as the blank
                                        ' separators the export writes before each section, add no
                                        ' row. Only the first 12 fields are kept, and a shorter
                                        ' line leaves the remaining cells unset.
                                        If subs(0).Length > 0 Then
                                            row = DataGridView1.Rows.Add()

                                            ' Label1 shows the running count, which is the new
                                            ' row's index plus one.
                                            Label1.Text = (row + 1).ToString() + " Records"

                                            i = 0

                                            For Each Field_Data In subs
                                                DataGridView1.Rows(row).Cells(i).Value = Field_Data
                                                i = i + 1
                                                If i >= 12 Then
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                End If

                            Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException

                                ' ReadFields raises this, so it covers the lines parsed after the
                                ' header or datum marker. That line is skipped and the load
                                ' continues with the next one.
                                MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                            End Try

                        End While
                    End With

                End Using

            Catch myException As Exception

                MsgBox(myException.Message)
            End Try

        End If


    End Sub

    ''' <summary>
    ''' Stretches the grid to fill the form, leaving 55 pixels across and 80 below the grid.
    ''' Form1_Resize calls it, so the grid follows each size change.
    ''' </summary>
    Private Sub arrange_windows()

        DataGridView1.Width = Me.Width - 55
        DataGridView1.Height = Me.Height - DataGridView1.Top - 80

    End Sub

    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        arrange_windows()

    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    ''' <summary>
    ''' Prepares the KML options dialog before showing it. The title list is filled from the grid's
    ''' column headers in column order, so a list index is the same number the save handler uses as
    ''' the title column. The settings are parsed as the save handler parses them, in descending
    ''' order for the same prefix reason, with column 0 and no accuracy circles when the file is
    ''' absent.
    ''' </summary>
    Private Sub KMLFileOptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KMLFileOptionsToolStripMenuItem.Click

        Dim kml_input_file As String

        'update the KML options dialog comboboxes to show the columns

        'Add all columns names to combo box
        KML_Options.ComboBox1.Items.Clear()
        For column_num = 0 To DataGridView1.Columns.Count - 1
            KML_Options.ComboBox1.Items.Add(DataGridView1.Columns(column_num).HeaderText)
        Next

        If My.Computer.FileSystem.FileExists("c:\Documents and Settings\All Users\Application Data\ElteFen 922\kml_options.txt") Then

            kml_input_file = My.Computer.FileSystem.ReadAllText("c:\Documents and Settings\All Users\Application Data\ElteFen 922\kml_options.txt")

            If kml_input_file.Contains("KML_GPS_ACCURACY=1") Then
                KML_Options.GPS_ACC_Checkbox.Checked = True
            Else
                KML_Options.GPS_ACC_Checkbox.Checked = False
            End If

            If kml_input_file.Contains("TITLECOLUMN=11") Then
                KML_Options.ComboBox1.SelectedIndex = 11
            ElseIf kml_input_file.Contains("TITLECOLUMN=10") Then
                KML_Options.ComboBox1.SelectedIndex = 10
            ElseIf kml_input_file.Contains("TITLECOLUMN=9") Then
                KML_Options.ComboBox1.SelectedIndex = 9
            ElseIf kml_input_file.Contains("TITLECOLUMN=8") Then
                KML_Options.ComboBox1.SelectedIndex = 8
            ElseIf kml_input_file.Contains("TITLECOLUMN=7") Then
                KML_Options.ComboBox1.SelectedIndex = 7
            ElseIf kml_input_file.Contains("TITLECOLUMN=6") Then
                KML_Options.ComboBox1.SelectedIndex = 6
            ElseIf kml_input_file.Contains("TITLECOLUMN=5") Then
                KML_Options.ComboBox1.SelectedIndex = 5
            ElseIf kml_input_file.Contains("TITLECOLUMN=4") Then
                KML_Options.ComboBox1.SelectedIndex = 4
            ElseIf kml_input_file.Contains("TITLECOLUMN=3") Then
                KML_Options.ComboBox1.SelectedIndex = 3
            ElseIf kml_input_file.Contains("TITLECOLUMN=2") Then
                KML_Options.ComboBox1.SelectedIndex = 2
            ElseIf kml_input_file.Contains("TITLECOLUMN=1") Then
                KML_Options.ComboBox1.SelectedIndex = 1
            ElseIf kml_input_file.Contains("TITLECOLUMN=0") Then
                KML_Options.ComboBox1.SelectedIndex = 0
            Else
                KML_Options.ComboBox1.SelectedIndex = 0
            End If

        Else ' if the options file doesn't exist, then use the first column for the title and no GPS accuracy circles
            KML_Options.GPS_ACC_Checkbox.Checked = False
            KML_Options.ComboBox1.SelectedIndex = 0

        End If

        KML_Options.ShowDialog()

    End Sub

    Private Sub GPSSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GPSSettingsToolStripMenuItem.Click

        GPS_Options_Dialog.ShowDialog()

    End Sub

    ''' <summary>
    ''' Preloads the dialog's two check boxes using the same file and text tests as the save
    ''' handler: CheckBox1 for Output_Comments=1 and CheckBox2 for Output_GPS_Datum=1. Without the
    ''' file both start checked, matching the save handler's default.
    ''' </summary>
    Private Sub CsvAndTxtOutputOptionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CsvAndTxtOutputOptionToolStripMenuItem.Click
        Dim csv_input_file As String

        If My.Computer.FileSystem.FileExists("c:\Documents and Settings\All Users\Application Data\ElteFen 922\csv_options.txt") Then

            csv_input_file = My.Computer.FileSystem.ReadAllText("c:\Documents and Settings\All Users\Application Data\ElteFen 922\csv_options.txt")

            If csv_input_file.Contains("Output_Comments=1") Then
                CSV_options_dialog.CheckBox1.Checked = True
            Else
                CSV_options_dialog.CheckBox1.Checked = False
            End If

            If csv_input_file.Contains("Output_GPS_Datum=1") Then
                CSV_options_dialog.CheckBox2.Checked = True
            Else
                CSV_options_dialog.CheckBox2.Checked = False
            End If

        Else 'if the file can't be read, then assume the output files should be written in both cases
            CSV_options_dialog.CheckBox1.Checked = True
            CSV_options_dialog.CheckBox2.Checked = True

        End If

        CSV_options_dialog.ShowDialog()
    End Sub

    ''' <summary>
    ''' Empties the six comment boxes on screen; nothing is sent to the unit here.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
    End Sub
End Class
