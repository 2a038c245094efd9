Public Enum EnumLogPriority
eLogError 'The event to log represents an error
eLogWarning 'The event to log represents a warning, not an error.
eLogInformation 'The event to log represents information
End Enum
''' <summary>
''' BeginIndent and EndIndent are meant to come in pairs; each call takes its own heading string.
''' </summary>
Public Interface IGLogServer
    'Increases the indent level
    Sub BeginIndent(ByVal Heading As String)
    'Decreases the indent level
    Sub EndIndent(ByVal Heading As String)
    'Logs an event
    Sub LogEvent(ByVal EventSource As String, ByVal EventDetails As String)
    'Pauses log
    Sub PauseLog()
End Interface
