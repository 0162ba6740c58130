Imports System.Runtime.InteropServices

''' <summary>
''' shell32 のファイル操作 (frmMain のコピー・移動・削除で使用)
''' </summary>
Friend NotInheritable Class NativeMethods

    ''' <summary>
    ''' The shell reads pFrom and pTo as lists in which each path ends with a null character and the
    ''' list ends with a second one, so callers must add that last null themselves.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Public Structure SHFILEOPSTRUCT
        Public hwnd As IntPtr
        Public wFunc As Integer
        Public pFrom As String
        Public pTo As String
        Public fFlags As Short
        Public fAnyOperationsAborted As Integer
        Public hNameMappings As IntPtr
    End Structure

    ''' <summary>
    ''' ByRef lets the shell write fAnyOperationsAborted back into the caller's structure; the
    ''' return value is zero on success.
    ''' </summary>
    <DllImport("shell32", CharSet:=CharSet.Unicode)>
    Public Shared Function SHFileOperation(ByRef lpFileOp As SHFILEOPSTRUCT) As Integer
    End Function

End Class
