Namespace Win32
Friend NotInheritable Class Sound
    <Runtime.InteropServices.DllImport("User32.dll", EntryPoint:="MessageBeep", SetLastError:=True)> _
    Private Shared Function MessageBeep(ByVal beepType As UInt32) As Boolean
    End Function

    Public Shared Sub MessageBeep(ByVal type As BeepTypes)
        ' MessageBeep returns False on failure; SetLastError lets GetLastWin32Error read that
        ' call's own error code.
        ' Simple (-1) is passed as &HFFFFFFFF.
        If MessageBeep(CUInt(CLng(type) And &HFFFFFFFFL)) = False Then
            Dim error_ As Integer = Runtime.InteropServices.Marshal.GetLastWin32Error()
            Throw New ComponentModel.Win32Exception(error_)
        End If
    End Sub

    Private Sub New()
    End Sub
End Class
End Namespace
