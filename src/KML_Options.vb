Public Class KML_Options

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The keys are the ones the KML menu and the Save routine look for. The combo box items
        ' follow the grid's columns, so SelectedIndex is the title column.
        Write_Options_File("kml_options.txt", "KML_GPS_ACCURACY=" + If(GPS_ACC_Checkbox.Checked, "1", "0") + vbCrLf +
                           "TITLECOLUMN=" + ComboBox1.SelectedIndex.ToString())

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
