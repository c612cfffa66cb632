' One test for each job of the program, clicked through Form1 as a user does it.
Public Class JobTests

    ' Records as the stand-in's data file holds them, with the standard comments as slot digits
    Friend Shared ReadOnly Records() As String = {
        "1,245,231,12,11,2026-12-01 09:15:02,40 34.5120'N,105  5.1234'W,3,BC0001,1,Lane 1 left edge",
        "2,198,187,10,10,2026-12-01 09:16:40,40 34.5301'N,105  5.1002'W,4,BC0002,13,",
        "3,87,80,9,9,2026-12-01 09:18:11,40 34.5512'N,105  5.0871'W,12,BC0003,2,Worn stripe",
        "4,230,222,11,12,2026-12-01 09:20:05,  0  0.0000'N,  0  0.0000'E,99,BC0004,,No fix",
        "5,240,233,12,12,2026-12-01 09:21:30,40 34.5702'N,105  5.0655'W,5,BC0005,123456,Check all"}

    ''' <summary>
    ''' Joins each grid row's cell values with commas so that a row compares directly with a line of
    ''' Records, and trims a trailing carriage return from each cell so that line endings left in a
    ''' cell do not break the comparison.
    ''' </summary>
    Private Shared Function Grid_Rows() As String()
        Return Main_Window.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(Row) String.Join(",", Row.Cells.Cast(Of DataGridViewCell)().Select(Function(Cell) CStr(Cell.Value).TrimEnd(vbCr)))).ToArray()
    End Function

    ''' <summary>
    ''' Returns the six comment boxes in slot order, 1 to 6, matching the order in which the unit
    ''' lists its COM1 to COM6 slots.
    ''' </summary>
    Private Shared Function Comment_Texts() As String()
        Return {Main_Window.TextBox1.Text, Main_Window.TextBox2.Text, Main_Window.TextBox3.Text, Main_Window.TextBox4.Text, Main_Window.TextBox5.Text, Main_Window.TextBox6.Text}
    End Function

    ''' <summary>
    ''' Needs at least six texts, since each of Texts(0) to Texts(5) is read. Fewer throws, and any
    ''' beyond the sixth are ignored.
    ''' </summary>
    Private Shared Sub Set_Comment_Texts(ByVal ParamArray Texts() As String)
        Main_Window.TextBox1.Text = Texts(0)
        Main_Window.TextBox2.Text = Texts(1)
        Main_Window.TextBox3.Text = Texts(2)
        Main_Window.TextBox4.Text = Texts(3)
        Main_Window.TextBox5.Text = Texts(4)
        Main_Window.TextBox6.Text = Texts(5)
    End Sub

    ''' <summary>
    ''' Start_Unit saves Unit_Port as the chosen port before the start, so the saved-port read has
    ''' something to match against.
    ''' </summary>
    <Fact>
    Sub Start_Shows_Form1_With_The_Ports_Listed_And_The_Saved_Port_Read()
        Start_Unit()
        Run(Sub()
                ' Closing disposes the default Form1, so the next read of the default instance
                ' gives a fresh form, and its Load runs again on Show.
                Main_Window.Close()
                ' The start that the program's My.Application makes
                Dim Application_Start As New Global.QuabeRo.My.MyApplication()
                ' OnCreateMainForm and MainForm are non-public members of the application object,
                ' so they are reached by reflection. Assert.Same then checks that the start hands
                ' over the default instance rather than a second Form1.
                GetType(Global.QuabeRo.My.MyApplication).GetMethod("OnCreateMainForm", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Application_Start, Nothing)
                Dim Started As Form = GetType(Global.QuabeRo.My.MyApplication).GetProperty("MainForm", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Application_Start)
                Assert.Same(Main_Window, Started)
                Started.Show()

                ' After Load, the port list must hold exactly the system's port names, with only
                ' the saved Unit_Port checked and taken as port2use.
                Assert.Equal(IO.Ports.SerialPort.GetPortNames(), Global.QuabeRo.My.Forms.Com_Port_Dialog.Com_Port_922.Items.Cast(Of String)())
                Assert.Equal({Unit_Port}, Global.QuabeRo.My.Forms.Com_Port_Dialog.Com_Port_922.CheckedItems.Cast(Of String)())
                Assert.Equal(Unit_Port, port2use)
            End Sub)
    End Sub

    <Fact>
    Sub Open_Data_File_Loads_A_Saved_Csv_Back()
        Dim Saved = New_Folder() + "saved.csv"
        ' Deleting the CSV options file leaves the defaults, which write both the comment block
        ' and the datum, so the reopened file can restore all three.
        Save_Option("csv_options.txt", Nothing)
        Run(Sub()
                Fill_Grid(Records)
                Set_Comment_Texts("Pass", "Fail", "c", "d", "e", "f")
                Main_Window.TextBox7.Text = "27 - " + GetDatumName(27)
                Main_Window.SaveDataFileToolStripMenuItem.PerformClick()
                ' Empties the grid, the comment boxes (Button6) and the datum box, so that every
                ' value asserted afterwards can only have come from the reopened file.
                Fill_Grid()
                Main_Window.Button6.PerformClick()
                Main_Window.TextBox7.Text = ""

                Main_Window.OpenToolStripMenuItem.PerformClick()

                Assert.Equal(Records, Grid_Rows())
                Assert.Equal("5 Records", Main_Window.Label1.Text)
                Assert.Equal({"Pass", "Fail", "c", "d", "e", "f"}, Comment_Texts())
                Assert.Equal("27 - " + GetDatumName(27), Main_Window.TextBox7.Text)
            End Sub, Choose_File(Saved), Press("OK"), Choose_File(Saved))
    End Sub

    ''' <summary>
    ''' File type 4 of the save dialog writes the CSV layout even under a .txt name. Two records
    ''' give the header, two rows, a blank line and the six comments, then a blank line and the
    ''' datum number.
    ''' </summary>
    <Fact>
    Sub Save_Data_As_Csv_Writes_The_Rows_The_Comments_And_The_Datum()
        Dim Saved = New_Folder() + "saved.txt"
        Save_Option("csv_options.txt", Nothing)
        Run(Sub()
                Fill_Grid(Records(0), Records(1))
                Set_Comment_Texts("a", "b", "c", "d", "e", "f")
                Main_Window.TextBox7.Text = "100 - " + GetDatumName(100)
                Main_Window.SaveDataFileToolStripMenuItem.PerformClick()
            End Sub, Choose_File(Saved, 4), Press("OK"))

        Assert.Equal({"Msrmt Number,0.2 Alpha Legend,0.5 Alpha Legend,0.2 Alpha Bkgrnd,0.5 Alpha Bkgrnd,Date/Time,Latitude,Longitude,Position Accuracy (m),Barcode,Standard Comments,User Comment",
                      Records(0), Records(1), "", "Standard Comments", "a", "b", "c", "d", "e", "f", "", "GPS Datum", "100"}, File.ReadAllLines(Saved))
        Assert.Equal({"2 Records Written to " + Saved}, Messages)
    End Sub

    <Fact>
    Sub Save_Data_As_Kml_Writes_A_Placemark_For_Each_Position()
        Dim Saved = New_Folder() + "saved.kml"
        ' TITLECOLUMN=9 names each placemark by its barcode, the tenth field. KML_GPS_ACCURACY=1
        ' adds a LineString to each placemark, so four placemarks give four LineStrings.
        Save_Option("kml_options.txt", "KML_GPS_ACCURACY=1" + vbCrLf + "TITLECOLUMN=9")
        Run(Sub()
                Fill_Grid(Records)
                Set_Comment_Texts("Pass & <ok>", "Fail", "c", "d", "e", "f")
                ' In a locale with a decimal comma
                Dim Culture = Thread.CurrentThread.CurrentCulture
                ' Under a culture with a decimal comma, the coordinates must still be written with
                ' points. The culture is put back before the body ends.
                Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                Main_Window.SaveDataFileToolStripMenuItem.PerformClick()
                Thread.CurrentThread.CurrentCulture = Culture
            End Sub, Choose_File(Saved, 2), Press("OK"))

        ' Record 4 has a zero position and is left out. Slots "1" and "13" give green, while "2"
        ' and "123456" give red, so a slot-2 digit outweighs a slot-1 digit.
        Assert.Equal({"BC0001 #Style-Green", "BC0002 #Style-Green", "BC0003 #Style-Red", "BC0005 #Style-Red"}, Kml_Names_And_Styles(Saved))
        Assert.Equal(4, Text.RegularExpressions.Regex.Matches(File.ReadAllText(Saved), "<LineString>").Count)
        ' From record 1, 105 5.1234'W gives -(105 + 5.1234/60) = -105.08539 and 40 34.5120'N gives
        ' 40 + 34.512/60 = 40.5752, longitude first.
        Assert.Contains("<coordinates>-105.08539,40.5752,0</coordinates>", File.ReadAllText(Saved))
        ' Slot 1's text appears in parentheses, escaped for XML, so & and the angle brackets
        ' survive in the saved file.
        Assert.Contains("(Pass &amp; &lt;ok&gt;)", File.ReadAllText(Saved))
        Assert.Equal({"4 Records Written to " + Saved}, Messages)
    End Sub

    ''' <summary>
    ''' File type 3 writes a shapefile set. The folder is new, so it must then hold exactly the
    ''' .dbf, .prj, .shp and .shx files, and the .prj text must equal the projection of datum 27
    ''' from TextBox7.
    ''' </summary>
    <Fact>
    Sub Save_Data_As_Shapefile_Writes_Its_Four_Files()
        Dim Folder = New_Folder()
        Run(Sub()
                Fill_Grid(Records)
                Main_Window.TextBox7.Text = "27 - " + GetDatumName(27)
                Main_Window.SaveDataFileToolStripMenuItem.PerformClick()
            End Sub, Choose_File(Folder + "points.shp", 3), Press("OK"))

        Assert.Equal({"points.dbf", "points.prj", "points.shp", "points.shx"}, Directory.GetFiles(Folder).Select(AddressOf Path.GetFileName).OrderBy(Function(Name) Name))
        Assert.Equal(GetDatumProjection(27), File.ReadAllText(Folder + "points.prj").TrimEnd())
        Assert.Equal({"4 Records Written to " + Folder + "points.shp"}, Messages)
    End Sub

    <Fact>
    Sub Quit_Asks_And_Closes_Only_On_Yes()
        Run(Sub()
                ' The form is captured in a local because, once disposed, reading Main_Window
                ' again would give a fresh instance and the IsDisposed check would mean nothing.
                Dim Window = Main_Window
                Window.QuitToolStripMenuItem.PerformClick()
                Assert.True(Window.Visible)
                Window.QuitToolStripMenuItem.PerformClick()
                Assert.True(Window.IsDisposed)
            End Sub, Press("No"), Press("Yes"))

        Assert.Equal({"Are you sure you want to quit?", "Are you sure you want to quit?"}, Messages)
    End Sub

    <Fact>
    Sub Com_Port_Saves_The_Checked_Port_That_The_Device_Jobs_Use()
        Start_Unit()
        ' Start_Unit has just saved the port, so the file is deleted to make the dialog's OK the
        ' only writer.
        Save_Option("serial_port.txt", Nothing)
        Run(Sub() Main_Window.ComPortToolStripMenuItem.PerformClick(),
            Sub(Dialog)
                Dim Ports = CType(Dialog, Com_Port_Dialog).Com_Port_922
                Ports.SetItemChecked(Ports.Items.IndexOf(Unit_Port), True)
                CType(Dialog, Com_Port_Dialog).OK_Button.PerformClick()
            End Sub)
        ' With one port checked, the comma join holds no comma, so the file is just the port name.
        Assert.Equal(Unit_Port, Read_Option("serial_port.txt"))

        Run(Sub() Main_Window.Button5.PerformClick())
        Assert.Equal(1, Unit_Beeps())

        Run(Sub() Main_Window.ComPortToolStripMenuItem.PerformClick(),
            Sub(Dialog)
                Dim Ports = CType(Dialog, Com_Port_Dialog).Com_Port_922
                ' Reopening the dialog must show the saved port checked. Unchecking every port
                ' then saves an empty string, and Button5 can then only fail to open a port.
                Assert.Equal({Unit_Port}, Ports.CheckedItems.Cast(Of String)())
                Ports.SetItemChecked(Ports.Items.IndexOf(Unit_Port), False)
                CType(Dialog, Com_Port_Dialog).OK_Button.PerformClick()
            End Sub)
        Assert.Equal("", Read_Option("serial_port.txt"))

        Run(Sub() Main_Window.Button5.PerformClick(), Press("OK"))
        Assert.StartsWith("Can't Open Com Port - ", Messages.Single())
    End Sub

    <Fact>
    Sub Kml_Options_Saves_The_Title_Column_And_The_Accuracy_Circle()
        Save_Option("kml_options.txt", Nothing)
        Run(Sub() Main_Window.KMLFileOptionsToolStripMenuItem.PerformClick(),
            Sub(Dialog)
                Dim Options = CType(Dialog, KML_Options)
                ' Twelve items, one for each grid column, so SelectedIndex 11 is the user comment
                ' column.
                Assert.Equal(12, Options.ComboBox1.Items.Count)
                Options.ComboBox1.SelectedIndex = 11
                Options.GPS_ACC_Checkbox.Checked = True
                Options.OK_Button.PerformClick()
            End Sub)
        Assert.Equal("KML_GPS_ACCURACY=1" + vbCrLf + "TITLECOLUMN=11", Read_Option("kml_options.txt"))

        Run(Sub() Main_Window.KMLFileOptionsToolStripMenuItem.PerformClick(),
            Sub(Dialog)
                Dim Options = CType(Dialog, KML_Options)
                Assert.Equal(11, Options.ComboBox1.SelectedIndex)
                Assert.True(Options.GPS_ACC_Checkbox.Checked)
                Options.GPS_ACC_Checkbox.Checked = False
                ' Cancel must leave the file as the earlier OK wrote it, even though the checkbox
                ' was cleared.
                Options.Cancel_Button.PerformClick()
            End Sub)
        Assert.Equal("KML_GPS_ACCURACY=1" + vbCrLf + "TITLECOLUMN=11", Read_Option("kml_options.txt"))
    End Sub

    <Fact>
    Sub Gps_Settings_Sets_The_Units_Datum()
        Start_Unit()
        Run(Sub()
                ' TextBox7 starts at datum 0, so the dialog must preselect item 0. After OK sends
                ' datum 27, the upload through Button1 reads it back from the unit into TextBox7.
                Main_Window.TextBox7.Text = "0 - " + GetDatumName(0)
                Main_Window.GPSSettingsToolStripMenuItem.PerformClick()
                Main_Window.Button1.PerformClick()
                Assert.Equal("27 - " + GetDatumName(27), Main_Window.TextBox7.Text)
            End Sub,
            Sub(Dialog)
                Dim Settings = CType(Dialog, GPS_Options_Dialog)
                ' Items run from 0 to 109, and each reads "<n> <name>", so item n is datum n.
                Assert.Equal(110, Settings.ComboBox1.Items.Count)
                Assert.Equal("0 " + GetDatumName(0), Settings.ComboBox1.Text)
                Settings.ComboBox1.SelectedIndex = 27
                Settings.OK_Button.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Sub Csv_Options_Saves_The_Two_Choices_That_Save_Follows()
        Dim Saved = New_Folder() + "saved.csv"
        Save_Option("csv_options.txt", Nothing)
        Run(Sub() Main_Window.CsvAndTxtOutputOptionToolStripMenuItem.PerformClick(),
            Sub(Dialog)
                Dim Options = CType(Dialog, CSV_options_dialog)
                ' With no options file, both boxes start checked.
                Assert.True(Options.CheckBox1.Checked AndAlso Options.CheckBox2.Checked)
                Options.CheckBox1.Checked = False
                Options.OK_Button.PerformClick()
            End Sub)
        Assert.Equal("Output_Comments=0" + vbCrLf + "Output_GPS_Datum=1", Read_Option("csv_options.txt"))

        Run(Sub()
                Main_Window.CsvAndTxtOutputOptionToolStripMenuItem.PerformClick()
                ' The record and the datum are set after the dialog closes with Cancel, and the
                ' save must follow the saved choices. Skipping the header and the single row
                ' leaves only the blank line and the datum block, with no comment block.
                Fill_Grid(Records(0))
                Main_Window.TextBox7.Text = "100 - " + GetDatumName(100)
                Main_Window.SaveDataFileToolStripMenuItem.PerformClick()
            End Sub,
            Sub(Dialog)
                Dim Options = CType(Dialog, CSV_options_dialog)
                Assert.False(Options.CheckBox1.Checked)
                Assert.True(Options.CheckBox2.Checked)
                Options.Cancel_Button.PerformClick()
            End Sub, Choose_File(Saved), Press("OK"))
        Assert.Equal({"", "GPS Datum", "100"}, File.ReadAllLines(Saved).Skip(2))
    End Sub

    <Fact>
    Sub About_Shows_The_Version()
        Run(Sub() Main_Window.AboutToolStripMenuItem.PerformClick(), Press("OK"))
        Assert.Equal({"ElteFen 922 Data Manager 3.08"}, Messages)
    End Sub

    <Fact>
    Sub Upload_Fills_The_Grid_The_Comments_And_The_Datum_From_The_Unit()
        ' The unit starts with datum 100 and ends the upload with a single BEEP. Its five data
        ' lines must fill the grid unchanged.
        Start_Unit()
        Run(Sub()
                Main_Window.Button1.PerformClick()

                Assert.Equal(Records, Grid_Rows())
                Assert.Equal("5 Records", Main_Window.Label1.Text)
                Assert.Equal({"Pass", "Fail", "Faded", "Damaged", "Dirty", "Retest"}, Comment_Texts())
                Assert.Equal("100 - WORLD GEODETIC SYSTEM 1984", Main_Window.TextBox7.Text)
            End Sub)
        Assert.Equal(1, Unit_Beeps())
    End Sub

    <Fact>
    Sub Clear_Memory_Asks_And_Empties_The_Unit_Only_On_Yes()
        Start_Unit()
        ' Answering No must not make the unit beep.
        Run(Sub() Main_Window.Button2.PerformClick(), Press("No"))
        Assert.Equal(0, Unit_Beeps())

        Run(Sub()
                ' After Yes, an upload through Button1 must find the unit empty. Run clears
                ' Messages at its start, so only the second prompt is listed.
                Main_Window.Button2.PerformClick()
                Main_Window.Button1.PerformClick()
                Assert.Equal(0, Main_Window.DataGridView1.Rows.Count)
                Assert.Equal("0 Records", Main_Window.Label1.Text)
            End Sub, Press("Yes"))
        Assert.Equal({"Clear Entire Memory?"}, Messages)
    End Sub

    <Fact>
    Sub Sound_Test_Beep_Makes_The_Unit_Beep()
        Start_Unit()
        Run(Sub() Main_Window.Button5.PerformClick())
        Assert.Equal(1, Unit_Beeps())
    End Sub

    <Fact>
    Sub Read_Comments_Shows_The_Units_Slots()
        Start_Unit()
        Run(Sub()
                ' Button6 empties the boxes first, so the six texts must come from the unit's
                ' slots through Button4.
                Main_Window.Button6.PerformClick()
                Main_Window.Button4.PerformClick()
                Assert.Equal({"Pass", "Fail", "Faded", "Damaged", "Dirty", "Retest"}, Comment_Texts())
            End Sub)
    End Sub

    <Fact>
    Sub Write_Comments_Stores_The_Boxes_In_The_Units_Slots()
        Start_Unit()
        Run(Sub()
                ' On the way back, " Two " returns as "Two", an empty box as a single space, and
                ' "Six, seven" keeps its comma.
                Set_Comment_Texts("One", " Two ", "Three", "Four", "", "Six, seven")
                Main_Window.Button3.PerformClick()
                Assert.StartsWith("Comments Updated ", Main_Window.StatusLabel.Text)

                Main_Window.Button6.PerformClick()
                Main_Window.Button4.PerformClick()
                Assert.Equal({"One", "Two", "Three", "Four", " ", "Six, seven"}, Comment_Texts())
            End Sub)
    End Sub

    <Fact>
    Sub Clear_Comment_Fields_Empties_The_Six_Boxes()
        Run(Sub()
                Set_Comment_Texts("a", "b", "c", "d", "e", "f")
                ' Needs no unit, since it only empties the six boxes.
                Main_Window.Button6.PerformClick()
                Assert.Equal({"", "", "", "", "", ""}, Comment_Texts())
            End Sub)
    End Sub

    <Fact>
    Sub Resizing_The_Window_Resizes_The_Grid()
        Run(Sub()
                Main_Window.Size = New Drawing.Size(1000, 700)
                ' For a 1000 by 700 window, the grid must be 945 wide and fill the height below
                ' its top, less 80.
                Assert.Equal(New Drawing.Size(945, 700 - Main_Window.DataGridView1.Top - 80), Main_Window.DataGridView1.Size)
            End Sub)
    End Sub
End Class
