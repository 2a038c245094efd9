''' <summary>
''' Holds a module-wide macro host application reference and numbers five plates from one.
''' </summary>
Module MainModule
    Public _maestro As MileVia.VSTA.MaestroMacroHost.Application
End Module

Public Enum PLATE_NUMBER
    PLATE1 = 1
    PLATE2 = 2
    PLATE3 = 3
    PLATE4 = 4
    PLATE5 = 5
End Enum
