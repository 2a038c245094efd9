''' <summary>
''' Write-only, so a client can be given a log server but cannot hand it back.
''' </summary>
Public Interface IGLogClient
    'For an IActiveXCtrlSciBase object; becomes the object's ManualOpLogServer property.
    WriteOnly Property LogServer() As IGLogServer
End Interface
