''' <summary>
''' Shows a modal notice that the support agreement has expired, using logger data passed to the
''' constructor. The constructor stores its arguments and then calls ShowDialog, so creating the
''' form blocks until the dialog closes. On load the message and data labels are filled in and the
''' heading is styled. Clicking Continue saves the "don't remind" choice to the support agreement
''' file before closing.
''' </summary>
Public Class DisplayLicenseInfo2
    Public ldResponse As Logger.ResponseCodes
    Public ld As Logger.instance.LogData

    Public Sub New(ByVal logDataResponse As Logger.ResponseCodes, ByVal logData As Logger.instance.LogData)
        Me.InitializeComponent()
        Me.ldResponse = logDataResponse
        Me.ld = logData
        ' The fields must be assigned before this call, because the Load handler reads ld during
        ' ShowDialog.
        Me.ShowDialog()
    End Sub

    Private Sub DisplayLicenseInfo2_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.RichTextBox1.Text = "Your support agreement has expired." & Environment.NewLine & Environment.NewLine &
                               "A new update is available, but you will not receive this or any future updates until your support agreement is renewed." & Environment.NewLine & Environment.NewLine &
                               "Click the Continue button below to exit this message and run the application." & Environment.NewLine & Environment.NewLine &
                               "Please Contact Us if you think you have received this message in error or want to renew your support agreement."

        Me.lblDatagroupId.Text = Me.ld.DatagroupID
        Me.lblAuthorizedComponents.Text = Me.ld.AuthorizedComponents
        ' Selects just the first line, "Your support agreement has expired.", so only that heading
        ' gets the centering, bold and red.
        Me.RichTextBox1.Select(0, RichTextBox1.Lines(0).Length)
        Me.RichTextBox1.SelectionAlignment = HorizontalAlignment.Center
        Me.RichTextBox1.SelectionFont = New Font(RichTextBox1.Font, FontStyle.Bold)
        Me.RichTextBox1.SelectionColor = Color.Red

        ' Collapses the selection so the text does not open highlighted.
        Me.RichTextBox1.Select(0, 0)
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        HandleDontRemindMeOption()
        Me.Close()
    End Sub

    Private Sub HandleDontRemindMeOption()
        ' The DateTime becomes text through an implicit, culture-dependent conversion.
        Dim timeOfNow As String = DateTime.Now

        If Not cbDontRemind.Checked Then
            ' An unchecked box writes an empty string, which replaces any time stored earlier.
            timeOfNow = ""
        End If

        Try
            ' Write the current time into file c:\users\public\second opinion\SAR.dat, overwriting it each time. 
            ' The hope is that if this is lost or whatever, the app wont crash out.
            System.IO.File.WriteAllText(Logger.supportAgreementFileLocation, timeOfNow)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnOpenWebsite_Click(sender As System.Object, e As System.EventArgs) Handles btnOpenWebsite.Click
        ' Launch the default browser and load the contact page
        Process.Start("https://www.vendor.example/about/contact.html")
    End Sub
End Class
