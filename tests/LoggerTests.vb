Imports System.IO
Imports Newtonsoft.Json.Linq
Imports NUnit.Framework

Public Class LoggerTests
    Inherits InTempFolder

    <Test>
    Public Sub PostsTheSiteLogAndReturnsTheServiceAnswer()
        UseSite(SampleSite)
        Dim posted As New StringWriter
        ' Answer 2 is forced because the service's default for a log with a DatagroupID is 3,
        ' which makes SOPLogData open the support-agreement notice, and nothing here would close
        ' it.
        Using New LogService(ServicePrefix, posted) With {.ResponseCode = 2}
            Assert.AreEqual(2, Logger.SOPLogData())
        End Using
        ' The service writes each post as one JSON line, so this reads the single log that this
        ' call posted.
        Dim log As JObject = JObject.Parse(posted.ToString())
        Assert.AreEqual("DG-20461", CStr(log("DatagroupID")))
        Assert.AreEqual("1:Main,3:North", CStr(log("Sites")))
        Assert.AreEqual({3, 1, 4, 2}, {CInt(log("ActiveDocCount")), CInt(log("DeletedDocCount")), CInt(log("ActiveFolCount")), CInt(log("DeletedFolCount"))})
        Assert.AreEqual(1420, CInt(log("Version")))
        Assert.AreEqual(SampleSite, CStr(log("DBPath")))
        Assert.AreEqual(SampleSite, CStr(log("DOCPath")))
        Assert.AreEqual(0, CInt(log("AuthorizedLanCount")))
        Assert.IsNull(CStr(log("AuthorizedComponents")))
        Assert.IsNull(CStr(log("CDriveCompID")))
    End Sub

    <Test>
    Public Sub PostsADottedVersionAsItIsWritten()
        UseSite(SampleSite)
        File.WriteAllText(PublicFolder & "/version.ini", "[VersionInfo]" & vbCrLf & "CurrentVersion=14.2.0" & vbCrLf)
        Dim posted As New StringWriter
        Using New LogService(ServicePrefix, posted) With {.ResponseCode = 2}
            Assert.AreEqual(2, Logger.SOPLogData())
        End Using
        Assert.AreEqual("14.2.0", CStr(JObject.Parse(posted.ToString())("Version")))
    End Sub

    <Test>
    Public Sub ReturnsHasErrorWhenATableIsMissingOrTheServiceFails()
        Dim posted As New StringWriter
        Using service As New LogService(ServicePrefix, posted)
            ' The bare temp folder holds no .dbf tables, so the run fails before posting: it
            ' returns -1 and nothing is written.
            UseSite(folder)
            Assert.AreEqual(-1, Logger.SOPLogData())
            Assert.AreEqual("", posted.ToString())

            UseSite(SampleSite)
            ' A 500 status with no body is also taken as an error, even though the log was posted.
            service.ErrorStatus = 500
            Assert.AreEqual(-1, Logger.SOPLogData())
        End Using
    End Sub

    <Test>
    Public Sub ReadsSettingsFromTheProgramFolderWithoutPublicOnesAndTheLastOfARepeatedKeyWins()
        UseSite(SampleSite)
        ' Under Mono the program files folder is empty, so the program folder is "Second Opinion".
        Directory.CreateDirectory("Second Opinion")
        File.Move(PublicFolder & "/settings.ini", "Second Opinion/settings.ini")
        ' The two keys differ only in case, so expecting 1421 means they are read as one key and
        ' the later value wins, as the IniFile stub's duplicate-key setting gives.
        File.WriteAllText(PublicFolder & "/version.ini", "[VersionInfo]" & vbCrLf & "currentversion=1" & vbCrLf & "CURRENTVERSION=1421" & vbCrLf)
        Dim posted As New StringWriter
        Using New LogService(ServicePrefix, posted) With {.ResponseCode = 2}
            Assert.AreEqual(2, Logger.SOPLogData())
        End Using
        Dim log As JObject = JObject.Parse(posted.ToString())
        Assert.AreEqual(SampleSite, CStr(log("DBPath")))
        Assert.AreEqual(1421, CInt(log("Version")))
    End Sub
End Class
