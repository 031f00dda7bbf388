' Stand-in for U3WTL2GO.exe, the program that installs the link to wtl2go.exe on a U3 drive; the
' installer writes it to <drive>Watchtower\ and starts it. It only prints its name and the path it
' runs from, so a run can see that it started.
Module Program

    Sub Main()
        Console.WriteLine("U3WTL2GO " & Reflection.Assembly.GetExecutingAssembly().Location)
    End Sub

End Module
