''' <summary>
''' 关机、重启、注销、休眠与待机: the Windows session and power calls.
''' </summary>
Public Class Shutdown

    ' LogOff to PowerOff are ExitWindowsEx's EWX_ flags themselves.
    Public Enum RestartOptions
        LogOff = 0
        ShutDown = 1
        Reboot = 2
        PowerOff = 8
        ''' <summary>
        ''' Hibernate and StandBy are numbered after PowerOff, so they are 9 and 10 and are not EWX_
        ''' flags; ExitWindows sends them to SetSuspendState instead of ExitWindowsEx.
        ''' </summary>
        Hibernate
        StandBy
    End Enum

#Region "Windows API"
    ''' <summary>
    ''' OR'd into the ExitWindowsEx flags when force is set, e.g. Reboot 2 Or 4 gives 6 and PowerOff
    ''' 8 Or 4 gives 12.
    ''' </summary>
    Private Const EWX_FORCE As Integer = 4
    Private Const TOKEN_ADJUST_PRIVILEGES As Integer = &H20
    Private Const TOKEN_QUERY As Integer = &H8
    Private Const SE_PRIVILEGE_ENABLED As Integer = 2

    ''' <summary>
    ''' Pack 1 keeps the 8-byte Luid directly after the 4-byte count, giving the 16-byte layout of a
    ''' one-entry native TOKEN_PRIVILEGES; default alignment would pad the Long to offset 8.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Private Structure TOKEN_PRIVILEGES
        Dim PrivilegeCount As Integer
        Dim Luid As Long
        Dim Attributes As Integer
    End Structure

    Private Declare Function OpenProcessToken Lib "advapi32" (ByVal ProcessHandle As IntPtr, ByVal DesiredAccess As Integer, ByRef TokenHandle As IntPtr) As Boolean
    Private Declare Function LookupPrivilegeValue Lib "advapi32" Alias "LookupPrivilegeValueA" (ByVal lpSystemName As IntPtr, ByVal lpName As String, ByRef lpLuid As Long) As Boolean
    Private Declare Function AdjustTokenPrivileges Lib "advapi32" (ByVal TokenHandle As IntPtr, ByVal DisableAllPrivileges As Boolean, ByRef NewState As TOKEN_PRIVILEGES, ByVal BufferLength As Integer, ByVal PreviousState As IntPtr, ByVal ReturnLength As IntPtr) As Boolean
    Private Declare Function ExitWindowsEx Lib "user32" (ByVal uFlags As Integer, ByVal dwReason As Integer) As Boolean
    Private Declare Function SetSuspendState Lib "powrprof" (ByVal Hibernate As Boolean, ByVal ForceCritical As Boolean, ByVal DisableWakeEvent As Boolean) As Boolean
#End Region

    Public Shared Sub ExitWindows(ByVal how As RestartOptions, ByVal force As Boolean)
        ' Enabled before either branch, because the privilege governs both suspend and exit calls.
        EnableShutdownPrivilege()
        Select Case how
            Case RestartOptions.Hibernate, RestartOptions.StandBy
                ' The comparison yields True for Hibernate and False for StandBy; force goes
                ' through as ForceCritical, and wake events stay enabled.
                SetSuspendState(how = RestartOptions.Hibernate, force, False)
            Case Else
                ExitWindowsEx(how Or If(force, EWX_FORCE, 0), 0)
        End Select
    End Sub

    ' Windows refuses these calls unless the process has enabled SeShutdownPrivilege.
    Private Shared Sub EnableShutdownPrivilege()
        Dim token As IntPtr
        Dim tp As TOKEN_PRIVILEGES
        ' TOKEN_ADJUST_PRIVILEGES is the access right AdjustTokenPrivileges needs on the handle.
        OpenProcessToken(Process.GetCurrentProcess().Handle, TOKEN_ADJUST_PRIVILEGES Or TOKEN_QUERY, token)
        tp.PrivilegeCount = 1
        tp.Attributes = SE_PRIVILEGE_ENABLED
        LookupPrivilegeValue(IntPtr.Zero, "SeShutdownPrivilege", tp.Luid)
        ' BufferLength 0 with null PreviousState means the prior privilege state is not returned.
        AdjustTokenPrivileges(token, False, tp, 0, IntPtr.Zero, IntPtr.Zero)
    End Sub

End Class
