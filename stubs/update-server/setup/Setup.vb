' Stand-in for the vendor's CalbeRo setup: it installs nothing and only reports that it ran.
Module Setup

    Sub Main()
        Console.WriteLine("CalbeRo-Setup (Platzhalter) wurde gestartet: " & Reflection.Assembly.GetExecutingAssembly().Location)
    End Sub

End Module
