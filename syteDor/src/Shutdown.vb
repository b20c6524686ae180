Imports System.Runtime.InteropServices

''' <summary>
''' Powers off the local machine through the Win32 token and shutdown APIs. A failing step is not
''' reported by a return value or an exception.
''' </summary>
Public Class Shutdown
#Region "Windows API Functions"

#Region "Platform Invoke Enum's Constants"

    Const TOKEN_ADJUST_PRIVILEGES As Integer = &H20
    Const TOKEN_QUERY As Integer = &H8
    Const SE_PRIVILEGE_ENABLED As Integer = &H2

#End Region

#Region "Platform Invoke Private Functions"

    <DllImport("kernel32.dll", EntryPoint:="GetCurrentProcess", SetLastError:=True)> _
    Private Shared Function GetCurrentProcess() As IntPtr
    End Function
    <DllImport("advapi32.dll", EntryPoint:="OpenProcessToken", SetLastError:=True)> _
    Private Shared Function OpenProcessToken _
    (ByVal ProcessHandle As IntPtr, ByVal DesiredAccess As UInteger, _
    ByRef TokenHandle As IntPtr) As UInteger
    End Function
    <DllImport("advapi32.dll", EntryPoint:="LookupPrivilegeValue", SetLastError:=True)> _
    Private Shared Function LookupPrivilegeValue _
    (ByVal lpSystemName As String, ByVal lpName As String, ByRef lpLuid As UInteger) As UInteger
    End Function
    <DllImport("kernel32.dll", EntryPoint:="CloseHandle", SetLastError:=True)> _
    Private Shared Function CloseHandle(ByVal hObject As IntPtr) As UInteger
    End Function
    Private Declare Function AdjustTokenPrivileges Lib "advapi32" _
    (ByVal TokenHandle As IntPtr, ByVal DisableAllPrivileges As UInteger, _
    ByRef NewState As TOKEN_PRIVILEGES, ByVal BufferLength As UInteger, _
    ByRef PreviousState As TOKEN_PRIVILEGES, ByRef ReturnLength As UInteger) As UInteger
    ''' <summary>
    ''' Exits (logs off), shuts down, or reboots the system.
    ''' </summary>
    ''' <param name="ExitWindowsFlags">Parameter that specifies the type of shutdown. The following flags can be selected:
    '''- EWX_FORCE: Forces processes to terminate. When processes are terminated, the system does not send a message.
    '''- EWX_POWEROFF: Shuts down the system and turns off the power. The system must support the power-off feature. The user must have the "Shut down the system" privilege. Windows NT/2000: For more information about the "Shut down the system" privilege, see the ExitWindowsEx function in the Windows API. 
    '''- EWX_REBOOT: Shuts down the system and then restarts the system.
    '''- EWX_SHUTDOWN: Shuts down the system to a point at which it is safe to turn off the power. All file buffers have been flushed to disk, and all running processes have stopped.
    '''All processes must have the "Shut down the system" privilege. This flag is ignored for Windows 95/98 systems.
    '''Windows 95/98: If this option is used, the NtShutdown function calls the Microsoft Win32 ExitWindows function. Microsoft Win32 calls the NtShutdown function to do the work. That is, NtShutdown reverses the order that Win32 calls the routines.
    '''You can set one more flag, in addition to the flags above.
    '''- EWX_FORCEIFHUNG: Forces processes to terminate if they do not respond to the WM_QUERYENDSESSION, WM_ENDSESSION or WM_TIMER messages within the timeout interval. 
    '''Windows 95/98: This option is not available; it is documented for Windows NT/2000 only.
    '''</param> 
    ''' <param name="ShutdownReason">Reason for calling this function. There are two types of reasons: planned and unplanned. As a system best practice, you should specify a planned reason code. A list of planned and unplanned reason codes  can be found in Microsoft KM Article 105031.</param>
    ''' <returns>If the function succeeds, the return value is nonzero. If the function fails, the return value is zero. To get extended error information, call GetLastError.</returns>
    <DllImport("user32.dll", EntryPoint:="ExitWindowsEx", SetLastError:=True)> _
    Private Shared Function ExitWindowsEx _
    (ByVal ExitWindowsFlags As UInteger, ByVal ShutdownReason As UInteger) As UInteger
    End Function
    <DllImport("Advapi32.dll", EntryPoint:="AbortSystemShutdownEx", SetLastError:=True)> _
    Private Shared Function AbortSystemShutdownEx _
    (ByVal lpMachineName As UInteger) As UInteger
    End Function
    <DllImport("Advapi32.dll", EntryPoint:="InitiateSystemShutdownEx", SetLastError:=True)> _
    Private Shared Function InitiateSystemShutdownEx _
    (ByVal lpMachineName As UInteger, ByVal lpMessage As UInteger, ByVal dwTimeout As UInteger, _
    ByVal bForceAppsClosed As UInteger, ByVal bRebootAfterShutdown As UInteger, _
    ByVal ShutdownReason As UInteger) As UInteger
    End Function


#End Region

#Region "Platform Invoke Structures"

    ''' <summary>
    ''' Mirrors a TOKEN_PRIVILEGES with one entry: the count, a LUID split into LowPart and
    ''' HighPart, then its attributes. Four UIntegers make 16 bytes, the length passed as
    ''' BufferLength.
    ''' </summary>
    Structure TOKEN_PRIVILEGES
        Dim PrivilegeCount As UInteger
        Dim LowPart As UInteger
        Dim HighPart As UInteger
        Dim Attributes As UInteger
    End Structure

#End Region

#End Region

    ''' <summary>
    ''' Shuts down Windows and turns off the power. Processes that do not
    ''' respond are forced to terminate.
    ''' </summary>
    Public Sub ExitWindows()
        Dim TokenHandle As IntPtr
        ' Both rights are needed because the token is read and then changed. Without
        ' TOKEN_ADJUST_PRIVILEGES, AdjustTokenPrivileges fails.
        Dim Result = OpenProcessToken(GetCurrentProcess(), _
        TOKEN_ADJUST_PRIVILEGES Or TOKEN_QUERY, TokenHandle)
        Dim ReturnLength As UInteger, TokenPrivs As TOKEN_PRIVILEGES
        ' Win32 returns nonzero on success, which If treats as True. On zero the sub returns
        ' without shutting down.
        If Result Then
            ' Nothing as the system name looks the privilege up on the local machine.
            ' ExitWindowsEx needs SeShutdownPrivilege enabled in the token, not merely held.
            LookupPrivilegeValue(Nothing, "SeShutdownPrivilege", TokenPrivs.LowPart)
            TokenPrivs.PrivilegeCount = 1
            TokenPrivs.Attributes = SE_PRIVILEGE_ENABLED
            ' Zero for DisableAllPrivileges means only the listed privilege is changed and the
            ' others stay as they are.
            Result = AdjustTokenPrivileges(TokenHandle, 0, TokenPrivs, Len(TokenPrivs), Nothing, ReturnLength)
            If Result Then
                ' ExitWindowsEx only starts the shutdown and returns at once, so the calling code
                ' may keep running briefly.
                ExitWindowsEx(&H19, &H80040000UI)
            End If
            CloseHandle(TokenHandle)
        End If
    End Sub

End Class
