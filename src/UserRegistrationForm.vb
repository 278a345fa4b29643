Imports System.Text.RegularExpressions
Imports Newtonsoft.Json

Public Class UserRegistrationForm

    ' Flag to indicate whether the user is registering or already has an account
    Public Property HasAccount As Boolean

    Private ReadOnly emailRegex As Regex = New Regex(Constants.EMAIL_REGEX_PATTERN)

    ' Constructor for the form
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Icon = My.Resources.DalmeVex_Standalone
        CenterToParent()
    End Sub

    ' Property to get the user's country
    Public ReadOnly Property Country As String
        Get
            ' Nothing when no country is selected.
            Return CountryDialCode?.Name
        End Get
    End Property

    ' Property to get the user's selected country dial code
    Public ReadOnly Property CountryDialCode As CountryDialCode
        Get
            Return If(Utils.IsSelected(CountryComboBox), CType(CountryComboBox.SelectedItem, CountryDialCode), Nothing)
        End Get
    End Property

    ' Property to get the user's phone number
    Public ReadOnly Property PhoneNumber As String
        Get
            Dim selectedDialCode = CountryDialCode
            ' Gives Nothing unless both a country and a number are present. For example, DialCode
            ' "+1" and text "5550100" give "+1 5550100".
            Return If(selectedDialCode IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(PhoneNumberTextBox.Text),
                String.Format("{0} {1}", selectedDialCode.DialCode, PhoneNumberTextBox.Text),
                Nothing)
        End Get
    End Property

    ' Form Load event handler
    Private Sub UserRegistrationForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' Enable or disable the Register button based on user input
        EnableOrDisableRegisterButton()

        ' Load the Country Dial Codes
        LoadCountryDialCodes()

        ' Set the Country Dial Code
        SetCountryDialCode()

    End Sub

    ' Register button click event handler
    Private Sub RegisterButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RegisterButton.Click
        ' Set before SubmitForm so the caller sees the right flag once the dialog returns.
        HasAccount = False
        Me.SubmitForm()
    End Sub

    ' Has account link label click event handler
    Private Sub HasAccountLinkLabel_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles HasAccountLinkLabel.LinkClicked
        ' Set before SubmitForm so the caller sees the right flag once the dialog returns.
        HasAccount = True
        SubmitForm()
    End Sub

    ' Country combo box change event handler
    Private Sub CountryComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CountryComboBox.SelectedIndexChanged
        ' Set the Country Dial Code
        SetCountryDialCode()
    End Sub

    ' Text changed in a mandatory text box
    Private Sub MandatoryTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles EmailTextBox.TextChanged,
        FirstNameTextBox.TextChanged, LastNameTextBox.TextChanged, PasswordTextBox.TextChanged
        ' Enable or disable the Register button based on user input
        EnableOrDisableRegisterButton()
    End Sub

    ' Validate the phone number
    Private Sub PhoneNumberTextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles PhoneNumberTextBox.KeyPress
        ' Control characters pass so Backspace still works in the box.
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            ' Inform other event handlers that this key press has been handled and that they shouldn't do further processing on it.
            e.Handled = True
        End If
    End Sub

    ' Submit the form
    Private Sub SubmitForm()
        ' Setting DialogResult closes a modal dialog with OK on both paths, so the caller must
        ' read HasAccount to tell registration from the existing-account link.
        Me.DialogResult = DialogResult.OK
    End Sub

    ' Enable or disable the Register button based on user input
    Private Sub EnableOrDisableRegisterButton()
        ' Whitespace-only text counts as empty. The regex runs only once every required field is
        ' filled. Country and phone never affect this.
        RegisterButton.Enabled = Not String.IsNullOrWhiteSpace(FirstNameTextBox.Text) AndAlso
            Not String.IsNullOrWhiteSpace(LastNameTextBox.Text) AndAlso
            Not String.IsNullOrWhiteSpace(EmailTextBox.Text) AndAlso
            Not String.IsNullOrWhiteSpace(PasswordTextBox.Text) AndAlso
            emailRegex.IsMatch(EmailTextBox.Text)
    End Sub

    ' Load the Country Dial Codes from the json resource and add them to the Country Combo Box
    Private Sub LoadCountryDialCodes()
        ' Load the Country Dial Codes from the json resource and add them to the Country Combo Box
        Dim countryDialCodes() As CountryDialCode = JsonConvert.DeserializeObject(Of CountryDialCode())(System.Text.Encoding.Default.GetString(My.Resources.Country_Dial_Codes))
        ' Clearing first keeps a repeated load from duplicating the entries.
        CountryComboBox.Items.Clear()
        CountryComboBox.Items.AddRange(countryDialCodes)
    End Sub

    ' Set the Country Dial Code
    Private Sub SetCountryDialCode()

        If Utils.IsSelected(CountryComboBox) Then
            ' Set the Dial Code
            DialCodeLabel.Text = (CType(CountryComboBox.SelectedItem, CountryDialCode)).DialCode
            PhoneNumberTextBox.Enabled = True
        Else
            ' Clear the Dial Code
            DialCodeLabel.Text = Nothing
            PhoneNumberTextBox.Enabled = False
            ' Clearing stops an old number from being paired with a later country's dial code.
            PhoneNumberTextBox.Clear()
        End If

    End Sub

End Class
