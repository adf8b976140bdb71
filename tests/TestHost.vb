' The tests' host program: it runs the NUnit console beside it in its own application domain, so
' that the tests read SOPLogData.Tests.exe.config as a host's config, as My.Settings does under
' Mono. The arguments are the console's.
Imports System.IO

Module TestHost
    Function Main(ByVal args As String()) As Integer
        Dim tests As String = Reflection.Assembly.GetExecutingAssembly().Location
        Dim console As String = Path.Combine(Path.GetDirectoryName(tests), "nunit3-console.exe")
        Return AppDomain.CurrentDomain.ExecuteAssembly(console, {tests, "--inprocess", "--domain=None"}.Concat(args).ToArray())
    End Function
End Module
