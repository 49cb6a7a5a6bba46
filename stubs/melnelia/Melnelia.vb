' Stand-in for the Melnelia program: CalbeRo only reads the FileVersion of melnelia.exe and the
' Melnelia.xml beside it, so the program itself just says what it is.
Module Melnelia

    Sub Main()
        Console.WriteLine("Melnelia (Platzhalter) " & FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly().Location).FileVersion)
    End Sub

End Module
