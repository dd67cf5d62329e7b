' Stand-in for Rename of Visual Basic's run-time library, the one member that acts otherwise under
' Mono: there, renaming a folder to the name it already has fails; on Windows it does nothing.
Module RenameStandIn
    Public Sub Rename(ByVal OldPath As String, ByVal NewPath As String)
        If OldPath <> NewPath Then FileSystem.Rename(OldPath, NewPath)
    End Sub
End Module
