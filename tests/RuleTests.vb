' The rules that the jobs rest on: positions, KML styles and titles, the CSV datum, the shapefile
' formats, the datum tables and the saved serial port.
Public Class RuleTests

    ''' <summary>
    ''' Builds a 12-field record in which only the latitude, the slot digits (field 10) and the
    ''' comment (field 11) vary. The longitude, 105 5.1234'W, always holds a position.
    ''' </summary>
    Private Shared Function Record(ByVal Latitude As String, ByVal Slots As String, ByVal Comment As String) As String
        Return "1,1,1,1,1,2026-12-01 09:00:00," + Latitude + ",105  5.1234'W,3,BC1," + Slots + "," + Comment
    End Function

    <Fact>
    Sub Positions_Turn_Into_Decimal_Degrees_Negative_For_South_And_West()
        Run(Sub()
                ' Convert_Data_2_Decimal is a private instance method of Form1, so it is called by
                ' reflection on Main_Window from the UI thread.
                Dim Convert = Function(Position As String) CStr(GetType(Form1).GetMethod("Convert_Data_2_Decimal", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Main_Window, {Position}))

                ' Degrees and decimal minutes: 40 34.5'N gives 40 + 34.5/60 = 40.575. Seconds add
                ' sec/3600, S and W make the value negative, N and E leave it positive, and a
                ' value with no hemisphere letter returns "-1".
                Assert.Equal(40.575, CDbl(Convert("40 34.5'N")), 9)
                Assert.Equal(-105.085, CDbl(Convert("105  5.1'W")), 9)
                Assert.Equal(-(40 + 34 / 60 + 41.54 / 3600), CDbl(Convert("40 34' 41.54 S")), 9)
                Assert.Equal(40 + 34 / 60 + 41.54 / 3600, CDbl(Convert("40 34' 41.54 E")), 9)
                Assert.Equal(-12.5, CDbl(Convert("12.5W")), 9)
                Assert.Equal(12.5, CDbl(Convert("12.5N")), 9)
                Assert.Equal("-1", Convert("12.5"))
            End Sub)
    End Sub

    <Fact>
    Sub Kml_Styles_Follow_Comment_Slots_One_And_Two_And_Rows_Without_A_Position_Are_Left_Out()
        Dim Saved = New_Folder() + "styles.kml"
        ' Accuracy off means no LineString anywhere. TITLECOLUMN=11 names each placemark by its
        ' comment, so the names show which rows were kept.
        Save_Option("kml_options.txt", "KML_GPS_ACCURACY=0" + vbCrLf + "TITLECOLUMN=11")
        Run(Sub()
                ' Slot 1 alone gives green, slot 2 alone or with slot 1 gives red, and slot 3
                ' gives yellow. The last four rows hold zero, bare or empty latitudes and must
                ' produce no placemark.
                Fill_Grid(Record("40 34.5'N", "1", "green"), Record("40 34.5'N", "2", "red"), Record("40 34.5'N", "12", "both"),
                          Record("40 34.5'N", "3", "other"), Record("  0  0.0000'N", "1", "no fix"), Record("0 00' 0.00 N", "1", "no fix"),
                          Record("0", "1", "no fix"), Record("", "1", "no fix"))
                Main_Window.TextBox1.Text = "PASS"
                Main_Window.TextBox2.Text = "Fail"
                Main_Window.SaveDataFileToolStripMenuItem.PerformClick()
            End Sub, Choose_File(Saved, 2), Press("OK"))

        Assert.Equal({"green #Style-Green", "red #Style-Red", "both #Style-Red", "other #Style-Yellow"}, Kml_Names_And_Styles(Saved))
        Assert.DoesNotContain("LineString", File.ReadAllText(Saved))
    End Sub

    <Fact>
    Sub Title_Columns_Ten_And_Eleven_Are_Not_Read_As_One()
        Dim Folder = New_Folder()
        ' The dialog must select item 10, not item 1, so the whole saved number is read.
        Save_Option("kml_options.txt", "TITLECOLUMN=10")
        Run(Sub() Main_Window.KMLFileOptionsToolStripMenuItem.PerformClick(),
            Sub(Dialog)
                Assert.Equal(10, CType(Dialog, KML_Options).ComboBox1.SelectedIndex)
                CType(Dialog, KML_Options).Cancel_Button.PerformClick()
            End Sub)

        Run(Sub()
                Fill_Grid(Record("40 34.5'N", "3", "comment"))
                Main_Window.SaveDataFileToolStripMenuItem.PerformClick()
                ' Rewriting the options between the two saves shows that each save reads the file
                ' afresh. Column 10 is the slot digits "3" and column 11 is the comment.
                Save_Option("kml_options.txt", "TITLECOLUMN=11")
                Main_Window.SaveDataFileToolStripMenuItem.PerformClick()
            End Sub, Choose_File(Folder + "ten.kml", 2), Press("OK"), Choose_File(Folder + "eleven.kml", 2), Press("OK"))

        Assert.Equal({"3 #Style-Yellow"}, Kml_Names_And_Styles(Folder + "ten.kml"))
        Assert.Equal({"comment #Style-Yellow"}, Kml_Names_And_Styles(Folder + "eleven.kml"))
    End Sub

    <Fact>
    Sub Csv_Datum_Past_108_Is_Saved_As_Minus_One_And_Read_Back_As_100_And_A_Missing_One_As_100()
        Dim Folder = New_Folder()
        ' Comments are off, so each file ends with the datum block and Last() is the datum line.
        Save_Option("csv_options.txt", "Output_Comments=0" + vbCrLf + "Output_GPS_Datum=1")
        Run(Sub()
                Fill_Grid(JobTests.Records(0))
                Main_Window.TextBox7.Text = "109 - " + GetDatumName(109)
                Main_Window.SaveDataFileToolStripMenuItem.PerformClick()
                ' An empty TextBox7 triggers the no-datum warning before the written message, and
                ' 100 is saved. Reopening the file that holds -1 warns again and sets datum 100.
                Main_Window.TextBox7.Text = ""
                Main_Window.SaveDataFileToolStripMenuItem.PerformClick()
                Main_Window.OpenToolStripMenuItem.PerformClick()
                Assert.Equal("100 - " + GetDatumName(100), Main_Window.TextBox7.Text)
            End Sub, Choose_File(Folder + "dutch.csv"), Press("OK"), Choose_File(Folder + "none.csv"), Press("OK"), Press("OK"),
                     Choose_File(Folder + "dutch.csv"), Press("OK"))

        ' Datum 109 has a name but no projection (see the datum table test), and it is saved as
        ' -1.
        Assert.Equal("-1", File.ReadAllLines(Folder + "dutch.csv").Last())
        Assert.Equal("100", File.ReadAllLines(Folder + "none.csv").Last())
        Assert.Equal({"1 Records Written to " + Folder + "dutch.csv", "No GPS Datum Information, using GPS Datum=100 ",
                      "1 Records Written to " + Folder + "none.csv", "Error reading GPS Datum from file, will use Datum=100"}, Messages)
    End Sub

    <Fact>
    Sub Shapefile_Headers_Records_And_Dbase_Fields_Follow_Their_Formats()
        Dim Folder = New_Folder()
        Run(Sub()
                ' Records(3) has a zero position, so only records 0 and 2 become points, in that
                ' order. The dBase table also skips it, so its second row is measurement 3.
                Fill_Grid(JobTests.Records(0), JobTests.Records(3), JobTests.Records(2))
                Main_Window.SaveDataFileToolStripMenuItem.PerformClick()
            End Sub, Choose_File(Folder + "p.shp", 3), Press("OK"))

        Dim Shp = File.ReadAllBytes(Folder + "p.shp")
        Dim Shx = File.ReadAllBytes(Folder + "p.shx")
        Dim Dbf = File.ReadAllBytes(Folder + "p.dbf")
        Dim Big_Endian = Function(Bytes() As Byte, Offset As Integer) BitConverter.ToInt32(Bytes.Skip(Offset).Take(4).Reverse().ToArray(), 0)
        Dim West = {-(105 + 5.1234 / 60), -(105 + 5.0871 / 60)}
        Dim North = {40 + 34.512 / 60, 40 + 34.5512 / 60}

        ' The main file: header, bounding box, then two point records of 28 bytes
        Assert.Equal(156, Shp.Length)
        For Each Header In {Shp, Shx}
            ' File code 9994 and the file length in 16-bit words are big-endian. The version 1000,
            ' shape type 1 and the bounding box (Xmin, Ymin, Xmax, Ymax) are little-endian, and
            ' the index file shares the same header.
            Assert.Equal({9994, Header.Length \ 2}, {Big_Endian(Header, 0), Big_Endian(Header, 24)})
            Assert.Equal({1000, 1}, {BitConverter.ToInt32(Header, 28), BitConverter.ToInt32(Header, 32)})
            Assert.Equal(West(0), BitConverter.ToDouble(Header, 36), 9)
            Assert.Equal(North(0), BitConverter.ToDouble(Header, 44), 9)
            Assert.Equal(West(1), BitConverter.ToDouble(Header, 52), 9)
            Assert.Equal(North(1), BitConverter.ToDouble(Header, 60), 9)
        Next
        For Point = 0 To 1
            ' Record numbers count from 1. Content length 10 words = 20 bytes: the type, then X,
            ' then Y.
            Assert.Equal({Point + 1, 10}, {Big_Endian(Shp, 100 + Point * 28), Big_Endian(Shp, 104 + Point * 28)})
            Assert.Equal(1, BitConverter.ToInt32(Shp, 108 + Point * 28))
            Assert.Equal(West(Point), BitConverter.ToDouble(Shp, 112 + Point * 28), 9)
            Assert.Equal(North(Point), BitConverter.ToDouble(Shp, 120 + Point * 28), 9)
        Next

        ' The index: offset and length in 16-bit words of each record
        Assert.Equal(116, Shx.Length)
        ' Offsets in words: the first record starts after the 100-byte header, at 50. The second
        ' starts at 50 + 4 + 10 = 64.
        Assert.Equal({50, 10, 64, 10}, {Big_Endian(Shx, 100), Big_Endian(Shx, 104), Big_Endian(Shx, 108), Big_Endian(Shx, 112)})

        ' The dBase table: header, twelve character fields, then 119-byte records
        Assert.Equal(417 + 2 * 119, Dbf.Length)
        ' Version byte 3, record count 2, header length 417, record length 119, and 13 as the
        ' descriptor terminator at byte 416.
        Assert.Equal({3, 2, 417, 119, 13}, {Dbf(0), BitConverter.ToInt32(Dbf, 4), BitConverter.ToInt16(Dbf, 8), BitConverter.ToInt16(Dbf, 10), Dbf(416)})
        Assert.Equal({"Msrmt_Num C4", "0_2_Legend C8", "0_5_Legend C8", "0_2_Bkgrnd C8", "0_5_Bkgrnd C8", "Date_Time C19", "Latitude C11",
                      "Longitude C11", "Gps_Acc(m) C2", "Barcode C15", "Stand_Com C6", "User_Com C18"},
                     Enumerable.Range(0, 12).Select(Function(Field) Text.Encoding.ASCII.GetString(Dbf, 32 + Field * 32, 11).TrimEnd(Chr(0)) + " " + Chr(Dbf(43 + Field * 32)) + Dbf(48 + Field * 32).ToString()))
        ' Deletion flag " ", then "3" padded to width 4, then "87" and "80" each padded to width
        ' 8, making 21 bytes.
        Assert.Equal(" 3   87      80      ", Text.Encoding.ASCII.GetString(Dbf, 417 + 119, 21))
    End Sub

    <Fact>
    Sub Datum_Numbers_Are_Read_From_Text_And_The_Tables_Hold_0_To_109()
        ' The leading number is taken. 110 and an empty text fall back to 100, while 0 and 109 are
        ' kept.
        Assert.Equal(27, Get_GPS_Datum_Num_From_Text_box("27 - EUROPEAN 1950"))
        Assert.Equal(109, Get_GPS_Datum_Num_From_Text_box("109 Dutch"))
        Assert.Equal(0, Get_GPS_Datum_Num_From_Text_box("0 ADINDAN"))
        Assert.Equal(100, Get_GPS_Datum_Num_From_Text_box("110"))
        Assert.Equal(100, Get_GPS_Datum_Num_From_Text_box(""))

        ' Names and projections return the string "-1" out of range. Datum 109 has a name but no
        ' projection.
        Assert.Equal({"ADINDAN-Ethiopia, Mali, Senegal, Sudan", "Dutch", "-1", "-1"}, {GetDatumName(0), GetDatumName(109), GetDatumName(-1), GetDatumName(110)})
        Assert.StartsWith("GEOGCS[""GCS_Adindan""", GetDatumProjection(0))
        Assert.StartsWith("GEOGCS[""GCS_WGS_1984""", GetDatumProjection(100))
        Assert.Equal({"-1", "-1", "-1"}, {GetDatumProjection(109), GetDatumProjection(-1), GetDatumProjection(110)})
    End Sub

    <Fact>
    Sub The_Saved_Ports_Are_Matched_Against_The_List_Else_COM0()
        Run(Sub()
                ' The dialog's list is replaced with known names, so matching does not depend on
                ' the machine's ports. Finally puts the real ports back for later tests.
                Dim Ports = Global.QuabeRo.My.Forms.Com_Port_Dialog.Com_Port_922
                Try
                    Ports.Items.Clear()
                    Ports.Items.AddRange({"COM1", "COM3", "COM4"})
                    ' Names may be split over commas and lines. COM9, absent from the list, is
                    ' skipped, and checked items follow list order.
                    Save_Option("serial_port.txt", "COM3,COM9" + vbCrLf + "COM1")
                    Read_Last_Serial_Port()
                    Assert.Equal("COM1", port2use)
                    Assert.Equal({"COM1", "COM3"}, Ports.CheckedItems.Cast(Of String)())

                    ' "com4" does not match "COM4", so matching is case-sensitive and the port
                    ' falls back to COM0.
                    Save_Option("serial_port.txt", "com4")
                    Read_Last_Serial_Port()
                    Assert.Equal("COM0", port2use)

                    Save_Option("serial_port.txt", Nothing)
                    Read_Last_Serial_Port()
                    Assert.Equal("COM0", port2use)
                Finally
                    Ports.Items.Clear()
                    Ports.Items.AddRange(IO.Ports.SerialPort.GetPortNames())
                End Try
            End Sub)
    End Sub

    <Fact>
    Sub Every_Device_Job_Without_A_Saved_Port_Says_It_Cant_Open_It()
        Save_Option("serial_port.txt", Nothing)
        Run(Sub()
                ' Five device buttons and the GPS menu run with no saved port. The answers are
                ' used in order and Run asserts that none is left over, and exactly six noted
                ' texts must be open failures.
                For Each Device_Button In {Main_Window.Button1, Main_Window.Button2, Main_Window.Button5, Main_Window.Button4, Main_Window.Button3}
                    Device_Button.PerformClick()
                Next
                Main_Window.GPSSettingsToolStripMenuItem.PerformClick()
            End Sub, Press("OK"), Press("OK"), Press("OK"), Press("OK"), Press("OK"), Press("OK"), Press("OK"), Press("Cancel"))

        Assert.Equal(6, Messages.Where(Function(Message) Message.StartsWith("Can't Open Com Port - ")).Count())
    End Sub
End Class
