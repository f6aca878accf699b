Imports System.Runtime.InteropServices

''' <summary>
''' This class contains Win32 API calls.
''' </summary>
Public NotInheritable Class clsWin32Helper

#Region " Win32 API Declarations "

    ''' <summary>
    ''' The SetForegroundWindow function puts the thread that created the specified window
    ''' into the foreground and activates the window. Keyboard input is directed to the window,
    ''' and various visual cues are changed for the user.
    ''' The system assigns a slightly higher priority to the thread that created the foreground
    ''' window than it does to other threads.
    ''' </summary>
    ''' <param name="handle">
    ''' Handle to the window that should be activated and brought to the foreground.
    ''' </param>
    ''' <returns>
    ''' If the window was brought to the foreground, the return value is true.
    ''' If the window was not brought to the foreground, the return value is false.
    ''' </returns>
    <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Unicode)> _
    Public Shared Function SetForegroundWindow(ByVal handle As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' The ShowWindow function sets the specified window's show state.
    ''' </summary>
    ''' <param name="handle">
    ''' Handle to the window.
    ''' </param>
    ''' <param name="nCmd">
    ''' Specifies how the window is to be shown.
    ''' This parameter is ignored the first time an application calls ShowWindow,
    ''' if the program that launched the application specifies startup information in the STARTUPINFO structure.
    ''' In this case, ShowWindow uses the information specified in the STARTUPINFO structure to show the window.
    ''' On subsequent calls, the application must call ShowWindow with nCmd set to SW_SHOWDEFAULT to use the
    ''' startup information provided by the program that launched the application.
    ''' This behavior is designed for the following situations:
    ''' Applications create their main window by calling CreateWindow with the WS_VISIBLE flag set.
    ''' Applications create their main window by calling CreateWindow with the WS_VISIBLE flag cleared,
    ''' and later call ShowWindow with the SW_SHOW flag set to make it visible.
    ''' </param>
    ''' <returns>
    ''' If the window was previously visible, the return value is true.
    ''' If the window was previously hidden, the return value is false.
    ''' </returns>
    <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Unicode)> _
    Public Shared Function ShowWindow(ByVal handle As IntPtr, ByVal nCmd As Integer) As Boolean
    End Function

#End Region

#Region " Instance Handling "

    ''' <summary>
    ''' Searches for a running instance of the same process (name) and which
    ''' is not the same as the current one.
    ''' </summary>
    ''' <param name="processName">Name of the process to look for.</param>
    ''' <returns><c>null</c>, if no other instance is running, the
    ''' instance of a process otherwise.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetRunningInstance(ByVal processName As String) As Process
        ' The name is matched without the .exe extension. An empty array comes back when nothing
        ' matches.
        Dim processes() As Process = Process.GetProcessesByName(processName)

        For Each runningProcess As Process In processes
            ' Skipping the current process Id means the first other process with that name is
            ' returned. With several copies running, the array order decides which one that is.
            If runningProcess.Id <> Process.GetCurrentProcess.Id Then
                Return runningProcess
            End If
        Next

        ' Nothing means no process other than the current one carries this name.
        Return Nothing
    End Function

#End Region

End Class
