' Stand-in for U3WTL2GO.exe, the program that installs the link to wtl2go.exe on a U3 drive; the
' installer writes it to <drive>Watchtower\ and starts it. It only prints its name and the folder
' it runs from, so a run can see that it started.
Module Program

    Sub Main()
        Console.WriteLine("U3WTL2GO " & AppDomain.CurrentDomain.BaseDirectory)
    End Sub

End Module
