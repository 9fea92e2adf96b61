' Shows a welcome dialog that takes an email address and checks the subscription with a web
' service at the configured SubscriptionUrl. Submit sends a GET to /subscription/validate. It
' expects a first line of SUCCESS followed by key=value lines, which it loads into a Subscription
' and then shows as a message, colour and button caption. The link opens the subscription page in
' the browser with the same three query values. After the form closes, the caller reads Email and
' Subscription. Subscription stays Nothing until a validation succeeds, and any failure resets it
' to Nothing.
Imports LordeNo.Library
Imports LordeNo.WinLibrary

Public Class WelcomeForm

    Private mSubscriptionUrl As String = My.Settings.SubscriptionUrl
    Private mId As String
    Private mSubscription As Subscription

    Public Sub New(ByVal Email As String, ByVal User As String, ByVal ID As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        EmailTextbox.Text = Email
        UsernameLabel.Text = User
        mId = ID

    End Sub

    ''' <summary>
    ''' This constructor leaves mId as Nothing, which the If(mId, String.Empty) calls below allow
    ''' for.
    ''' </summary>
    Private Sub New()

        InitializeComponent()

    End Sub

    Public ReadOnly Property Email() As String
        Get
            ' Gives an empty string when the text fails the length check.
            If IsValidEmail() Then Return EmailTextbox.Text Else Return String.Empty
        End Get
    End Property

    Public ReadOnly Property Subscription() As Subscription
        Get
            Return mSubscription
        End Get
    End Property

    Private Sub SubscriptionsLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles SubscriptionsLink.LinkClicked
        Try
            If Not IsValidEmail() Then
                MessageBox.Show("Please enter your email address before proceeding.")
                Exit Sub
            End If

            ' Each value is escaped, so an & or = in the email cannot split the query string.
            Dim link As String = String.Format("{0}/subscription/index?email={1}&user={2}&id={3}", mSubscriptionUrl, Uri.EscapeDataString(EmailTextbox.Text), Uri.EscapeDataString(UsernameLabel.Text), Uri.EscapeDataString(If(mId, String.Empty)))
            Process.Start(link)

        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub SubmitButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubmitButton.Click
        Try
            If Not IsValidEmail() Then
                MessageBox.Show("Please enter your email address before proceeding.")
                Exit Sub
            End If

            ' The request below runs on the UI thread and blocks it. Finally restores the cursor
            ' and button even when the request throws.
            Me.Cursor = Cursors.WaitCursor
            SubmitButton.Enabled = False

            Dim querystring As String = String.Format("email={0}&user={1}&id={2}", Uri.EscapeDataString(EmailTextbox.Text), Uri.EscapeDataString(UsernameLabel.Text), Uri.EscapeDataString(If(mId, String.Empty)))
            Dim url As Object = String.Format("{0}/subscription/validate?{1}", mSubscriptionUrl, querystring)
            Dim request As System.Net.HttpWebRequest = System.Net.WebRequest.Create(url)
            request.Method = "GET"
            Dim reader As New IO.StreamReader(request.GetResponse().GetResponseStream())
            Dim response As String = reader.ReadToEnd()
            reader.Close()

            ' set the response values
            Dim responseValues As New Dictionary(Of String, String)
            ' An empty reply skips all parsing and leaves mSubscription as it was before.
            If response <> "" Then
                Dim responseReader = New IO.StringReader(response)

                Dim line As String = responseReader.ReadLine()
                ' Any other first line becomes the text of the exception thrown below, which is
                ' shown to the user.
                If line.Equals("SUCCESS") Then
                    mSubscription = New Subscription

                    line = responseReader.ReadLine()
                    Do While Not line Is Nothing
                        ' Only the text before the first and second "=" is kept, so "message=a=b"
                        ' stores "a". A line without "=", or a repeated key, throws and is handled
                        ' by the Catch below.
                        responseValues.Add(line.Split("=")(0), line.Split("=")(1))
                        line = responseReader.ReadLine()
                    Loop

                    ' A key missing from the reply raises KeyNotFoundException, which the Catch
                    ' handles.
                    mSubscription.SubscriptionId = New Guid(responseValues("id"))
                    mSubscription.Term = CInt(responseValues("term"))
                    ' Dates must match two-digit month/day/year with a 24-hour time under the
                    ' invariant culture, or ParseExact throws.
                    mSubscription.ExpiresAt = Date.ParseExact(responseValues("expiresAt"), "MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
                    mSubscription.CreatedAt = Date.ParseExact(responseValues("createdAt"), "MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
                    mSubscription.Status = responseValues("status")
                    mSubscription.Message = responseValues("message")
                    ' CBool accepts "True"/"False" or numeric text.
                    mSubscription.ShowSubscribeLink = CBool(responseValues("showSubscribeLink"))

                    MessageTextBox.Text = mSubscription.Message
                    SubscriptionsLink.Visible = mSubscription.ShowSubscribeLink

                    ' A status outside these three keeps the current caption and colour.
                    Select Case mSubscription.Status
                        Case "Active"
                            ExitButton.Text = "Continue"
                            MessageTextBox.BackColor = Color.LightGreen
                        Case "New"
                            ExitButton.Text = "Continue"
                            MessageTextBox.BackColor = Color.LightYellow
                        Case "Expired"
                            ExitButton.Text = "Exit App"
                            MessageTextBox.BackColor = Color.LightPink
                    End Select
                    'if not success then throw exception with message
                Else
                    Throw New Exception(line)
                End If
            End If

        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
            ' Clearing the field here stops a half-filled Subscription from escaping when parsing
            ' fails after it was created.
            mSubscription = Nothing
        Finally
            Me.Cursor = Cursors.Default
            SubmitButton.Enabled = True
        End Try

    End Sub

    Private Sub ExitButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Function IsValidEmail() As Boolean
        ' Only the length is tested, 3 to 200 characters, so any text of that size passes.
        If EmailTextbox.Text.Length < 3 OrElse EmailTextbox.Text.Length > 200 Then Return False
        Return True
    End Function


End Class
