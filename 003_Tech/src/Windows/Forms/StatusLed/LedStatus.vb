' Status LED states: run, error or idle, with lsRun zero.
Namespace Windows.Forms.StatusLed
    Public Enum LedStatus
        lsRun
        lsError
        lsIdle
    End Enum
End Namespace
