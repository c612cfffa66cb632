' Only Form1.MacroControlToolStripMenuItem1_Click shows this form, and no menu item raises it.
Public Class Macro_Control_Form
    Inherits System.Windows.Forms.Form

End Class
