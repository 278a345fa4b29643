<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserRegistrationForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.FirstNameLabel = New System.Windows.Forms.Label()
        Me.FirstNameTextBox = New System.Windows.Forms.TextBox()
        Me.LastNameTextBox = New System.Windows.Forms.TextBox()
        Me.LastNameLabel = New System.Windows.Forms.Label()
        Me.EmailTextBox = New System.Windows.Forms.TextBox()
        Me.EmailLabel = New System.Windows.Forms.Label()
        Me.MobilePhoneLabel = New System.Windows.Forms.Label()
        Me.CompanyTextBox = New System.Windows.Forms.TextBox()
        Me.CompanyLabel = New System.Windows.Forms.Label()
        Me.TitlesTextBox = New System.Windows.Forms.TextBox()
        Me.TitlesLabel = New System.Windows.Forms.Label()
        Me.IndustryTextBox = New System.Windows.Forms.TextBox()
        Me.IndustryLabel = New System.Windows.Forms.Label()
        Me.RegisterButton = New System.Windows.Forms.Button()
        Me.HasAccountLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.PasswordTextBox = New System.Windows.Forms.TextBox()
        Me.PasswordLabel = New System.Windows.Forms.Label()
        Me.CountryLabel = New System.Windows.Forms.Label()
        Me.CountryComboBox = New System.Windows.Forms.ComboBox()
        Me.DialCodeLabel = New System.Windows.Forms.Label()
        Me.PhoneNumberTextBox = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'FirstNameLabel
        '
        Me.FirstNameLabel.AutoSize = True
        Me.FirstNameLabel.Location = New System.Drawing.Point(12, 9)
        Me.FirstNameLabel.Name = "FirstNameLabel"
        Me.FirstNameLabel.Size = New System.Drawing.Size(64, 13)
        Me.FirstNameLabel.TabIndex = 0
        Me.FirstNameLabel.Text = "First Name *"
        '
        'FirstNameTextBox
        '
        Me.FirstNameTextBox.Location = New System.Drawing.Point(12, 25)
        Me.FirstNameTextBox.Name = "FirstNameTextBox"
        Me.FirstNameTextBox.Size = New System.Drawing.Size(100, 20)
        Me.FirstNameTextBox.TabIndex = 1
        '
        'LastNameTextBox
        '
        Me.LastNameTextBox.Location = New System.Drawing.Point(128, 25)
        Me.LastNameTextBox.Name = "LastNameTextBox"
        Me.LastNameTextBox.Size = New System.Drawing.Size(100, 20)
        Me.LastNameTextBox.TabIndex = 3
        '
        'LastNameLabel
        '
        Me.LastNameLabel.AutoSize = True
        Me.LastNameLabel.Location = New System.Drawing.Point(128, 9)
        Me.LastNameLabel.Name = "LastNameLabel"
        Me.LastNameLabel.Size = New System.Drawing.Size(65, 13)
        Me.LastNameLabel.TabIndex = 2
        Me.LastNameLabel.Text = "Last Name *"
        '
        'EmailTextBox
        '
        Me.EmailTextBox.Location = New System.Drawing.Point(12, 74)
        Me.EmailTextBox.Name = "EmailTextBox"
        Me.EmailTextBox.Size = New System.Drawing.Size(216, 20)
        Me.EmailTextBox.TabIndex = 5
        '
        'EmailLabel
        '
        Me.EmailLabel.AutoSize = True
        Me.EmailLabel.Location = New System.Drawing.Point(12, 58)
        Me.EmailLabel.Name = "EmailLabel"
        Me.EmailLabel.Size = New System.Drawing.Size(39, 13)
        Me.EmailLabel.TabIndex = 4
        Me.EmailLabel.Text = "Email *"
        '
        'MobilePhoneLabel
        '
        Me.MobilePhoneLabel.AutoSize = True
        Me.MobilePhoneLabel.Location = New System.Drawing.Point(12, 184)
        Me.MobilePhoneLabel.Name = "MobilePhoneLabel"
        Me.MobilePhoneLabel.Size = New System.Drawing.Size(72, 13)
        Me.MobilePhoneLabel.TabIndex = 10
        Me.MobilePhoneLabel.Text = "Mobile Phone"
        '
        'CompanyTextBox
        '
        Me.CompanyTextBox.Location = New System.Drawing.Point(12, 244)
        Me.CompanyTextBox.Name = "CompanyTextBox"
        Me.CompanyTextBox.Size = New System.Drawing.Size(216, 20)
        Me.CompanyTextBox.TabIndex = 14
        '
        'CompanyLabel
        '
        Me.CompanyLabel.AutoSize = True
        Me.CompanyLabel.Location = New System.Drawing.Point(12, 228)
        Me.CompanyLabel.Name = "CompanyLabel"
        Me.CompanyLabel.Size = New System.Drawing.Size(51, 13)
        Me.CompanyLabel.TabIndex = 13
        Me.CompanyLabel.Text = "Company"
        '
        'TitlesTextBox
        '
        Me.TitlesTextBox.Location = New System.Drawing.Point(12, 293)
        Me.TitlesTextBox.Name = "TitlesTextBox"
        Me.TitlesTextBox.Size = New System.Drawing.Size(216, 20)
        Me.TitlesTextBox.TabIndex = 16
        '
        'TitlesLabel
        '
        Me.TitlesLabel.AutoSize = True
        Me.TitlesLabel.Location = New System.Drawing.Point(12, 275)
        Me.TitlesLabel.Name = "TitlesLabel"
        Me.TitlesLabel.Size = New System.Drawing.Size(32, 13)
        Me.TitlesLabel.TabIndex = 15
        Me.TitlesLabel.Text = "Titles"
        '
        'IndustryTextBox
        '
        Me.IndustryTextBox.Location = New System.Drawing.Point(12, 342)
        Me.IndustryTextBox.Name = "IndustryTextBox"
        Me.IndustryTextBox.Size = New System.Drawing.Size(216, 20)
        Me.IndustryTextBox.TabIndex = 18
        '
        'IndustryLabel
        '
        Me.IndustryLabel.AutoSize = True
        Me.IndustryLabel.Location = New System.Drawing.Point(12, 326)
        Me.IndustryLabel.Name = "IndustryLabel"
        Me.IndustryLabel.Size = New System.Drawing.Size(44, 13)
        Me.IndustryLabel.TabIndex = 17
        Me.IndustryLabel.Text = "Industry"
        '
        'RegisterButton
        '
        Me.RegisterButton.Location = New System.Drawing.Point(84, 376)
        Me.RegisterButton.Name = "RegisterButton"
        Me.RegisterButton.Size = New System.Drawing.Size(75, 23)
        Me.RegisterButton.TabIndex = 19
        Me.RegisterButton.Text = "Register"
        Me.RegisterButton.UseVisualStyleBackColor = True
        '
        'HasAccountLinkLabel
        '
        Me.HasAccountLinkLabel.ActiveLinkColor = System.Drawing.Color.Blue
        Me.HasAccountLinkLabel.AutoSize = True
        Me.HasAccountLinkLabel.Location = New System.Drawing.Point(25, 410)
        Me.HasAccountLinkLabel.Name = "HasAccountLinkLabel"
        Me.HasAccountLinkLabel.Size = New System.Drawing.Size(203, 13)
        Me.HasAccountLinkLabel.TabIndex = 20
        Me.HasAccountLinkLabel.TabStop = True
        Me.HasAccountLinkLabel.Text = "Click here if you already have an account"
        '
        'PasswordTextBox
        '
        Me.PasswordTextBox.Location = New System.Drawing.Point(12, 117)
        Me.PasswordTextBox.Name = "PasswordTextBox"
        Me.PasswordTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordTextBox.Size = New System.Drawing.Size(216, 20)
        Me.PasswordTextBox.TabIndex = 7
        '
        'PasswordLabel
        '
        Me.PasswordLabel.AutoSize = True
        Me.PasswordLabel.Location = New System.Drawing.Point(12, 101)
        Me.PasswordLabel.Name = "PasswordLabel"
        Me.PasswordLabel.Size = New System.Drawing.Size(60, 13)
        Me.PasswordLabel.TabIndex = 6
        Me.PasswordLabel.Text = "Password *"
        '
        'CountryLabel
        '
        Me.CountryLabel.AutoSize = True
        Me.CountryLabel.Location = New System.Drawing.Point(13, 141)
        Me.CountryLabel.Name = "CountryLabel"
        Me.CountryLabel.Size = New System.Drawing.Size(43, 13)
        Me.CountryLabel.TabIndex = 8
        Me.CountryLabel.Text = "Country"
        '
        'CountryComboBox
        '
        Me.CountryComboBox.FormattingEnabled = True
        Me.CountryComboBox.Location = New System.Drawing.Point(12, 156)
        Me.CountryComboBox.Name = "CountryComboBox"
        Me.CountryComboBox.Size = New System.Drawing.Size(216, 21)
        Me.CountryComboBox.TabIndex = 9
        '
        'DialCodeLabel
        '
        Me.DialCodeLabel.AutoSize = True
        Me.DialCodeLabel.Location = New System.Drawing.Point(13, 203)
        Me.DialCodeLabel.Name = "DialCodeLabel"
        Me.DialCodeLabel.Size = New System.Drawing.Size(50, 13)
        Me.DialCodeLabel.TabIndex = 11
        Me.DialCodeLabel.Text = "DialCode"
        '
        'PhoneNumberTextBox
        '
        Me.PhoneNumberTextBox.Location = New System.Drawing.Point(54, 200)
        Me.PhoneNumberTextBox.Name = "PhoneNumberTextBox"
        Me.PhoneNumberTextBox.Size = New System.Drawing.Size(174, 20)
        Me.PhoneNumberTextBox.TabIndex = 12
        '
        'UserRegistrationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(247, 432)
        Me.Controls.Add(Me.PhoneNumberTextBox)
        Me.Controls.Add(Me.DialCodeLabel)
        Me.Controls.Add(Me.CountryComboBox)
        Me.Controls.Add(Me.CountryLabel)
        Me.Controls.Add(Me.PasswordTextBox)
        Me.Controls.Add(Me.PasswordLabel)
        Me.Controls.Add(Me.HasAccountLinkLabel)
        Me.Controls.Add(Me.RegisterButton)
        Me.Controls.Add(Me.IndustryTextBox)
        Me.Controls.Add(Me.IndustryLabel)
        Me.Controls.Add(Me.TitlesTextBox)
        Me.Controls.Add(Me.TitlesLabel)
        Me.Controls.Add(Me.CompanyTextBox)
        Me.Controls.Add(Me.CompanyLabel)
        Me.Controls.Add(Me.MobilePhoneLabel)
        Me.Controls.Add(Me.EmailTextBox)
        Me.Controls.Add(Me.EmailLabel)
        Me.Controls.Add(Me.LastNameTextBox)
        Me.Controls.Add(Me.LastNameLabel)
        Me.Controls.Add(Me.FirstNameTextBox)
        Me.Controls.Add(Me.FirstNameLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UserRegistrationForm"
        Me.Text = "User Registration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FirstNameLabel As Label
    Friend WithEvents FirstNameTextBox As TextBox
    Friend WithEvents LastNameTextBox As TextBox
    Friend WithEvents LastNameLabel As Label
    Friend WithEvents EmailTextBox As TextBox
    Friend WithEvents EmailLabel As Label
    Friend WithEvents MobilePhoneLabel As Label
    Friend WithEvents CompanyTextBox As TextBox
    Friend WithEvents CompanyLabel As Label
    Friend WithEvents TitlesTextBox As TextBox
    Friend WithEvents TitlesLabel As Label
    Friend WithEvents IndustryTextBox As TextBox
    Friend WithEvents IndustryLabel As Label
    Friend WithEvents RegisterButton As Button
    Friend WithEvents HasAccountLinkLabel As LinkLabel
    Friend WithEvents PasswordTextBox As TextBox
    Friend WithEvents PasswordLabel As Label
    Friend WithEvents CountryLabel As Label
    Friend WithEvents CountryComboBox As ComboBox
    Friend WithEvents DialCodeLabel As Label
    Friend WithEvents PhoneNumberTextBox As TextBox
End Class
