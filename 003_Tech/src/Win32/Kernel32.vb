' Groups plain declarations of kernel32.dll functions for launching a command line, sounding a
' beep, and reading a drive's volume information and type; the volume and drive-type calls bind to
' the ANSI entry points through their aliases.
Namespace Win32
Public Class Kernel32

#Region " Win32Api Kernel32.dll "
    '启动应用
    Declare Function WinExec Lib "kernel32.dll" (ByVal lpCmdLine As String, ByVal nCmdShow As Integer) As Integer
    '蜂鸣
    Declare Function Beep Lib "kernel32.dll" (ByVal dwFreq As Integer, ByVal dwDuration As Integer) As Boolean
    '获取驱动器信息函数
    Declare Function GetVolumeInformation Lib "kernel32.dll" Alias "GetVolumeInformationA" (ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer As String, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, ByVal lpFileSystemNameBuffer As String, ByVal nFileSystemNameSize As Integer) As Integer
    '获取驱动器类型函数
    Declare Function GetDriveType Lib "kernel32.dll" Alias "GetDriveTypeA" (ByVal lpRootPathName As String) As Integer

#End Region

End Class

End Namespace
