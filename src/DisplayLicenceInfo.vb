''' <summary>
''' Shows a modal notice that the support agreement has expired, together with the data group ID and
''' authorized components from the supplied log data.
''' </summary>
Public Class DisplayLicenceInfo
    Public ldResponse As Logger.instance.SendLogDataResponseClass
    Public ld As Logger.instance.LogData

    ''' <summary>
    ''' The fields are set before ShowDialog because the Load handler reads ld. ShowDialog blocks,
    ''' so the constructor returns only after the dialog closes.
    ''' </summary>
    Public Sub New(ByVal logDataResponse As Logger.instance.SendLogDataResponseClass, ByVal logData As Logger.instance.LogData)
        InitializeComponent()
        ldResponse = logDataResponse
        ld = logData
        ShowDialog()
    End Sub

    Private Sub DisplayLicenceInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblStatusMessage.Text = "Your support agreement has expired." & Environment.NewLine & "A new update is available, but you will not receive this update and other future updates until your support agreement is renewed." & Environment.NewLine & Environment.NewLine & "You can continue to use the application with its current features." & Environment.NewLine & Environment.NewLine & "Please contact us to renew your support agreement and gain access to the latest updates and features."



        ' Requires ld to be non-null when the constructor runs.
        lblDatagroupId.Text = ld.DatagroupID
        lblAuthorizedComponents.Text = ld.AuthorizedComponents
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnOpenWebsite_Click(sender As Object, e As EventArgs) Handles btnOpenWebsite.Click
        ' Opens the contact page with the system's default handler, and the dialog stays open.
        System.Diagnostics.Process.Start("https://www.vendor.example/about/contact.html")

    End Sub
End Class
