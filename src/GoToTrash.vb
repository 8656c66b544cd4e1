' Declares the Windows shell's SHFileOperation call and the structure and constants it takes; a
' delete with FOF_ALLOWUNDO sends files to the Recycle Bin.
Imports System.Runtime.InteropServices
Public Class GoToTrash
    Friend Class NativeMethods
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
        Public Structure SHFILEOPSTRUCT
            Friend hwnd As IntPtr
            Friend wFunc As Integer
            ''' <summary>
            ''' SHFileOperation reads pFrom as null-separated paths ended by a second null, so
            ''' callers must append an extra terminator.
            ''' </summary>
            <MarshalAs(UnmanagedType.LPWStr)> Friend pFrom As String
            <MarshalAs(UnmanagedType.LPWStr)> Friend pTo As String
            ''' <summary>
            ''' The native flags field is 16 bits, so flag values must fit in a Short.
            ''' </summary>
            Friend fFlags As Short
            Friend fAnyOperationsAborted As Integer
            Friend hNameMappings As IntPtr
            <MarshalAs(UnmanagedType.LPWStr)> Friend lpszProgressTitle As String
        End Structure

        Friend Const FO_MOVE As Integer = &H1
        Friend Const FO_COPY As Integer = &H2
        Friend Const FO_DELETE As Integer = &H3

        Friend Const FOF_ALLOWUNDO As Integer = &H40
        <DllImport("shell32.dll", EntryPoint:="SHFileOperation", CharSet:=CharSet.Unicode)> _
        Friend Shared Function SHFileOperation(ByRef lpFileOp As SHFILEOPSTRUCT) As Integer
        End Function

        ''' <summary>
        ''' Private constructor prevents instances; members are used only through the class.
        ''' </summary>
        Private Sub New()
        End Sub
    End Class
End Class
