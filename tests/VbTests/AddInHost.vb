Imports System.Reflection
Imports Microsoft.VisualStudio.Tools.Applications.Contract
Imports Host = MileVia.VSTA.MaestroMacroHost

''' <summary>The real macro add-in (009, built beside the tests) loaded in the host stand-in as MaestroMacroHost.exe loads it.</summary>
Friend Class AddInHost
    ''' <summary>
    ''' The path climbs five folders from the test output folder to the add-in's Debug net48 build,
    ''' so the add-in must be built before the tests run.
    ''' </summary>
    Private Shared ReadOnly AddInPath As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory,
        "..", "..", "..", "..", "..", "009_ModifiedTruSEQDNALibraryPrepMacr", "src", "bin", "Debug", "net48", "ModifiedTruSEQDNALibraryPrepMacr.dll"))

    Public ReadOnly Maestro As New Host.Application
    Public ReadOnly AddIn As IEntryPointContract

    Public Sub New()
        ' The add-in is loaded from its file path and bound to this class's Application, and every
        ' later Run goes to this same entry point.
        AddIn = Host.MacroRunner.Load(Maestro, Assembly.LoadFrom(AddInPath))
    End Sub

    ''' <summary>
    ''' Macros run in the order given, on the same add-in and host, so any variables one macro sets
    ''' are visible to the next.
    ''' </summary>
    Public Sub Run(ParamArray macros() As String)
        For Each macro As String In macros
            Host.MacroRunner.Run(AddIn, macro)
        Next
    End Sub

    ''' <summary>
    ''' Reads back, by name, a global variable that a macro set in the host.
    ''' </summary>
    Public Function Global_(name As String) As Object
        Return Maestro.GetGlobalVariableValue(name)
    End Function

    Public Function Local_(name As String) As Object
        Return Maestro.GetLocalVariableValue(name)
    End Function
End Class
