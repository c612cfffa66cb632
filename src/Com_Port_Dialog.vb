Public Class Com_Port_Dialog

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The checked ports are saved comma-separated, the form Read_Last_Serial_Port reads back.
        Write_Options_File("serial_port.txt", String.Join(",", Com_Port_922.CheckedItems.Cast(Of String)()))

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
