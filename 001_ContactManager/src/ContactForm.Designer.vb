Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        'Prière d'ajouter le code du constructeur après l'appel à InitializeComponent

    End Sub

    'La méthode substituée Dispose du formulaire pour nettoyer la liste des composants.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not _components Is Nothing Then
                _components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

	Friend WithEvents MenuBar As System.Windows.Forms.MainMenu
	Friend WithEvents SitesTab As System.Windows.Forms.TabPage
	Friend WithEvents SettingsTab As System.Windows.Forms.TabPage
	Friend WithEvents AboutTab As System.Windows.Forms.TabPage
	Friend WithEvents EditMenuItem As System.Windows.Forms.MenuItem
	Friend WithEvents OpenMenuItem As System.Windows.Forms.MenuItem
	Friend WithEvents StatusLine As System.Windows.Forms.StatusBar
	Friend WithEvents SiteSelector As System.Windows.Forms.ComboBox
	Friend WithEvents UrlInput As System.Windows.Forms.TextBox
	Friend WithEvents MainTabs As System.Windows.Forms.TabControl
	Friend WithEvents SubTabs As System.Windows.Forms.TabControl
	Friend WithEvents ListTabs As System.Windows.Forms.TabControl
	Friend WithEvents SitesPage As System.Windows.Forms.TabPage
	Friend WithEvents OptionsPage As System.Windows.Forms.TabPage
	Friend WithEvents LogPage As System.Windows.Forms.TabPage
	Friend WithEvents HistoryPage As System.Windows.Forms.TabPage
	Friend WithEvents ReportPage As System.Windows.Forms.TabPage
	Friend WithEvents TitleLabel As System.Windows.Forms.Label
	Friend WithEvents HeaderLabel As System.Windows.Forms.Label
	Friend WithEvents CategoryBox As System.Windows.Forms.ComboBox
	Friend WithEvents CategoryLabel As System.Windows.Forms.Label
	Friend WithEvents UrlLabel As System.Windows.Forms.Label
	Friend WithEvents NameInput As System.Windows.Forms.TextBox
	Friend WithEvents GeneralPage As System.Windows.Forms.TabPage
	Friend WithEvents AdvancedPage As System.Windows.Forms.TabPage
	Friend WithEvents DescriptionInput As System.Windows.Forms.TextBox
	Friend WithEvents DescriptionLabel As System.Windows.Forms.Label
	Friend WithEvents FolderBox As System.Windows.Forms.ComboBox
	Friend WithEvents FolderInput As System.Windows.Forms.TextBox
	Friend WithEvents FolderLabel2 As System.Windows.Forms.Label
	Friend WithEvents StatusLabel3 As System.Windows.Forms.Label
	Friend WithEvents SaveButton2 As System.Windows.Forms.Button
	Friend WithEvents ProtocolBox As System.Windows.Forms.ComboBox
	Friend WithEvents EncodingBox As System.Windows.Forms.ComboBox
	Friend WithEvents PathInput As System.Windows.Forms.TextBox
	Friend WithEvents BrowseButton4 As System.Windows.Forms.Button
	Friend WithEvents ModeBox As System.Windows.Forms.ComboBox
	Friend WithEvents LanguageBox As System.Windows.Forms.ComboBox
	Friend WithEvents DeleteButton As System.Windows.Forms.Button
	Friend WithEvents AddButton2 As System.Windows.Forms.Button
	Friend WithEvents SiteGroup As System.Windows.Forms.GroupBox
	Friend WithEvents OptionsGroup3 As System.Windows.Forms.GroupBox
	Friend WithEvents ImportButton As System.Windows.Forms.Button
	Friend WithEvents ExportButton3 As System.Windows.Forms.Button
	Friend WithEvents RefreshButton2 As System.Windows.Forms.Button
	Friend WithEvents LaunchButton As System.Windows.Forms.Button
	Friend WithEvents PortLabel2 As System.Windows.Forms.Label
	Friend WithEvents PortInput As System.Windows.Forms.TextBox
	Friend WithEvents UserLabel2 As System.Windows.Forms.Label
	Friend WithEvents UserInput As System.Windows.Forms.TextBox
	Friend WithEvents TimeoutBox As System.Windows.Forms.ComboBox
	Friend WithEvents TimeoutLabel2 As System.Windows.Forms.Label
#End Region

#Region "Declarations"
    Private _contactsDataSet As New DataSet
    Private FilteredContactsSet As New DataSet
    Private FilteredBusinessesSet As New DataSet
    Private NotesDataSet As New DataSet
    Private ContactPhoneNumbersSet As New DataSet
    Private RelatedDataSetTwo As New DataSet
    Private FilteredRecipientsData As New DataSet
    Private CcDataSet, BccDataSet As New DataSet
    Private _internetDataSet As New DataSet
    Private NoteData As New DataSet
    Private EmailAddressData As New DataSet
    Private ShowPhoneNumbers As Boolean = True
    Private ShowFirstName As Boolean = True
    Private ShowEmailAddress As Boolean = 0
    Private ShortcutExtension As String = ".url"
    Dim CatalogFilePath As String = CurDir() + "\WebSites.xml"
    Dim CatalogDataSet As New DataSet
    Dim ImportedDataSet As New DataSet
    Dim _userName As String = "WebSites"
    Dim _closeConfirmed As Boolean = False
#End Region

End Class
