Imports System.Security.AccessControl
Imports System.IO

Public Class FolderPermissionSetter
    Public Shared Function SetPermissions() As Int16
        ' Set permissions for C:\Program Files (x86)\Second Opinion to allow full control for "Everyone"
        SetFolderPermissions("C:\Program Files (x86)\Second Opinion")

        Return 0
    End Function

    Public Shared Sub SetFolderPermissions(ByVal folderPath As String)
        Try
            ' Get the folder's DirectoryInfo object
            Dim directoryInfo As New DirectoryInfo(folderPath)

            ' Get the folder's current security settings
            Dim directorySecurity As DirectorySecurity = directoryInfo.GetAccessControl()

            ' Create a new access rule for "Everyone" with full control
            Dim accessRule As New FileSystemAccessRule("Everyone", FileSystemRights.FullControl, InheritanceFlags.ContainerInherit Or InheritanceFlags.ObjectInherit, PropagationFlags.None, AccessControlType.Allow)

            ' Add the access rule to the folder's security settings
            directorySecurity.AddAccessRule(accessRule)

            ' Apply the updated security settings to the folder and its subfolders
            directoryInfo.SetAccessControl(directorySecurity)

            SetPermissionsRecursively(directoryInfo, "Everyone", FileSystemRights.FullControl)

            Console.WriteLine("Permissions set successfully.")
        Catch ex As Exception
            Console.WriteLine("Error setting permissions: " & ex.Message)
        End Try
    End Sub

    Private Shared Sub SetPermissionsRecursively(ByVal directoryInfo As DirectoryInfo, ByVal identity As String, ByVal rights As FileSystemRights)
        ' Set permissions for files in the directory
        For Each file As FileInfo In directoryInfo.GetFiles()
            Dim fileSecurity As FileSecurity = file.GetAccessControl()
            Dim accessRule As New FileSystemAccessRule(identity, rights, AccessControlType.Allow)
            fileSecurity.AddAccessRule(accessRule)
            file.SetAccessControl(fileSecurity)
        Next

        ' Recursively set permissions for subfolders
        For Each subDirectory As DirectoryInfo In directoryInfo.GetDirectories()
            Dim directorySecurity As DirectorySecurity = subDirectory.GetAccessControl()
            Dim accessRule As New FileSystemAccessRule(identity, rights, InheritanceFlags.ContainerInherit Or InheritanceFlags.ObjectInherit, PropagationFlags.None, AccessControlType.Allow)
            directorySecurity.AddAccessRule(accessRule)
            subDirectory.SetAccessControl(directorySecurity)
            SetPermissionsRecursively(subDirectory, identity, rights)
        Next
    End Sub
End Class
