''' <summary>
''' Declares two subs, error and debug, each taking one message string.
''' </summary>
Friend Interface ILog
    Sub LogError(message As String)
    Sub LogDebug(message As String)
End Interface
