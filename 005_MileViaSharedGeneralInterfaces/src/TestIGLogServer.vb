''' <summary>
''' Implements IGLogServer with empty methods, so every indent, event and pause call is accepted and
''' discarded.
''' </summary>
Public Class TestIGLogServer
    Implements IGLogServer
    Public Sub BeginIndent(ByVal Heading As String) Implements IGLogServer.BeginIndent

    End Sub

    Public Sub EndIndent(ByVal Heading As String) Implements IGLogServer.EndIndent

    End Sub

    ''' <summary>
    ''' Nothing is stored or written, so callers get no output and no error.
    ''' </summary>
    Public Sub LogEvent(ByVal EventSource As String, ByVal EventDetails As String) Implements IGLogServer.LogEvent

    End Sub

    Public Sub PauseLog() Implements IGLogServer.PauseLog

    End Sub
End Class
