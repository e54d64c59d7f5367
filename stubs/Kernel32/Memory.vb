' Stand-in for kernel32 RtlMoveMemory (CopyMemory; its Declare in src/EncoreFunctions.vb is fenced
' by ENGINE_DLL). The engine stand-in hands out string-table keys instead of addresses, so this copies
' the key's text and a NUL into the caller's buffer, which lets GetAPIString work unchanged.
Partial Module EncoreFunctions

    Public Sub CopyMemory(ByRef hpvDest As String, ByVal hpvSource As Integer, ByVal cbCopy As Integer)
        PutCString(hpvDest, StrFromKey(hpvSource), cbCopy)
    End Sub
End Module
