Imports System.IO
Imports System.Windows.Forms
Imports NUnit.Framework

Public Class SupportAgreementTests
    Inherits InTempFolder

    ''' <summary>
    ''' Calls the job. If the notice opens, this records the datagroup id it shows, ticks "Dont
    ''' remind me" when told to and presses CONTINUE; it returns Nothing when no notice opened.
    ''' </summary>
    Private Shared Function NoticeShown(Optional ByVal dontRemind As Boolean = False) As String
        Dim shownId As String = Nothing
        Using Answer(Of DisplayLicenseInfo2)(Sub(frm)
                                                   shownId = Find(Of Label)(frm, "lblDatagroupId").Text
                                                   Find(Of CheckBox)(frm, "cbDontRemind").Checked = dontRemind
                                                   Find(Of Button)(frm, "btnClose").PerformClick()
                                               End Sub)
            Logger.SOPLogData()
        End Using
        Return shownId
    End Function

    <Test>
    Public Sub ShowsTheNoticeForAnExpiredAgreementUntilDontRemindMe()
        UseSite(SampleSite)
        Using New LogService(ServicePrefix, New StringWriter)
            Assert.AreEqual("DG-20461", NoticeShown(dontRemind:=True))
            Dim remindedAt As Date = Date.Parse(File.ReadAllText(Logger.supportAgreementFileLocation))
            Assert.That(Date.Now - remindedAt, NUnit.Framework.Is.LessThan(TimeSpan.FromMinutes(1)))
            Assert.IsNull(NoticeShown())
        End Using
    End Sub

    ' -1 stands for an HTTP error, which the code takes as HasError.
    <TestCase(2, False)>
    <TestCase(0, False)>
    <TestCase(-1, False)>
    <TestCase(1, True)>
    Public Sub ShowsTheNoticeOnlyForTheAnswersThatCallForIt(ByVal answer As Integer, ByVal shows As Boolean)
        UseSite(SampleSite)
        Using service As New LogService(ServicePrefix, New StringWriter)
            If answer = -1 Then service.ErrorStatus = 500 Else service.ResponseCode = answer
            Assert.AreEqual(shows, NoticeShown() IsNot Nothing)
        End Using
    End Sub

    ' SAR.dat holds the time of the last "Dont remind me"; CONTINUE alone empties it.
    <TestCase("-31", True)>
    <TestCase("-30", False)>
    <TestCase("not a date", True)>
    Public Sub ShowsTheNoticeWhenSarDatIsOver30DaysOldOrUnreadable(ByVal sarDat As String, ByVal shows As Boolean)
        UseSite(SampleSite)
        Dim days As Integer
        Dim text As String = If(Integer.TryParse(sarDat, days), Date.Now.AddDays(days).ToString(), sarDat)
        File.WriteAllText(Logger.supportAgreementFileLocation, text)
        Using New LogService(ServicePrefix, New StringWriter)
            Assert.AreEqual(shows, NoticeShown() IsNot Nothing)
        End Using
        Assert.AreEqual(If(shows, "", text), File.ReadAllText(Logger.supportAgreementFileLocation))
    End Sub
End Class
