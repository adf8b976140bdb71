Imports System.IO
Imports System.Windows.Forms
Imports NUnit.Framework

' A dialog that no test's answer closes fails its test instead of hanging the run.
<Assembly: Timeout(30000)>

''' <summary>
''' Each test runs in a new temporary working directory, since the code's Windows paths land in
''' the working directory under Mono.
''' </summary>
Public MustInherit Class InTempFolder
    ' The public folder that the code names: under Mono one folder name in the working directory.
    Protected Const PublicFolder As String = "c:\users\public\second opinion\"
    ' The prefix that tests/App.config points LogServiceUrl at.
    Protected Const ServicePrefix As String = "http://127.0.0.1:8765/"
    Protected Shared ReadOnly SampleSite As String = Path.Combine(TestContext.CurrentContext.TestDirectory, "site")
    Private home As String
    Protected folder As String

    <SetUp>
    Public Sub EnterTempFolder()
        home = Environment.CurrentDirectory
        folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Environment.CurrentDirectory = folder
    End Sub

    ''' <summary>
    ''' Points settings.ini in the public folder at the database folder given and the sample
    ''' site's documents, beside the sample site's version.ini.
    ''' </summary>
    Protected Shared Sub UseSite(ByVal databasePath As String)
        Directory.CreateDirectory(PublicFolder)
        File.Copy(Path.Combine(SampleSite, "version.ini"), PublicFolder & "/version.ini", True)
        File.WriteAllText(PublicFolder & "/settings.ini", "[Locations]" & vbCrLf & "DatabasePath=" & databasePath & vbCrLf & "DocumentPath=" & SampleSite & vbCrLf)
    End Sub

    <TearDown>
    Public Sub LeaveTempFolder()
        Environment.CurrentDirectory = home
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>
    ''' Starts a timer that hands the first open form of type T to answer. The timer ticks inside
    ''' the dialog's own loop, so it must be started before the call that shows the dialog.
    ''' </summary>
    Protected Shared Function Answer(Of T As Form)(ByVal answerForm As Action(Of T)) As Timer
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim frm As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                   If frm Is Nothing Then Return
                                   timer.Stop()
                                   answerForm(frm)
                               End Sub
        timer.Start()
        Return timer
    End Function

    Protected Shared Function Find(Of C As Control)(ByVal frm As Form, ByVal name As String) As C
        Return CType(frm.Controls.Find(name, True)(0), C)
    End Function
End Class
