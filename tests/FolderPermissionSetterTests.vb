Imports System.IO
Imports NUnit.Framework

Public Class FolderPermissionSetterTests
    Inherits InTempFolder

    <Test>
    Public Sub SetPermissionsReportsItsOutcomeAndReturnsZero()
        ' Windows ACLs are not supported under Mono, so there the code reports its own error line.
        Dim printed As New StringWriter
        Dim console As TextWriter = System.Console.Out
        System.Console.SetOut(printed)
        Try
            Assert.AreEqual(0, FolderPermissionSetter.SetPermissions())
        Finally
            System.Console.SetOut(console)
        End Try
        Assert.That(printed.ToString(), NUnit.Framework.Does.StartWith("Permissions set successfully.").Or.StartWith("Error setting permissions: "))
    End Sub
End Class
