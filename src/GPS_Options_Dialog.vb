Public Class GPS_Options_Dialog

    Private Sub GPS_Options_Dialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Items read "<n> <name>", the form Get_GPS_Datum_Num_From_Text_box takes the number from.
        ComboBox1.Items.Clear()

        For Datum_Num = 0 To 109
            ComboBox1.Items.Add(Datum_Num.ToString() + " " + GetDatumName(Datum_Num))
        Next

        ComboBox1.SelectedIndex = Get_GPS_Datum_Num_From_Text_box(Form1.TextBox7.Text)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Sets the chosen datum on the 922 unit, with the port settings of Form1's device handlers
        Dim Serial_Port_1 As System.IO.Ports.SerialPort

        ' Read in Com port number from option settings file
        Read_Last_Serial_Port()

        Serial_Port_1 = New System.IO.Ports.SerialPort()
        Serial_Port_1.Encoding = System.Text.Encoding.Default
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

        Serial_Port_1.WriteLine("SET GPS DATUM " + Get_GPS_Datum_Num_From_Text_box(ComboBox1.Text).ToString())

        ' The unit answers with one line
        Try
            Serial_Port_1.ReadLine()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Serial_Port_1.WriteLine("BEEP")

        'close the com port
        Serial_Port_1.Close()

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
