Imports System.Windows.Forms
Imports NUnit.Framework

Public Class DisplayLicenceInfoTests
    Inherits InTempFolder

    <Test>
    Public Sub ShowsTheLogDataAndClosesOnClose()
        Dim ld As New Logger.instance.LogData With {.DatagroupID = "DG-4711", .AuthorizedComponents = "Communications,Asform"}
        ' Both stay Nothing unless the answer finds the dialog, so if it never opens, the asserts
        ' below fail instead of passing.
        Dim shownId As String = Nothing
        Dim shownComponents As String = Nothing
        Using Answer(Of DisplayLicenceInfo)(Sub(frm)
                                                  shownId = Find(Of Label)(frm, "lblDatagroupId").Text
                                                  shownComponents = Find(Of Label)(frm, "lblAuthorizedComponents").Text
                                                  Find(Of Button)(frm, "btnClose").PerformClick()
                                              End Sub)
            ' The timer is already running when this is built and nothing later shows the dialog,
            ' so the test relies on construction opening it and on btnClose ending it.
            Dim dialog As New DisplayLicenceInfo(New Logger.instance.SendLogDataResponseClass, ld)
        End Using
        Assert.AreEqual("DG-4711", shownId)
        Assert.AreEqual("Communications,Asform", shownComponents)
    End Sub
End Class
