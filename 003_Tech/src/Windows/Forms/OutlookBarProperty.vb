' Names which Outlook bar property changed in a change notification.
Namespace Windows.Forms
    Public Enum OutlookBarProperty
        CurrentBandChanged
        ShortcutNameChanged
        GroupNameChanged
    End Enum
End Namespace
