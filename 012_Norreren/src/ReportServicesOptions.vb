''' <summary>
''' Runs a report-upload dialog. On load it looks up or creates a service account for the
''' installation's serial number and a user for the print provider's user name. It then checks
''' licenses and whether the user is active, points the browser at the login page and fills
''' categories asynchronously. AccountId and UserId, set during load, are the state the buttons
''' depend on, and upload refuses to run while either is empty. Upload copies the ids, title and
''' category into the print provider, prints while relaying its status messages, then shows a link
''' built from the provider's Id and copies it to the clipboard.
''' </summary>
Public Class ReportServicesOptions
    Inherits BaseDialog

    Public Property PrintProvider As HTMLPrintProvider
    Private Delegate Sub PrintIt()
    ''' <summary>
    ''' The lambda reads PrintProvider when p is invoked, not when p is created, so the property
    ''' must be set before any invocation.
    ''' </summary>
    Private p As New PrintIt(Sub()
                                 PrintProvider.Print()
                             End Sub)


    Public Property AccountId As String
    Public Property UserId As String
    Public Property Category As String
        Get
            Return cboCategory.Text
        End Get
        Set(value As String)
            cboCategory.Text = value
        End Set
    End Property
    Public Property ReportTitle As String
        Get
            Return txtTitle.Text
        End Get
        Set(value As String)
            txtTitle.Text = value
        End Set
    End Property

    Private Sub ReportServiceUserName_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim uploader As New ReportService.ReportUploader
        SetStatus("Checking for Account")


        'Get an account id for this company and serial number.
        Try
            ' A null or empty result means no account exists yet; an exception ends the load with
            ' AccountId empty, so upload later refuses to run.
            AccountId = uploader.AccountExists(Globals.SerialNumber)
        Catch ex As Exception
            MsgBox("There was an error checking for your account.  Please try again later.  " & ex.ToString)
            Return
        End Try
        'If account doesn't exist, create an account
        If String.IsNullOrEmpty(AccountId) Then
            SetStatus("Your account does not yet exist.")

            Dim act As New ReportService.Account
            act.CompanyName = PrintProvider.Company
            act.SerialNumber = Globals.SerialNumber

            'Creates the account
            Dim actx As ReportService.Account = uploader.CreateAccount(act)

            ' The id is taken from the account the service returns, since the one sent was built
            ' without one.
            AccountId = actx.AccountId
        End If

        SetStatus("Getting the number of Norreren Dash licenses you have.")


        Dim numberoflicenses As Integer = uploader.GetNumberOfLicenses(AccountId)

        SetStatus("Getting all account users")
        Dim allusers() As ReportService.User = uploader.GetAccountUsers(AccountId)

        ' check for user id
        SetStatus("Checking for User")

        UserId = uploader.UserExists(Globals.SerialNumber, PrintProvider.UserName)

        'If user doesn't exists, create the user
        If String.IsNullOrEmpty(UserId) Then
            SetStatus("User record not found.")

            ' A new user needs a free license: with 5 licenses and 5 existing users, 5 <= 5 holds,
            ' so no user is created and UserId stays empty.
            If numberoflicenses <= allusers.Length Then
                SetStatus("You do not have enough licenses of Norreren Dash.  Please inactivate some i1 users before continuing.")
                Return
            End If

            Dim user As New ReportService.User
            user.Name = PrintProvider.UserName
            user.AccountId = AccountId.ToString()

            'Creates the user
            Dim userx As ReportService.User = uploader.CreateUser(user)

            UserId = userx.UserId
        End If

        SetStatus("Verifying Status")
        'check if user is active
        'if user is inactive, return
        If Not uploader.IsUserActive(Globals.SerialNumber, PrintProvider.UserName) Then
            SetStatus("You are currently inactive")
            ' Clearing UserId makes btnUpload_Click reject uploads for an inactive user even
            ' though a user record exists.
            UserId = ""
            Return
        End If

        WebBrowser1.Url = New Uri("http://reports.example/Norreren.act.particle/login.aspx?AccountId=" + AccountId + "&UserId=" + UserId)


        SetStatus("Getting Categories")
        ' The handler is attached before the asynchronous call starts, so the completion result
        ' reaches RU_GetCategoriesByAccountIdAsync.
        AddHandler uploader.GetCategoriesByAccountIdCompleted, New ReportService.GetCategoriesByAccountIdCompletedEventHandler(AddressOf RU_GetCategoriesByAccountIdAsync)
        uploader.GetCategoriesByAccountIdAsync(AccountId)

    End Sub

    Private Sub RU_GetCategoriesByAccountIdAsync(sender As Object, e As ReportService.GetCategoriesByAccountIdCompletedEventArgs)
        ' On error or cancellation the combo box keeps its current items and text, and the status
        ' never reaches Complete.
        If e.Error IsNot Nothing OrElse e.Cancelled Then
            SetStatus("There was an error getting categories.")
            Return
        End If
        Dim categories() As String = e.Result
        cboCategory.DataSource = categories

        SetStatus("Complete")
    End Sub


    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click

        If String.IsNullOrEmpty(ReportTitle) Then
            ' Resetting DialogResult to None stops this click from closing the form, so the user
            ' can still enter a title.
            Me.DialogResult = Windows.Forms.DialogResult.None
            MsgBox("You must enter a value for the report title.")
        End If

    End Sub

    Public Sub SetStatus(ByVal Message As String)

        lblStatus.Text = "Status: " & Message
        ' DoEvents lets the label repaint between the blocking service calls that the load makes
        ' on the UI thread.
        Application.DoEvents()
    End Sub

    Private Sub btnUpload_Click(sender As Object, e As EventArgs) Handles btnUpload.Click

        If String.IsNullOrEmpty(AccountId) OrElse String.IsNullOrEmpty(UserId) Then
            MsgBox("You are not fully authenticated and cannot use this service.")
            Return
        End If

        ' The handler is attached only around Print, which runs synchronously here, so provider
        ' messages update the label only during this upload.
        AddHandler PrintProvider.StatusUpdate, AddressOf PrintProvider_StatusUpdate
        PrintProvider.AccountId = AccountId
        PrintProvider.UserId = UserId
        PrintProvider.PrintOptions.ReportTitle = ReportTitle
        PrintProvider.Category = Category
        PrintProvider.Print()
        RemoveHandler PrintProvider.StatusUpdate, AddressOf PrintProvider_StatusUpdate

        ' Id is read after Print returns, so any value Print assigns to it is included in the
        ' link.
        Dim URL As String = "http://reports.example/Norreren.act.particle/showhtml.aspx?WebPageId=" + PrintProvider.Id + "&AccountId=" + AccountId + "&UserId=" + UserId

        MsgBox("The report was saved.  You can access the report from the following URL: " & URL & ".  The URL has been saved to your clipboard.")
        Clipboard.SetText(URL)


        WebBrowser1.Url = New Uri("http://reports.example/Norreren.act.particle/login.aspx?AccountId=" + AccountId + "&UserId=" + UserId)
        WebBrowser1.Refresh()

    End Sub

    Private Sub PrintProvider_StatusUpdate(sender As Object, e As HTMLPrintProvider.StatusUpdateEventArgs)

        SetStatus(e.Message)

    End Sub


    Private Sub PrintProvider_PrintComplete(result As System.IAsyncResult)
        ' EndInvoke completes an asynchronous invocation of p and rethrows any exception that
        ' Print raised.
        p.EndInvoke(result)
    End Sub


    Private Sub btnPublicURL_Click(sender As Object, e As EventArgs) Handles btnPublicURL.Click
        ' This link uses the same ids as the browser's login page, so if load stopped early it
        ' carries empty values.
        Clipboard.SetText("http://reports.example/Norreren.act.particle/login.aspx?AccountId=" + AccountId + "&UserId=" + UserId)
        MsgBox("The URL has been copied to the clipboard")

    End Sub
End Class
