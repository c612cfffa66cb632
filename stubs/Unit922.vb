' Stand-in for the 922 measuring unit, a device that can't be had here. It answers the unit's
' line protocol, as QuabeRo sends it, on standard input and output, which unit922.sh joins to a
' pseudo-terminal. It keeps its records, six comment texts and GPS datum while it runs; the
' records come from the data file named as its first argument, less its # lines. BEEP is written
' to standard error.
Module Unit922

    Sub Main(ByVal Args() As String)
        Dim Records As New List(Of String)(System.IO.File.ReadAllLines(Args(0)).Where(Function(Line) Line.Length > 0 AndAlso Not Line.StartsWith("#")))
        Dim Comments() As String = {"Pass", "Fail", "Faded", "Damaged", "Dirty", "Retest"}
        Dim Datum As String = "100"
        Dim Command As String = Console.ReadLine()

        Do While Command IsNot Nothing
            Command = Command.TrimEnd(Chr(13))

            If Command = "DLD" Then
                For Each Record In Records
                    Console.Write(Record + vbCrLf)
                Next
            ElseIf Command = "SHOW COM" Then
                Console.Write("Comments:" + vbCrLf + "--------" + vbCrLf)
                For Slot = 0 To 5
                    Console.Write(("COM" & Slot + 1 & "=").PadRight(8) + Comments(Slot) + vbCrLf)
                Next
            ElseIf Command Like "COM[1-6]=*" Then
                Comments(CInt(Command.Substring(3, 1)) - 1) = Command.Substring(5)
                Console.Write("OK" + vbCrLf)
            ElseIf Command = "GET GPS DATUM" Then
                ' The program takes the number from the ninth character on.
                Console.Write("DATUM = " + Datum + vbCrLf)
            ElseIf Command.StartsWith("SET GPS DATUM ") Then
                Datum = Command.Substring(14)
                Console.Write("OK" + vbCrLf)
            ElseIf Command = "CLEAR" Then
                Records.Clear()
            ElseIf Command = "BEEP" Then
                Console.Error.WriteLine("BEEP " + DateTime.Now.ToString())
            End If

            Command = Console.ReadLine()
        Loop
    End Sub
End Module
