''' <summary>
''' Asks for the language to translate into. The caller reads SelectedLanguage after the dialog
''' returns OK.
''' </summary>
Public Class LanguageForm

    ''' <summary>
    ''' A language by its English name, e.g. "French". ToString gives Name for the combo box.
    ''' </summary>
    Public Class Language
        Public ReadOnly Property Name As String

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.DalmeVex_Standalone
        CenterToParent()
    End Sub

    ''' <summary>
    ''' Nothing when no language is selected; OK stays disabled until one is.
    ''' </summary>
    Public ReadOnly Property SelectedLanguage As Language
        Get
            Return CType(LanguageComboBox.SelectedItem, Language)
        End Get
    End Property

    Private Sub LanguageForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' English names of the neutral cultures, sorted. The invariant culture has an empty Name
        ' and is left out.
        Dim names As IEnumerable(Of String) = System.Globalization.CultureInfo.GetCultures(System.Globalization.CultureTypes.NeutralCultures).
            Where(Function(culture) culture.Name <> String.Empty).
            Select(Function(culture) culture.EnglishName).
            Distinct().
            OrderBy(Function(name) name)
        LanguageComboBox.Items.Clear()
        For Each name As String In names
            LanguageComboBox.Items.Add(New Language(name))
        Next
    End Sub

    Private Sub LanguageComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LanguageComboBox.SelectedIndexChanged
        OkButton.Enabled = Utils.IsSelected(LanguageComboBox)
    End Sub

End Class
