' Stand-in for wtl2go.exe, the program that the installer carries inside itself and writes to
' <drive>Watchtower\. It only prints its name and version, so a run can see that it started.
Module Program

    Sub Main()
        Console.WriteLine("wtl2go " & Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString())
    End Sub

End Module
