Public Class CSV_options_dialog

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The Save routine and the options menu look for "=1" after each key.
        Write_Options_File("csv_options.txt", "Output_Comments=" + If(CheckBox1.Checked, "1", "0") + vbCrLf +
                           "Output_GPS_Datum=" + If(CheckBox2.Checked, "1", "0"))

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
