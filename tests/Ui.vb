' Test helpers: the program's Form1 runs on a UI thread of its own, where each test's body runs
' while the modal windows that it opens are answered in turn as a user would answer them. The
' stand-in for the 922 unit (stubs/) is started afresh for each device test.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Ui

    Friend Const Unit_Port As String = "/dev/ttyUSB9"
    Friend Const Unit_Log As String = "unit922.log"
    Friend Const Options_Folder As String = "c:\Documents and Settings\All Users\Application Data\ElteFen 922\"

    ''' <summary>The texts of the modal windows answered during the last Run.</summary>
    Friend ReadOnly Messages As New List(Of String)

    Private ReadOnly Answers As New Queue(Of Action(Of Form))
    Private ReadOnly Busy As New List(Of Form)
    Private UI_Context As SynchronizationContext
    Private Failure As Exception
    Private Unit As Process

    ''' <summary>The program's default instance of Form1; read it on the UI thread.</summary>
    Friend ReadOnly Property Main_Window As Form1
        Get
            Return Global.QuabeRo.My.Forms.Form1
        End Get
    End Property

    ''' <summary>
    ''' Runs Body on the UI thread, with Form1 shown, and answers the modal windows that it opens
    ''' with Answer_With, in order. A window left without an answer, or whose answer fails, is
    ''' closed and fails the test.
    ''' </summary>
    Sub Run(ByVal Body As Action, ByVal ParamArray Answer_With() As Action(Of Form))
        If UI_Context Is Nothing Then Start_UI_Thread()
        Messages.Clear()
        Answers.Clear()
        Array.ForEach(Answer_With, AddressOf Answers.Enqueue)

        Failure = Nothing
        UI_Context.Send(Sub()
                            Try
                                If Not Main_Window.Visible Then Main_Window.Show()
                                Body()
                            Catch ex As Exception
                                Failure = ex
                            End Try
                        End Sub, Nothing)

        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
        Assert.Empty(Answers)
    End Sub

    Private Sub Start_UI_Thread()
        Dim Ready As New ManualResetEvent(False)
        Dim UI_Thread As New Thread(Sub()
                                        UI_Context = New WindowsFormsSynchronizationContext()
                                        SynchronizationContext.SetSynchronizationContext(UI_Context)
                                        Dim Answer_Timer As New System.Windows.Forms.Timer() With {.Interval = 100}
                                        AddHandler Answer_Timer.Tick, AddressOf Answer_Modal_Window
                                        Answer_Timer.Start()
                                        Ready.Set()
                                        Application.Run()
                                    End Sub)

        ' Form1 lists the serial ports when it loads, so the stand-in's port must exist first.
        Start_Unit()
        UI_Thread.IsBackground = True
        UI_Thread.SetApartmentState(ApartmentState.STA)
        UI_Thread.Start()
        Ready.WaitOne()
    End Sub

    Private Sub Answer_Modal_Window(ByVal sender As Object, ByVal e As EventArgs)
        For Each Window In Application.OpenForms.Cast(Of Form)().ToList()
            If Window.Modal AndAlso Window.Visible AndAlso Not Busy.Contains(Window) Then
                Busy.Add(Window)
                ' Run from the message loop, so that the windows it opens are answered as well
                Window.BeginInvoke(Sub()
                                       Try
                                           If Answers.Count = 0 Then Throw New InvalidOperationException("Unanswered: " + Text_Of(Window))
                                           Answers.Dequeue()(Window)
                                       Catch ex As Exception
                                           Failure = If(Failure, ex)
                                           Window.Close()
                                       End Try
                                       Busy.Remove(Window)
                                   End Sub)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>A message box's text, or a window's title.</summary>
    Private Function Text_Of(ByVal Window As Form) As String
        Dim Message_Field = Window.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(Message_Field Is Nothing, Window.Text, CStr(Message_Field.GetValue(Window)))
    End Function

    Function Controls_Of(Of T As Control)(ByVal Parent As Control) As IEnumerable(Of T)
        Return Parent.Controls.Cast(Of Control)().SelectMany(Function(Child) Controls_Of(Of T)(Child).Concat(If(TypeOf Child Is T, {CType(Child, T)}, {})))
    End Function

    ''' <summary>Notes the window's text, then clicks its button that shows Button_Text.</summary>
    Function Press(ByVal Button_Text As String) As Action(Of Form)
        Return Sub(Window)
                   Messages.Add(Text_Of(Window))
                   Controls_Of(Of Button)(Window).First(Function(Button) Button.Text = Button_Text).PerformClick()
               End Sub
    End Function

    ''' <summary>Answers a file dialog: picks the file type (1 is the first), types the full path and presses Save or Open.</summary>
    Function Choose_File(ByVal File_Path As String, Optional ByVal File_Type As Integer = 1) As Action(Of Form)
        Return Sub(Window)
                   Dim Boxes = Controls_Of(Of ComboBox)(Window).Where(Function(Box) Box.GetType() Is GetType(ComboBox)).ToList()
                   Boxes.First(Function(Box) Box.DropDownStyle = ComboBoxStyle.DropDownList).SelectedIndex = File_Type - 1
                   Boxes.First(Function(Box) Box.DropDownStyle = ComboBoxStyle.DropDown).Text = File_Path
                   Controls_Of(Of Button)(Window).First(Function(Button) Button.Text = "Save" OrElse Button.Text = "Open").PerformClick()
               End Sub
    End Function

    ''' <summary>Writes an options file where the program keeps it, or deletes it when Text is Nothing.</summary>
    Sub Save_Option(ByVal Name As String, ByVal Text As String)
        If Text Is Nothing Then File.Delete(Options_Folder + Name) Else File.WriteAllText(Options_Folder + Name, Text)
    End Sub

    Function Read_Option(ByVal Name As String) As String
        Return File.ReadAllText(Options_Folder + Name)
    End Function

    ''' <summary>Starts the stand-in for the 922 unit afresh at Unit_Port, and saves that port as chosen.</summary>
    Sub Start_Unit()
        If Unit IsNot Nothing Then
            Process.Start("kill", Unit.Id.ToString()).WaitForExit()
            Unit.WaitForExit()
        End If

        File.Delete(Unit_Log)
        Unit = Process.Start(New ProcessStartInfo("bash", String.Join(" ", Path.GetFullPath("../../../../stubs/unit922.sh"), Unit_Port, Unit_Log)) With {.UseShellExecute = False})
        Save_Option("serial_port.txt", Unit_Port)

        ' Waits until the stand-in answers
        Do Until File.Exists(Unit_Port)
            Thread.Sleep(100)
        Loop
        Using Port As New IO.Ports.SerialPort(Unit_Port, 115200) With {.NewLine = vbLf, .ReadTimeout = 10000}
            Port.Open()
            Port.WriteLine("GET GPS DATUM")
            Port.ReadLine()
        End Using
    End Sub

    Function Unit_Beeps() As Integer
        Thread.Sleep(500)
        Return File.ReadAllLines(Unit_Log).Count(Function(Line) Line.StartsWith("BEEP"))
    End Function

    ''' <summary>Fills the grid as an upload of these records does, the standard comments as slot digits.</summary>
    Sub Fill_Grid(ByVal ParamArray Records() As String)
        Main_Window.DataGridView1.Rows.Clear()
        For Each Record In Records
            Main_Window.DataGridView1.Rows.Add(Record.Split(","c))
        Next
        Main_Window.Label1.Text = Records.Length.ToString() + " Records"
    End Sub

    ''' <summary>The name and style of each placemark of a saved KML file.</summary>
    Function Kml_Names_And_Styles(ByVal Saved As String) As String()
        Dim Ns As XNamespace = "http://www.opengis.net/kml/2.2"
        Return XDocument.Load(Saved).Descendants(Ns + "Placemark").Select(Function(Placemark) Placemark.Element(Ns + "name").Value + " " + Placemark.Element(Ns + "styleUrl").Value).ToArray()
    End Function

    Function New_Folder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName + "/"
    End Function
End Module
