''' <summary>
''' The outcome of a command, best first: callers accept a result up to COMPLETEWARN.
''' </summary>
Public Enum CommandResult
    COMPLETE = 0
    COMPLETEWARN = 1
    USERCANCELLED = 2
    FAILED = 3
End Enum
