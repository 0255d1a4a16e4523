' Gets a file's shell icon as a managed Icon through Shell32's SHGetFileInfo, and falls back to
' the file's associated icon when that entry point cannot be loaded. Icon.FromHandle does not take
' ownership of the native handle, so callers should release each icon from GetIcon through
' DisposeIcon, which disposes the wrapper and then destroys the handle with User32's DestroyIcon.
Option Explicit On 
Imports System.Runtime.InteropServices

Public Class ExtractIcon
    <StructLayout(LayoutKind.Sequential)> Private Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String

        ''' <summary>
        ''' A structure cannot declare a parameterless constructor, so the Boolean only selects this
        ''' initializer, which pre-sizes both strings to their fixed marshalled lengths.
        ''' </summary>
        Sub New(ByVal b As Boolean)
            '--- unused parameter 'b'
            Me.hIcon = IntPtr.Zero
            Me.iIcon = 0
            Me.dwAttributes = 0
            Me.szDisplayName = New String(vbNullChar, 260)
            Me.szTypeName = New String(vbNullChar, 80)
        End Sub
    End Structure

    <Flags()> Private Enum SHGFI As Integer
        SmallIcon = &H1
        LargeIcon = &H0
        Icon = &H100
        DisplayName = &H200
        Typename = &H400
        SysIconIndex = &H4000
        UseFileAttributes = &H10
    End Enum

    <DllImport("Shell32.dll")> Private Shared Function SHGetFileInfo(ByVal pszPath As String, ByVal _
    dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbfileInfo As Integer, _
    ByVal uFlags As SHGFI) As IntPtr
    End Function


    Public Shared Function GetIcon(ByVal strPath As String, ByVal bSmall As Boolean) As Icon
        Dim info As New SHFILEINFO(True)
        ' The marshalled size must match the native layout, because the shell is told the buffer
        ' is this many bytes.
        Dim cbFileInfo As Integer = Marshal.SizeOf(info)
        Dim flags As SHGFI

        ' LargeIcon is zero, so a small request gives &H101 and a large one gives &H100.
        flags = SHGFI.Icon Or IIf(bSmall, SHGFI.SmallIcon, SHGFI.LargeIcon)

        Try
            SHGetFileInfo(strPath, 0, info, cbFileInfo, flags)
            Return Icon.FromHandle(info.hIcon)
        Catch ex As TypeLoadException
            ' Shell32 is Windows-only; elsewhere (Mono) the file's associated icon stands in.
            Return Icon.ExtractAssociatedIcon(strPath)
        Catch ex As Exception
            ErrorMsg("Unable to get file icon for " & strPath, ex)
            Return Nothing
        End Try
    End Function


    Public Shared Sub DisposeIcon(ByVal ico As Icon)
        ' The handle is read before Dispose, because Handle cannot be read from a disposed Icon.
        Dim handle As IntPtr = ico.Handle
        ico.Dispose()
        Try
            DestroyIcon(handle)
        Catch ex As TypeLoadException
            ' Without User32's DestroyIcon (Mono) the icon came from ExtractAssociatedIcon,
            ' which Dispose frees.
        End Try
    End Sub

    <dllimport("User32.dll")> Private Shared Function DestroyIcon(ByVal handle As IntPtr) As Boolean
    End Function

End Class
