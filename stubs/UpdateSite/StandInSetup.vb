' The stand-in for the new version's installer (setup.exe on the update site), which can't be had:
' it names itself and ends. Built as setup.exe beside this file, which the stand-in site serves.
Module StandInSetup
    Sub Main()
        Console.WriteLine("Stand-in setup of Android Ultimate Toolbox Pro: the new version's installer is not served here.")
    End Sub
End Module
