' A short example of the host program's part: with no argument it calls Logger.SOPLogData(),
' with "permissions" FolderPermissionSetter.SetPermissions(), and prints what it returns.
Imports SOPLogData

Module Program
    Sub Main(ByVal args As String())
        If args.Length > 0 AndAlso args(0) = "permissions" Then
            Console.WriteLine("SetPermissions returned " & FolderPermissionSetter.SetPermissions())
        Else
            Console.WriteLine("SOPLogData returned " & Logger.SOPLogData())
        End If
    End Sub
End Module
