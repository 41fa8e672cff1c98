' Wraps Win32 calls to run a command line synchronously and return its exit code. It also checks
' whether particular .NET Framework folders exist under the Windows directory. ExecCmd fills
' STARTUPINFO, starts the process, blocks until it ends, reads the exit code, and closes both
' handles it receives. Both framework checks find the Windows folder by dropping the last
' component of the system directory path.
Imports System.ServiceProcess
Imports ADODB

Module welmelio_module
    ''' <summary>
    ''' Passed as the creation flag, so the child process runs at normal scheduling priority.
    ''' </summary>
    Public Const NORMAL_PRIORITY_CLASS = &H20
    ''' <summary>
    ''' As a DWORD, -1 is 0xFFFFFFFF, which tells WaitForSingleObject to wait with no timeout.
    ''' </summary>
    Public Const INFINITE = -1
    Public Declare Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer

    ''' <summary>
    ''' Strings are marshalled as ANSI to match the A entry point. Handles are declared as Integer,
    ''' which fits only 32-bit handle values.
    ''' </summary>
    Public Declare Function CreateProcessA Lib "kernel32" (<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpApplicationName As String, ByVal lpCommandLine As String, ByVal lpProcessAttributes As Integer, ByVal lpThreadAttributes As Integer, ByVal bInheritHandles As Integer, ByVal dwCreationFlags As Integer, ByVal lpEnvironment As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpCurrentDirectory As String, ByRef lpStartupInfo As STARTUPINFO, ByRef lpProcessInformation As PROCESS_INFORMATION) As Integer
    Public Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    Public Declare Function GetExitCodeProcess Lib "kernel32" (ByVal hProcess As Integer, ByRef lpExitCode As Integer) As Integer
    Public Declare Function PathFileExists Lib "shlwapi.dll" Alias "PathFileExistsA" (ByVal pszPath As String) As Integer
    Public Declare Function GetSystemDirectory Lib "kernel32" Alias "GetSystemDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    'Wait 
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
    'Process structures
    Public Structure PROCESS_INFORMATION

        Dim hProcess As Integer
        Dim hThread As Integer
        Dim dwProcessID As Integer
        Dim dwThreadID As Integer

    End Structure

    ''' <summary>
    ''' The field order must match the Win32 STARTUPINFO layout, because the structure is passed by
    ''' reference to CreateProcessA.
    ''' </summary>
    Public Structure STARTUPINFO
        Dim cb As Integer
        Dim lpReserved As String
        Dim lpDesktop As String
        Dim lpTitle As String
        Dim dwX As Integer
        Dim dwY As Integer
        Dim dwXSize As Integer
        Dim dwYSize As Integer
        Dim dwXCountChars As Integer
        Dim dwYCountChars As Integer
        Dim dwFillAttribute As Integer
        Dim dwFlags As Integer
        Dim wShowWindow As Short
        Dim cbReserved2 As Short
        Dim lpReserved2 As Integer
        Dim hStdInput As Integer
        Dim hStdOutput As Integer
        Dim hStdError As Integer
    End Structure

    ''' <summary>
    ''' The caller blocks until the child process exits, for as long as that takes.
    ''' </summary>
    Public Function ExecCmd(ByRef cmdline As String) As Integer
        Dim res As Integer
        Dim proc As PROCESS_INFORMATION
        Dim start As STARTUPINFO

        ' Initialize the STARTUPINFO structure:
        start.cb = Len(start)

        ' Start the shelled application:
        res = CreateProcessA(vbNullString, cmdline, 0&, 0&, 1&, _
                    NORMAL_PRIORITY_CLASS, 0&, vbNullString, start, proc)

        ' Wait for the shelled application to finish:
        res = WaitForSingleObject(proc.hProcess, INFINITE)
        ' The exit code replaces the wait result held in res.
        GetExitCodeProcess(proc.hProcess, res)
        ' Both the thread and the process handle are closed so that neither leaks after each run.
        CloseHandle(proc.hThread)
        CloseHandle(proc.hProcess)
        ExecCmd = res

    End Function

    Function IsFrameworkExisting() As Boolean
        Dim strDir As String, strWinDir As String, intRet As Integer
        Dim FrameworkKeyDir As String

        ' GetSystemDirectory writes into a preallocated 255-character buffer and returns the
        ' number of characters copied. Left then trims the padding.
        strDir = Space(255)
        intRet = GetSystemDirectory(strDir, 255)
        strDir = Left(strDir, intRet)

        ' For example, "C:\Windows\System32" reversed is "23metsyS\swodniW\:C". The first "\" is
        ' at position 9, so Mid from 10 gives "swodniW\:C", which reversed is "C:\Windows".
        strWinDir = StrReverse(Mid(StrReverse(strDir), InStr(1, StrReverse(strDir), "\") + 1))

        FrameworkKeyDir = strWinDir & "\Microsoft.NET\Framework\v2.0.50727"

        ' PathFileExists returns a nonzero Integer when the folder exists. This converts to True.
        IsFrameworkExisting = PathFileExists(FrameworkKeyDir)
    End Function

    Function IsFramework4Existing() As Boolean
        Dim strDir As String, strWinDir As String, intRet As Integer
        Dim FrameworkKeyDir As String

        strDir = Space(255)
        intRet = GetSystemDirectory(strDir, 255)
        strDir = Left(strDir, intRet)

        strWinDir = StrReverse(Mid(StrReverse(strDir), InStr(1, StrReverse(strDir), "\") + 1))

        ' Apart from this folder name, the steps match IsFrameworkExisting.
        FrameworkKeyDir = strWinDir & "\Microsoft.NET\Framework\v4.0.30319"

        IsFramework4Existing = PathFileExists(FrameworkKeyDir)
    End Function

End Module
