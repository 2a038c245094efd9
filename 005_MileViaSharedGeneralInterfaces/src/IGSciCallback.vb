''' <summary>
''' Callback contracts for reporting execution status, error details and state changes as integer
''' codes with descriptive strings.
''' </summary>
Public Interface ISciCallback
    Sub ExecutionStatus(ByVal Status As Integer, ByVal ErrorCode As Integer, ByVal ErrorDescription As String, ByVal ErrorSource As String)
End Interface
Public Interface ISciCallback2
    Sub ExecutionStateChange(ByVal ExecutionState As Integer, ByVal StateDescription As String)
End Interface
