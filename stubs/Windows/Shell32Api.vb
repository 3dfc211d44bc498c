' Stand-in for the Windows shell calls of shell32 that Mono on Linux doesn't have: ILCreateFromPath
' and SHOpenFolderAndSelectItems. An item id here is the path itself in task memory (freed with
' FreeCoTaskMem like a real one); showing the items is handed to the file manager, explorer.exe.

Friend Module Shell32Api

    Public Function ILCreateFromPath(p As String) As IntPtr
        Return Marshal.StringToCoTaskMemUni(p)
    End Function

    Public Sub SHOpenFolderAndSelectItems(pidlFolder As IntPtr, cidl As UInteger, apidl() As IntPtr, dwFlags As UInteger)
        Dim target As String = Marshal.PtrToStringUni(If(cidl > 0, apidl(0), pidlFolder))
        Process.Start("explorer.exe", "/n,/select," & target)
    End Sub

End Module
