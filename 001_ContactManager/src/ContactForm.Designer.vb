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

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Me.MenuBar = New System.Windows.Forms.MainMenu()
        Me.MainTabs = New System.Windows.Forms.TabControl()
        Me.LoadProgressBar = New System.Windows.Forms.ProgressBar()
        Me.LabelNinth = New System.Windows.Forms.Label()
        Me.StatusLine = New System.Windows.Forms.StatusBar()
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me._components)
        Me.RefreshTimer2 = New System.Windows.Forms.Timer(Me._components)
        Me.TimerCallDuration = New System.Windows.Forms.Timer(Me._components)
        Me.TrayIcon = New System.Windows.Forms.NotifyIcon(Me._components)
        Me.TrayContextMenu = New System.Windows.Forms.ContextMenu()
        Me.TrayOpenItem = New System.Windows.Forms.MenuItem()
        Me.ExitMenuItem = New System.Windows.Forms.MenuItem()
        Me.IconMenu = New System.Windows.Forms.ContextMenu()
        Me.FormHideMenuItem = New System.Windows.Forms.MenuItem()
        Me.FormExitMenuItem = New System.Windows.Forms.MenuItem()
        Me.FileMenu = New System.Windows.Forms.MenuItem()
        Me.FileMenuOpenItem = New System.Windows.Forms.MenuItem()
        Me.FileMenuSaveItem = New System.Windows.Forms.MenuItem()
        Me.FileExitMenuItem = New System.Windows.Forms.MenuItem()
        Me.AddMenu = New System.Windows.Forms.MenuItem()
        Me.AddContactMenuItem = New System.Windows.Forms.MenuItem()
        Me.AddAddressMenuItem = New System.Windows.Forms.MenuItem()
        Me.AddPhoneNumberMenuItem = New System.Windows.Forms.MenuItem()
        Me.AddEmailAddressMenuItem = New System.Windows.Forms.MenuItem()
        Me.AddNoteMenuItem = New System.Windows.Forms.MenuItem()
        Me.RecentMenuItem = New System.Windows.Forms.MenuItem()
        Me.ViewContactDetailsMenuItem = New System.Windows.Forms.MenuItem()
        Me.ViewContactTreeMenuItem = New System.Windows.Forms.MenuItem()
        Me.ViewAddressMenuItem = New System.Windows.Forms.MenuItem()
        Me.ViewInternetMenuItem = New System.Windows.Forms.MenuItem()
        Me.ViewMiscMenuItem = New System.Windows.Forms.MenuItem()
        Me.ViewImageMenuItem = New System.Windows.Forms.MenuItem()
        Me.ViewNotesMenuItem = New System.Windows.Forms.MenuItem()
        Me.ViewMenuItem = New System.Windows.Forms.MenuItem()
        Me.PrintMenu = New System.Windows.Forms.MenuItem()
        Me.PrintContactsReportMenuItem = New System.Windows.Forms.MenuItem()
        Me.PrintContactImageMenuItem = New System.Windows.Forms.MenuItem()
        Me.PrintContactSummaryMenuItem = New System.Windows.Forms.MenuItem()
        Me.mnuMainMenuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuMainHelpUserManual = New System.Windows.Forms.MenuItem()
        Me.mnuMainHelpAboutUpdateProduct = New System.Windows.Forms.MenuItem()
        Me.mnuMainMenuHelpAbout = New System.Windows.Forms.MenuItem()
        Me.MainMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuItemSecond = New System.Windows.Forms.MenuItem()
        Me.SearchTabPage = New System.Windows.Forms.TabPage()
        Me.GeneralPage = New System.Windows.Forms.TabPage()
        Me.HelpTabPage = New System.Windows.Forms.TabPage()
        Me.ResultsTabPage = New System.Windows.Forms.TabPage()
        Me.RecipientsTab = New System.Windows.Forms.TabPage()
        Me.LogTabPage = New System.Windows.Forms.TabPage()
        Me.SubTabs = New System.Windows.Forms.TabControl()
        Me.SettingsTab = New System.Windows.Forms.TabPage()
        Me.AboutTab = New System.Windows.Forms.TabPage()
        Me.SettingsTab2 = New System.Windows.Forms.TabPage()
        Me.DetailsTabPage = New System.Windows.Forms.TabPage()
        Me.SiteSelector = New System.Windows.Forms.ComboBox()
        Me.UrlInput = New System.Windows.Forms.TextBox()
        Me.AddContactButton = New System.Windows.Forms.Button()
        Me.SearchContactsGrid = New Global.Controls.SelectionGrid()
        Me.CategoryBox = New System.Windows.Forms.ComboBox()
        Me.NameInput = New System.Windows.Forms.TextBox()
        Me.AddBusinessButton = New System.Windows.Forms.Button()
        Me.SearchBusinessesGrid = New Global.Controls.SelectionGrid()
        Me.ZoomCombo = New System.Windows.Forms.ComboBox()
        Me.SearchTextBox4 = New System.Windows.Forms.TextBox()
        Me.NotesGrid2 = New Global.Controls.SelectionGrid()
        Me.SearchGroupBox = New System.Windows.Forms.GroupBox()
        Me.TitleTextBox2 = New System.Windows.Forms.TextBox()
        Me.SearchLabel2 = New System.Windows.Forms.Label()
        Me.SearchButton2 = New System.Windows.Forms.Button()
        Me.LoadNoteContactButton = New System.Windows.Forms.Button()
        Me.SortOrderCombo = New System.Windows.Forms.ComboBox()
        Me.SearchTextBox3 = New System.Windows.Forms.TextBox()
        Me.OrientationCombo = New System.Windows.Forms.ComboBox()
        Me.SearchButton = New System.Windows.Forms.Button()
        Me.SearchWebPagesGrid = New Global.Controls.SelectionGrid()
        Me.ContextMenuWebSearchDataGrid = New System.Windows.Forms.ContextMenu()
        Me.mnuContextWebSearchUrlRemove = New System.Windows.Forms.MenuItem()
        Me.mnuContextWebSearchUrlCopy = New System.Windows.Forms.MenuItem()
        Me.ListTabs = New System.Windows.Forms.TabControl()
        Me.SitesPage = New System.Windows.Forms.TabPage()
        Me.ContactTreeTabPage = New System.Windows.Forms.TabPage()
        Me.SiteGroup = New System.Windows.Forms.GroupBox()
        Me.FolderBox = New System.Windows.Forms.ComboBox()
        Me.DescriptionInput = New System.Windows.Forms.TextBox()
        Me.FolderInput = New System.Windows.Forms.TextBox()
        Me.FilterTextBox = New System.Windows.Forms.TextBox()
        Me.LanguageBox = New System.Windows.Forms.ComboBox()
        Me.ModeBox = New System.Windows.Forms.ComboBox()
        Me.SearchTextBox = New System.Windows.Forms.TextBox()
        Me.AddButton2 = New System.Windows.Forms.Button()
        Me.ContactSaveButton = New System.Windows.Forms.Button()
        Me.ContactCancelButton = New System.Windows.Forms.Button()
        Me.ContactRemoveButton = New System.Windows.Forms.Button()
        Me.ApplyFilterButton = New System.Windows.Forms.Button()
        Me.ContactPhoneNumbersGrid = New Global.Controls.SelectionGrid()
        Me.TextSecond = New System.Windows.Forms.TextBox()
        Me.PathInput = New System.Windows.Forms.TextBox()
        Me.ComboFourth = New System.Windows.Forms.ComboBox()
        Me.StartDateMaskBox = New AxMSMask.AxMaskEdBox()
        Me.EncodingBox = New System.Windows.Forms.ComboBox()
        Me.EndDateMaskBox = New AxMSMask.AxMaskEdBox()
        Me.ProtocolBox = New System.Windows.Forms.ComboBox()
        Me.btnCallTimerStartStop = New System.Windows.Forms.Button()
        Me.FirstButton = New System.Windows.Forms.Button()
        Me.PhoneNumberSaveButton = New System.Windows.Forms.Button()
        Me.PhoneNumberCancelButton = New System.Windows.Forms.Button()
        Me.SaveButton2 = New System.Windows.Forms.Button()
        Me.DeleteButton = New System.Windows.Forms.Button()
        Me.ButtonEighth = New System.Windows.Forms.Button()
        Me.NotesTabControl = New System.Windows.Forms.TabControl()
        Me.AddressTabPage = New System.Windows.Forms.TabPage()
        Me.InternetTabPage = New System.Windows.Forms.TabPage()
        Me.AdvancedPage = New System.Windows.Forms.TabPage()
        Me.TabPgPicture = New System.Windows.Forms.TabPage()
        Me.NotesTabPage = New System.Windows.Forms.TabPage()
        Me.SecondTabPage = New System.Windows.Forms.TabPage()
        Me.DetailsGroupBox = New System.Windows.Forms.GroupBox()
        Me.PromptTextBox = New System.Windows.Forms.TextBox()
        Me.CaptionTextBox = New System.Windows.Forms.TextBox()
        Me.NoteTextBox = New System.Windows.Forms.TextBox()
        Me.FooterTextBox = New System.Windows.Forms.TextBox()
        Me.MainTextBox = New System.Windows.Forms.TextBox()
        Me.QuaternaryComboBox = New System.Windows.Forms.ComboBox()
        Me.TertiaryComboBox = New System.Windows.Forms.ComboBox()
        Me.SecondaryComboBox = New System.Windows.Forms.ComboBox()
        Me.MainComboBox = New System.Windows.Forms.ComboBox()
        Me.TimeoutBox = New System.Windows.Forms.ComboBox()
        Me.UserInput = New System.Windows.Forms.TextBox()
        Me.ComboFirst = New System.Windows.Forms.ComboBox()
        Me.FooterTextBox2 = New System.Windows.Forms.TextBox()
        Me.MailingAddressCheckBox = New System.Windows.Forms.CheckBox()
        Me.AddressNotesTextBox = New System.Windows.Forms.TextBox()
        Me.AddressAddButton = New System.Windows.Forms.Button()
        Me.AddressSaveButton = New System.Windows.Forms.Button()
        Me.AddressCancelButton = New System.Windows.Forms.Button()
        Me.AddressRemoveButton = New System.Windows.Forms.Button()
        Me.AddressSetDefaultButton = New System.Windows.Forms.Button()
        Me.btnAddressPickAddress = New System.Windows.Forms.Button()
        Me.PhoneNumberGrid = New Global.Controls.SelectionGrid()
        Me.PrimaryGroupBox = New System.Windows.Forms.GroupBox()
        Me.DbGrdEmailAddresses = New Global.Controls.SelectionGrid()
        Me.SearchTextBox2 = New System.Windows.Forms.TextBox()
        Me.ComboThird = New System.Windows.Forms.ComboBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.CommandButton57 = New System.Windows.Forms.Button()
        Me.CommandButton56 = New System.Windows.Forms.Button()
        Me.CommandButton59 = New System.Windows.Forms.Button()
        Me.CommandButton58 = New System.Windows.Forms.Button()
        Me.CommandButton55 = New System.Windows.Forms.Button()
        Me.HeaderGroup = New System.Windows.Forms.GroupBox()
        Me.StartDateMask = New AxMSMask.AxMaskEdBox()
        Me.HeaderTextBox = New System.Windows.Forms.TextBox()
        Me.IcqButton = New System.Windows.Forms.Button()
        Me.FilterTextBox4 = New System.Windows.Forms.TextBox()
        Me.MsnButton = New System.Windows.Forms.Button()
        Me.txtInternetWebAddress1 = New System.Windows.Forms.TextBox()
        Me.btnInternetWebAddressSurfTo1 = New System.Windows.Forms.Button()
        Me.MarginTextBox = New System.Windows.Forms.TextBox()
        Me.WebAddress2GoButton = New System.Windows.Forms.Button()
        Me.TextFirst = New System.Windows.Forms.TextBox()
        Me.EndDateMask = New AxMSMask.AxMaskEdBox()
        Me.ComboSecond = New System.Windows.Forms.ComboBox()
        Me.btnInternetIPAddressPing = New System.Windows.Forms.Button()
        Me.IPAddressCopy = New System.Windows.Forms.Button()
        Me.IPAddressMap = New System.Windows.Forms.Button()
        Me.IpAddressButton = New System.Windows.Forms.Button()
        Me.InternetSaveButton = New System.Windows.Forms.Button()
        Me.InternetCancelButton = New System.Windows.Forms.Button()
        Me.GrpProfile = New System.Windows.Forms.GroupBox()
        Me.txtProfilePseudonym = New System.Windows.Forms.TextBox()
        Me.PathTextBox = New System.Windows.Forms.TextBox()
        Me.mskProfileDOBInception = New AxMSMask.AxMaskEdBox()
        Me.AnniversaryMonthComboBox = New System.Windows.Forms.ComboBox()
        Me.AnniversaryDayNumeric = New System.Windows.Forms.NumericUpDown()
        Me.SelectionComboBox48 = New System.Windows.Forms.ComboBox()
        Me.cboProfileGender = New System.Windows.Forms.ComboBox()
        Me.txtProfileHeight = New System.Windows.Forms.TextBox()
        Me.txtProfileWeight = New System.Windows.Forms.TextBox()
        Me.cboProfileEyeColor = New System.Windows.Forms.ComboBox()
        Me.cboProfileHairColor = New System.Windows.Forms.ComboBox()
        Me.cboProfileEducation = New System.Windows.Forms.ComboBox()
        Me.cboProfileMajorInterest = New System.Windows.Forms.ComboBox()
        Me.cboProfileFavoriteFood = New System.Windows.Forms.ComboBox()
        Me.cboProfileProfession = New System.Windows.Forms.ComboBox()
        Me.ScaleCombo = New System.Windows.Forms.ComboBox()
        Me.BtnProfileAutoContactID = New System.Windows.Forms.Button()
        Me.CommandButton47 = New System.Windows.Forms.Button()
        Me.CommandButton46 = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblStatisticsDateAddedDisplay = New System.Windows.Forms.Label()
        Me.lblStatisticsLastDateAccessedDisplay = New System.Windows.Forms.Label()
        Me.lblStatisticsLastDateModifiedDisplay = New System.Windows.Forms.Label()
        Me.lblStatisticsTimesAccessedDisplay = New System.Windows.Forms.Label()
        Me.FooterGroup = New System.Windows.Forms.GroupBox()
        Me.PicContactImage = New System.Windows.Forms.PictureBox()
        Me.LblContactImageDisplayTitle = New System.Windows.Forms.Label()
        Me.btnContactImageInsert = New System.Windows.Forms.Button()
        Me.DetailButton = New System.Windows.Forms.Button()
        Me.BtnContactImageSave = New System.Windows.Forms.Button()
        Me.BtnContactImageCancel = New System.Windows.Forms.Button()
        Me.btnContactImageRemove = New System.Windows.Forms.Button()
        Me.ButtonSeventh = New System.Windows.Forms.Button()
        Me.ButtonFifth = New System.Windows.Forms.Button()
        Me.ImagePrintButton = New System.Windows.Forms.Button()
        Me.ImageOptionsButton = New System.Windows.Forms.Button()
        Me.cboContactImageSizeAdjust = New System.Windows.Forms.ComboBox()
        Me.ChkContactImagePreserveAspectRatio = New System.Windows.Forms.CheckBox()
        Me.chkContactImageStoreThumbNail = New System.Windows.Forms.CheckBox()
        Me.chkContactImagePreviewThumbNail = New System.Windows.Forms.CheckBox()
        Me.LblContactImageTitle = New System.Windows.Forms.Label()
        Me.txtContactImageTitle = New System.Windows.Forms.TextBox()
        Me.NoteLabel3 = New System.Windows.Forms.Label()
        Me.DetailTextBox = New System.Windows.Forms.TextBox()
        Me.NoteCaptionLabel = New System.Windows.Forms.Label()
        Me.ContextMenuMain = New System.Windows.Forms.ContextMenu()
        Me.MenuItemFirst = New System.Windows.Forms.MenuItem()
        Me.MenuItemFourth = New System.Windows.Forms.MenuItem()
        Me.OpenFileDialogGraphics = New System.Windows.Forms.OpenFileDialog()
        Me.NotesPrintDocument = New System.Drawing.Printing.PrintDocument()
        Me.PrintOptionsDialog = New System.Windows.Forms.PrintDialog()
        Me.PageSetupOptions = New System.Windows.Forms.PageSetupDialog()
        Me.SecondaryGroupBox = New System.Windows.Forms.GroupBox()
        Me.DbGrdContactNotes = New Global.Controls.SelectionGrid()
        Me.txtContactNotesSearchFor = New System.Windows.Forms.TextBox()
        Me.BtnContactNotesFindNextInText = New System.Windows.Forms.Button()
        Me.lblContactNotesDateTimeModified = New System.Windows.Forms.Label()
        Me.txtContactNote = New System.Windows.Forms.TextBox()
        Me.CommandButton64 = New System.Windows.Forms.Button()
        Me.CommandButton66 = New System.Windows.Forms.Button()
        Me.CommandButton65 = New System.Windows.Forms.Button()
        Me.CommandButton63 = New System.Windows.Forms.Button()
        Me.BtnNotesPrint = New System.Windows.Forms.Button()
        Me.Document = New System.Drawing.Printing.PrintDocument()
        Me.PageSetup = New System.Windows.Forms.PageSetupDialog()
        Me.PrintDialogBox = New System.Windows.Forms.PrintDialog()
        Me.SummaryTextBox = New System.Windows.Forms.TextBox()
        Me.SummaryOptionsGroupBox = New System.Windows.Forms.GroupBox()
        Me.CheckOptionFourth = New System.Windows.Forms.CheckBox()
        Me.CheckOptionThird = New System.Windows.Forms.CheckBox()
        Me.CheckOptionSecond = New System.Windows.Forms.CheckBox()
        Me.CheckOptionFirst = New System.Windows.Forms.CheckBox()
        Me.BtnContactSummaryCopyToClipboard = New System.Windows.Forms.Button()
        Me.BtnContactSummaryPrint = New System.Windows.Forms.Button()
        Me.SecondReportDocument = New System.Drawing.Printing.PrintDocument()
        Me.SecondReportPrintDialog = New System.Windows.Forms.PrintDialog()
        Me.SecondReportPageSetup = New System.Windows.Forms.PageSetupDialog()
        Me.FilterTextBox2 = New System.Windows.Forms.TextBox()
        Me.btnTreeViewContactGroupsExpandAll = New System.Windows.Forms.Button()
        Me.btnTreeViewContactGroupsCollapseAll = New System.Windows.Forms.Button()
        Me.SettingsTree = New System.Windows.Forms.TreeView()
        Me.ReportTabs = New System.Windows.Forms.TabControl()
        Me.ReportTab = New System.Windows.Forms.TabPage()
        Me.ReportSelectCombo = New System.Windows.Forms.ComboBox()
        Me.ReportCombo = New System.Windows.Forms.ComboBox()
        Me.CategoryComboBox = New System.Windows.Forms.ComboBox()
        Me.IncludePhoneNumberCheck = New System.Windows.Forms.CheckBox()
        Me.IncludeStreetAddressCheck = New System.Windows.Forms.CheckBox()
        Me.IncludeEmailAddressCheck = New System.Windows.Forms.CheckBox()
        Me.ReportPreviewButton = New System.Windows.Forms.Button()
        Me.ReportPrintButton = New System.Windows.Forms.Button()
        Me.ReportPrintDocument = New System.Drawing.Printing.PrintDocument()
        Me.ReportPrintDialog = New System.Windows.Forms.PrintDialog()
        Me.ReportPreviewDialog = New System.Windows.Forms.PrintPreviewDialog()
        Me.ReportPageSetup = New System.Windows.Forms.PageSetupDialog()
        Me.AccountCombo = New System.Windows.Forms.ComboBox()
        Me.SubjectTextBox = New System.Windows.Forms.TextBox()
        Me.FindRecipientsGrid = New Global.Controls.SelectionGrid()
        Me.AddAllListedButton = New System.Windows.Forms.Button()
        Me.ComposeTabs = New System.Windows.Forms.TabControl()
        Me.ComposeTab = New System.Windows.Forms.TabPage()
        Me.AttachmentsTab = New System.Windows.Forms.TabPage()
        Me.CcRecipientsGrid = New Global.Controls.SelectionGrid()
        Me.BccRecipientsGrid = New Global.Controls.SelectionGrid()
        Me.AddBccButton = New System.Windows.Forms.Button()
        Me.AddCcButton = New System.Windows.Forms.Button()
        Me.FindRecipientsButton = New System.Windows.Forms.Button()
        Me.MainTabs2 = New System.Windows.Forms.TabControl()
        Me.TabPgOptionsPreferences = New System.Windows.Forms.TabPage()
        Me.TabPgOptionsUserIdentity = New System.Windows.Forms.TabPage()
        Me.TabPgOptionsUsers = New System.Windows.Forms.TabPage()
        Me.NotesTab = New System.Windows.Forms.TabPage()
        Me.TabPageMain = New System.Windows.Forms.TabPage()
        Me.PreviewGroup = New System.Windows.Forms.GroupBox()
        Me.ComboBox9 = New System.Windows.Forms.ComboBox()
        Me.cboOptionsPreferencesContactSubGroup = New System.Windows.Forms.ComboBox()
        Me.ThirdRecipientCombo = New System.Windows.Forms.ComboBox()
        Me.SecondMaskedDateBox = New AxMSMask.AxMaskEdBox()
        Me.MaskedDateBox = New AxMSMask.AxMaskEdBox()
        Me.SecondRecipientCombo = New System.Windows.Forms.ComboBox()
        Me.mskOptionsPreferencesCTEnd = New AxMSMask.AxMaskEdBox()
        Me.FirstRecipientCombo = New System.Windows.Forms.ComboBox()
        Me.OptionsGroup = New System.Windows.Forms.GroupBox()
        Me.cboOptionsPreferencesCityTown = New System.Windows.Forms.ComboBox()
        Me.cboOptionsPreferencesProvinceState = New System.Windows.Forms.ComboBox()
        Me.cboOptionsPreferencesCountry = New System.Windows.Forms.ComboBox()
        Me.FourthRecipientCombo = New System.Windows.Forms.ComboBox()
        Me.SearchGroup = New System.Windows.Forms.GroupBox()
        Me.FilterCombo = New System.Windows.Forms.ComboBox()
        Me.ListFilterCombo = New System.Windows.Forms.ComboBox()
        Me.StatusCombo = New System.Windows.Forms.ComboBox()
        Me.ShowHeaderCheck = New System.Windows.Forms.CheckBox()
        Me.GroupFirst = New System.Windows.Forms.GroupBox()
        Me.TextFourth = New System.Windows.Forms.TextBox()
        Me.TextThird = New System.Windows.Forms.TextBox()
        Me.ButtonSixth = New System.Windows.Forms.Button()
        Me.GroupFifth = New System.Windows.Forms.GroupBox()
        Me.DefaultForeColorPicker = New ColorPicker()
        Me.DefaultBackColorPicker = New ColorPicker()
        Me.TxtOptionsColorPreview = New System.Windows.Forms.TextBox()
        Me.BtnOptionsPreferencesUseDefaultColors = New System.Windows.Forms.Button()
        Me.PreferencesSaveButton = New System.Windows.Forms.Button()
        Me.PreferencesCancelButton = New System.Windows.Forms.Button()
        Me.RangeGroup = New System.Windows.Forms.GroupBox()
        Me.FromPageTextBox = New System.Windows.Forms.TextBox()
        Me.ToPageTextBox = New System.Windows.Forms.TextBox()
        Me.CopiesTextBox = New System.Windows.Forms.TextBox()
        Me.UserSaveButton = New System.Windows.Forms.Button()
        Me.UserCancelButton = New System.Windows.Forms.Button()
        Me.FilterGroup = New System.Windows.Forms.GroupBox()
        Me.SortByDateRadio = New System.Windows.Forms.RadioButton()
        Me.SortByTitleRadio = New System.Windows.Forms.RadioButton()
        Me.RadioFirst = New System.Windows.Forms.RadioButton()
        Me.OptionsGroup2 = New System.Windows.Forms.GroupBox()
        Me.ExportPathTextBox = New System.Windows.Forms.TextBox()
        Me.ImportFileBrowseButton = New System.Windows.Forms.Button()
        Me.BrowseButton3 = New System.Windows.Forms.Button()
        Me.LabelFifth = New System.Windows.Forms.Label()
        Me.ImportFileDialog2 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupSecond = New System.Windows.Forms.GroupBox()
        Me.ButtonNinth = New System.Windows.Forms.Button()
        Me.ProgressFirst = New System.Windows.Forms.ProgressBar()
        Me.LabelTwelfth = New System.Windows.Forms.Label()
        Me.GroupThird = New System.Windows.Forms.GroupBox()
        Me.TextFifth = New System.Windows.Forms.TextBox()
        Me.ButtonEleventh = New System.Windows.Forms.Button()
        Me.ButtonTenth = New System.Windows.Forms.Button()
        Me.ProgressSecond = New System.Windows.Forms.ProgressBar()
        Me.GroupFourth = New System.Windows.Forms.GroupBox()
        Me.TextSixth = New System.Windows.Forms.TextBox()
        Me.ButtonThirteenth = New System.Windows.Forms.Button()
        Me.ButtonTwelfth = New System.Windows.Forms.Button()
        Me.ProgressThird = New System.Windows.Forms.ProgressBar()
        Me.FolderDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.SuspendLayout()
        Me.Menu = Me.MenuBar
        Me.MainTabs.Name = "MainTabs"
        Me.MainTabs.Location = New System.Drawing.Point(0, 0)
        Me.MainTabs.Size = New System.Drawing.Size(1000, 640)
        Me.Controls.Add(Me.MainTabs)
        Me.LoadProgressBar.Name = "LoadProgressBar"
        Me.LoadProgressBar.Location = New System.Drawing.Point(4, 644)
        Me.LoadProgressBar.Size = New System.Drawing.Size(300, 16)
        Me.LoadProgressBar.Visible = False
        Me.Controls.Add(Me.LoadProgressBar)
        Me.LabelNinth.Name = "LabelNinth"
        Me.LabelNinth.Location = New System.Drawing.Point(680, 644)
        Me.LabelNinth.Size = New System.Drawing.Size(316, 16)
        Me.LabelNinth.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Controls.Add(Me.LabelNinth)
        Me.StatusLine.Name = "StatusLine"
        Me.Controls.Add(Me.StatusLine)
        Me.RefreshTimer.Interval = 50
        Me.RefreshTimer2.Interval = 1000
        Me.TimerCallDuration.Interval = 60000
        Me.TrayIcon.ContextMenu = Me.TrayContextMenu
        Me.TrayOpenItem.Text = "Restore"
        Me.TrayContextMenu.MenuItems.Add(Me.TrayOpenItem)
        Me.ExitMenuItem.Text = "Exit"
        Me.TrayContextMenu.MenuItems.Add(Me.ExitMenuItem)
        Me.FormHideMenuItem.Text = "Hide"
        Me.IconMenu.MenuItems.Add(Me.FormHideMenuItem)
        Me.FormExitMenuItem.Text = "Exit"
        Me.IconMenu.MenuItems.Add(Me.FormExitMenuItem)
        Me.FileMenu.Text = "&File"
        Me.MenuBar.MenuItems.Add(Me.FileMenu)
        Me.FileMenuOpenItem.Text = "Recent &Contacts"
        Me.FileMenuOpenItem.Enabled = False
        Me.FileMenu.MenuItems.Add(Me.FileMenuOpenItem)
        Me.FileMenuSaveItem.Text = "Recent &Businesses"
        Me.FileMenuSaveItem.Enabled = False
        Me.FileMenu.MenuItems.Add(Me.FileMenuSaveItem)
        Me.FileMenu.MenuItems.Add("-")
        Me.FileExitMenuItem.Text = "E&xit"
        Me.FileMenu.MenuItems.Add(Me.FileExitMenuItem)
        Me.AddMenu.Text = "&Add"
        Me.MenuBar.MenuItems.Add(Me.AddMenu)
        Me.AddContactMenuItem.Text = "New &Contact"
        Me.AddMenu.MenuItems.Add(Me.AddContactMenuItem)
        Me.AddMenu.MenuItems.Add("-")
        Me.AddAddressMenuItem.Text = "&Address"
        Me.AddAddressMenuItem.Enabled = False
        Me.AddMenu.MenuItems.Add(Me.AddAddressMenuItem)
        Me.AddPhoneNumberMenuItem.Text = "&Phone Number"
        Me.AddPhoneNumberMenuItem.Enabled = False
        Me.AddMenu.MenuItems.Add(Me.AddPhoneNumberMenuItem)
        Me.AddEmailAddressMenuItem.Text = "&Email Address"
        Me.AddEmailAddressMenuItem.Enabled = False
        Me.AddMenu.MenuItems.Add(Me.AddEmailAddressMenuItem)
        Me.AddNoteMenuItem.Text = "&Note"
        Me.AddNoteMenuItem.Enabled = False
        Me.AddMenu.MenuItems.Add(Me.AddNoteMenuItem)
        Me.RecentMenuItem.Text = "&View"
        Me.MenuBar.MenuItems.Add(Me.RecentMenuItem)
        Me.ViewContactDetailsMenuItem.Text = "Contact &Details"
        Me.ViewContactDetailsMenuItem.Enabled = False
        Me.ViewContactDetailsMenuItem.RadioCheck = True
        Me.RecentMenuItem.MenuItems.Add(Me.ViewContactDetailsMenuItem)
        Me.ViewContactTreeMenuItem.Text = "Contact &Tree"
        Me.ViewContactTreeMenuItem.Enabled = False
        Me.ViewContactTreeMenuItem.RadioCheck = True
        Me.RecentMenuItem.MenuItems.Add(Me.ViewContactTreeMenuItem)
        Me.RecentMenuItem.MenuItems.Add("-")
        Me.ViewAddressMenuItem.Text = "&Address"
        Me.ViewAddressMenuItem.Enabled = False
        Me.ViewAddressMenuItem.RadioCheck = True
        Me.RecentMenuItem.MenuItems.Add(Me.ViewAddressMenuItem)
        Me.ViewInternetMenuItem.Text = "&Internet"
        Me.ViewInternetMenuItem.Enabled = False
        Me.ViewInternetMenuItem.RadioCheck = True
        Me.RecentMenuItem.MenuItems.Add(Me.ViewInternetMenuItem)
        Me.ViewMiscMenuItem.Text = "&Misc"
        Me.ViewMiscMenuItem.Enabled = False
        Me.ViewMiscMenuItem.RadioCheck = True
        Me.RecentMenuItem.MenuItems.Add(Me.ViewMiscMenuItem)
        Me.ViewImageMenuItem.Text = "I&mage"
        Me.ViewImageMenuItem.Enabled = False
        Me.ViewImageMenuItem.RadioCheck = True
        Me.RecentMenuItem.MenuItems.Add(Me.ViewImageMenuItem)
        Me.ViewNotesMenuItem.Text = "&Notes"
        Me.ViewNotesMenuItem.Enabled = False
        Me.ViewNotesMenuItem.RadioCheck = True
        Me.RecentMenuItem.MenuItems.Add(Me.ViewNotesMenuItem)
        Me.ViewMenuItem.Text = "&Summary"
        Me.ViewMenuItem.Enabled = False
        Me.ViewMenuItem.RadioCheck = True
        Me.RecentMenuItem.MenuItems.Add(Me.ViewMenuItem)
        Me.PrintMenu.Text = "&Print"
        Me.MenuBar.MenuItems.Add(Me.PrintMenu)
        Me.PrintContactsReportMenuItem.Text = "Contacts &Report"
        Me.PrintMenu.MenuItems.Add(Me.PrintContactsReportMenuItem)
        Me.PrintContactImageMenuItem.Text = "Contact &Image"
        Me.PrintContactImageMenuItem.Enabled = False
        Me.PrintMenu.MenuItems.Add(Me.PrintContactImageMenuItem)
        Me.PrintContactSummaryMenuItem.Text = "Contact &Summary"
        Me.PrintContactSummaryMenuItem.Enabled = False
        Me.PrintMenu.MenuItems.Add(Me.PrintContactSummaryMenuItem)
        Me.mnuMainMenuHelp.Text = "&Help"
        Me.MenuBar.MenuItems.Add(Me.mnuMainMenuHelp)
        Me.mnuMainHelpUserManual.Text = "&User Manual"
        Me.mnuMainMenuHelp.MenuItems.Add(Me.mnuMainHelpUserManual)
        Me.mnuMainHelpAboutUpdateProduct.Text = "Check for &Updates"
        Me.mnuMainMenuHelp.MenuItems.Add(Me.mnuMainHelpAboutUpdateProduct)
        Me.mnuMainMenuHelp.MenuItems.Add("-")
        Me.mnuMainMenuHelpAbout.Text = "&About"
        Me.mnuMainMenuHelp.MenuItems.Add(Me.mnuMainMenuHelpAbout)
        Me.MainMenuItem.Text = "&Development"
        Me.MenuBar.MenuItems.Add(Me.MainMenuItem)
        Me.MenuItemSecond.Text = "&Generate Error"
        Me.MainMenuItem.MenuItems.Add(Me.MenuItemSecond)
        Me.SearchTabPage.Name = "SearchTabPage"
        Me.SearchTabPage.Text = "Search"
        Me.MainTabs.TabPages.Add(Me.SearchTabPage)
        Me.GeneralPage.Name = "GeneralPage"
        Me.GeneralPage.Text = "Contacts"
        Me.MainTabs.TabPages.Add(Me.GeneralPage)
        Me.HelpTabPage.Name = "HelpTabPage"
        Me.HelpTabPage.Text = "Reports"
        Me.MainTabs.TabPages.Add(Me.HelpTabPage)
        Me.ResultsTabPage.Name = "ResultsTabPage"
        Me.ResultsTabPage.Text = "Schedule"
        Me.MainTabs.TabPages.Add(Me.ResultsTabPage)
        Me.RecipientsTab.Name = "RecipientsTab"
        Me.RecipientsTab.Text = "Email"
        Me.MainTabs.TabPages.Add(Me.RecipientsTab)
        Me.LogTabPage.Name = "LogTabPage"
        Me.LogTabPage.Text = "Options"
        Me.MainTabs.TabPages.Add(Me.LogTabPage)
        Me.SubTabs.Name = "SubTabs"
        Me.SubTabs.Location = New System.Drawing.Point(0, 0)
        Me.SubTabs.Size = New System.Drawing.Size(984, 608)
        Me.SearchTabPage.Controls.Add(Me.SubTabs)
        Me.SettingsTab.Name = "SettingsTab"
        Me.SettingsTab.Text = "Contacts"
        Me.SubTabs.TabPages.Add(Me.SettingsTab)
        Me.AboutTab.Name = "AboutTab"
        Me.AboutTab.Text = "Businesses"
        Me.SubTabs.TabPages.Add(Me.AboutTab)
        Me.SettingsTab2.Name = "SettingsTab2"
        Me.SettingsTab2.Text = "Notes"
        Me.SubTabs.TabPages.Add(Me.SettingsTab2)
        Me.DetailsTabPage.Name = "DetailsTabPage"
        Me.DetailsTabPage.Text = "Web Pages"
        Me.SubTabs.TabPages.Add(Me.DetailsTabPage)
        Me.SiteSelector.Name = "SiteSelector"
        Me.SiteSelector.Location = New System.Drawing.Point(8, 8)
        Me.SiteSelector.Size = New System.Drawing.Size(150, 21)
        Me.SiteSelector.Items.AddRange(New Object() {"Last Name", "First Name", "Phone Number", "Email Address", "Contact Group", "Contact Sub-Group"})
        Me.SiteSelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SettingsTab.Controls.Add(Me.SiteSelector)
        Me.UrlInput.Name = "UrlInput"
        Me.UrlInput.Location = New System.Drawing.Point(166, 8)
        Me.UrlInput.Size = New System.Drawing.Size(300, 20)
        Me.SettingsTab.Controls.Add(Me.UrlInput)
        Me.AddContactButton.Name = "AddContactButton"
        Me.AddContactButton.Text = "Add Contact"
        Me.AddContactButton.Location = New System.Drawing.Point(474, 6)
        Me.AddContactButton.Size = New System.Drawing.Size(110, 24)
        Me.AddContactButton.BackColor = System.Drawing.Color.Silver
        Me.SettingsTab.Controls.Add(Me.AddContactButton)
        Me.SearchContactsGrid.Name = "SearchContactsGrid"
        Me.SearchContactsGrid.Location = New System.Drawing.Point(8, 38)
        Me.SearchContactsGrid.Size = New System.Drawing.Size(960, 540)
        Me.SettingsTab.Controls.Add(Me.SearchContactsGrid)
        Me.CategoryBox.Name = "CategoryBox"
        Me.CategoryBox.Location = New System.Drawing.Point(8, 8)
        Me.CategoryBox.Size = New System.Drawing.Size(150, 21)
        Me.CategoryBox.Items.AddRange(New Object() {"Business Name", "Phone Number", "Email Address", "Contact Group", "Contact Sub-Group"})
        Me.CategoryBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AboutTab.Controls.Add(Me.CategoryBox)
        Me.NameInput.Name = "NameInput"
        Me.NameInput.Location = New System.Drawing.Point(166, 8)
        Me.NameInput.Size = New System.Drawing.Size(300, 20)
        Me.AboutTab.Controls.Add(Me.NameInput)
        Me.AddBusinessButton.Name = "AddBusinessButton"
        Me.AddBusinessButton.Text = "Add Business"
        Me.AddBusinessButton.Location = New System.Drawing.Point(474, 6)
        Me.AddBusinessButton.Size = New System.Drawing.Size(110, 24)
        Me.AddBusinessButton.BackColor = System.Drawing.Color.Silver
        Me.AboutTab.Controls.Add(Me.AddBusinessButton)
        Me.SearchBusinessesGrid.Name = "SearchBusinessesGrid"
        Me.SearchBusinessesGrid.Location = New System.Drawing.Point(8, 38)
        Me.SearchBusinessesGrid.Size = New System.Drawing.Size(960, 540)
        Me.AboutTab.Controls.Add(Me.SearchBusinessesGrid)
        Me.ZoomCombo.Name = "ZoomCombo"
        Me.ZoomCombo.Location = New System.Drawing.Point(8, 8)
        Me.ZoomCombo.Size = New System.Drawing.Size(150, 21)
        Me.ZoomCombo.Items.AddRange(New Object() {"Text in Note", "Contact Name"})
        Me.ZoomCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SettingsTab2.Controls.Add(Me.ZoomCombo)
        Me.SearchTextBox4.Name = "SearchTextBox4"
        Me.SearchTextBox4.Location = New System.Drawing.Point(166, 8)
        Me.SearchTextBox4.Size = New System.Drawing.Size(300, 20)
        Me.SettingsTab2.Controls.Add(Me.SearchTextBox4)
        Me.NotesGrid2.Name = "NotesGrid2"
        Me.NotesGrid2.Location = New System.Drawing.Point(8, 38)
        Me.NotesGrid2.Size = New System.Drawing.Size(560, 540)
        Me.SettingsTab2.Controls.Add(Me.NotesGrid2)
        Me.SearchGroupBox.Name = "SearchGroupBox"
        Me.SearchGroupBox.Text = "Note"
        Me.SearchGroupBox.Location = New System.Drawing.Point(576, 32)
        Me.SearchGroupBox.Size = New System.Drawing.Size(392, 546)
        Me.SettingsTab2.Controls.Add(Me.SearchGroupBox)
        Me.TitleTextBox2.Name = "TitleTextBox2"
        Me.TitleTextBox2.Location = New System.Drawing.Point(8, 20)
        Me.TitleTextBox2.Size = New System.Drawing.Size(376, 450)
        Me.TitleTextBox2.Multiline = True
        Me.TitleTextBox2.ReadOnly = True
        Me.SearchGroupBox.Controls.Add(Me.TitleTextBox2)
        Me.SearchLabel2.Name = "SearchLabel2"
        Me.SearchLabel2.Location = New System.Drawing.Point(8, 476)
        Me.SearchLabel2.Size = New System.Drawing.Size(376, 18)
        Me.SearchLabel2.Visible = False
        Me.SearchGroupBox.Controls.Add(Me.SearchLabel2)
        Me.SearchButton2.Name = "SearchButton2"
        Me.SearchButton2.Text = "Find Next"
        Me.SearchButton2.Location = New System.Drawing.Point(8, 500)
        Me.SearchButton2.Size = New System.Drawing.Size(110, 24)
        Me.SearchButton2.BackColor = System.Drawing.Color.Silver
        Me.SearchButton2.Visible = False
        Me.SearchGroupBox.Controls.Add(Me.SearchButton2)
        Me.LoadNoteContactButton.Name = "LoadNoteContactButton"
        Me.LoadNoteContactButton.Text = "Load Contact"
        Me.LoadNoteContactButton.Location = New System.Drawing.Point(126, 500)
        Me.LoadNoteContactButton.Size = New System.Drawing.Size(110, 24)
        Me.LoadNoteContactButton.BackColor = System.Drawing.Color.Silver
        Me.LoadNoteContactButton.Visible = False
        Me.SearchGroupBox.Controls.Add(Me.LoadNoteContactButton)
        Me.SortOrderCombo.Name = "SortOrderCombo"
        Me.SortOrderCombo.Location = New System.Drawing.Point(8, 8)
        Me.SortOrderCombo.Size = New System.Drawing.Size(150, 21)
        Me.SortOrderCombo.Items.AddRange(New Object() {"Favorites Title", "In Folder", "Web Address"})
        Me.SortOrderCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DetailsTabPage.Controls.Add(Me.SortOrderCombo)
        Me.SearchTextBox3.Name = "SearchTextBox3"
        Me.SearchTextBox3.Location = New System.Drawing.Point(166, 8)
        Me.SearchTextBox3.Size = New System.Drawing.Size(300, 20)
        Me.DetailsTabPage.Controls.Add(Me.SearchTextBox3)
        Me.OrientationCombo.Name = "OrientationCombo"
        Me.OrientationCombo.Location = New System.Drawing.Point(474, 8)
        Me.OrientationCombo.Size = New System.Drawing.Size(80, 21)
        Me.DetailsTabPage.Controls.Add(Me.OrientationCombo)
        Me.SearchButton.Name = "SearchButton"
        Me.SearchButton.Text = "Refresh Web Addresses"
        Me.SearchButton.Location = New System.Drawing.Point(562, 6)
        Me.SearchButton.Size = New System.Drawing.Size(170, 24)
        Me.SearchButton.BackColor = System.Drawing.Color.Silver
        Me.DetailsTabPage.Controls.Add(Me.SearchButton)
        Me.SearchWebPagesGrid.Name = "SearchWebPagesGrid"
        Me.SearchWebPagesGrid.Location = New System.Drawing.Point(8, 38)
        Me.SearchWebPagesGrid.Size = New System.Drawing.Size(960, 540)
        Me.SearchWebPagesGrid.ContextMenu = Me.ContextMenuWebSearchDataGrid
        Me.DetailsTabPage.Controls.Add(Me.SearchWebPagesGrid)
        Me.mnuContextWebSearchUrlRemove.Text = "Remove Link"
        Me.ContextMenuWebSearchDataGrid.MenuItems.Add(Me.mnuContextWebSearchUrlRemove)
        Me.mnuContextWebSearchUrlCopy.Text = "Copy URL to Clipboard"
        Me.ContextMenuWebSearchDataGrid.MenuItems.Add(Me.mnuContextWebSearchUrlCopy)
        Me.ListTabs.Name = "ListTabs"
        Me.ListTabs.Location = New System.Drawing.Point(0, 0)
        Me.ListTabs.Size = New System.Drawing.Size(984, 608)
        Me.GeneralPage.Controls.Add(Me.ListTabs)
        Me.SitesPage.Name = "SitesPage"
        Me.SitesPage.Text = "Contact"
        Me.ListTabs.TabPages.Add(Me.SitesPage)
        Me.ContactTreeTabPage.Name = "ContactTreeTabPage"
        Me.ContactTreeTabPage.Text = "Contact Tree"
        Me.ListTabs.TabPages.Add(Me.ContactTreeTabPage)
        Me.SiteGroup.Name = "SiteGroup"
        Me.SiteGroup.Text = "Contact"
        Me.SiteGroup.Location = New System.Drawing.Point(4, 0)
        Me.SiteGroup.Size = New System.Drawing.Size(480, 196)
        Me.SitesPage.Controls.Add(Me.SiteGroup)
        Me.FolderBox.Name = "FolderBox"
        Me.FolderBox.Location = New System.Drawing.Point(8, 20)
        Me.FolderBox.Size = New System.Drawing.Size(150, 21)
        Me.FolderBox.Enabled = False
        Me.SiteGroup.Controls.Add(Me.FolderBox)
        Me.DescriptionInput.Name = "DescriptionInput"
        Me.DescriptionInput.Location = New System.Drawing.Point(166, 20)
        Me.DescriptionInput.Size = New System.Drawing.Size(150, 20)
        Me.DescriptionInput.Enabled = False
        Me.SiteGroup.Controls.Add(Me.DescriptionInput)
        Me.FolderInput.Name = "FolderInput"
        Me.FolderInput.Location = New System.Drawing.Point(324, 20)
        Me.FolderInput.Size = New System.Drawing.Size(148, 20)
        Me.FolderInput.Enabled = False
        Me.SiteGroup.Controls.Add(Me.FolderInput)
        Me.FilterTextBox.Name = "FilterTextBox"
        Me.FilterTextBox.Location = New System.Drawing.Point(8, 48)
        Me.FilterTextBox.Size = New System.Drawing.Size(308, 20)
        Me.FilterTextBox.Enabled = False
        Me.SiteGroup.Controls.Add(Me.FilterTextBox)
        Me.LanguageBox.Name = "LanguageBox"
        Me.LanguageBox.Location = New System.Drawing.Point(8, 76)
        Me.LanguageBox.Size = New System.Drawing.Size(150, 21)
        Me.LanguageBox.Enabled = False
        Me.SiteGroup.Controls.Add(Me.LanguageBox)
        Me.ModeBox.Name = "ModeBox"
        Me.ModeBox.Location = New System.Drawing.Point(166, 76)
        Me.ModeBox.Size = New System.Drawing.Size(150, 21)
        Me.ModeBox.Enabled = False
        Me.SiteGroup.Controls.Add(Me.ModeBox)
        Me.SearchTextBox.Name = "SearchTextBox"
        Me.SearchTextBox.Location = New System.Drawing.Point(8, 104)
        Me.SearchTextBox.Size = New System.Drawing.Size(308, 20)
        Me.SearchTextBox.Enabled = False
        Me.SiteGroup.Controls.Add(Me.SearchTextBox)
        Me.AddButton2.Name = "AddButton2"
        Me.AddButton2.Text = "Add"
        Me.AddButton2.Location = New System.Drawing.Point(8, 160)
        Me.AddButton2.Size = New System.Drawing.Size(80, 24)
        Me.AddButton2.BackColor = System.Drawing.Color.Silver
        Me.SiteGroup.Controls.Add(Me.AddButton2)
        Me.ContactSaveButton.Name = "ContactSaveButton"
        Me.ContactSaveButton.Text = "Save"
        Me.ContactSaveButton.Location = New System.Drawing.Point(96, 160)
        Me.ContactSaveButton.Size = New System.Drawing.Size(80, 24)
        Me.ContactSaveButton.BackColor = System.Drawing.Color.Silver
        Me.ContactSaveButton.Visible = False
        Me.SiteGroup.Controls.Add(Me.ContactSaveButton)
        Me.ContactCancelButton.Name = "ContactCancelButton"
        Me.ContactCancelButton.Text = "Cancel"
        Me.ContactCancelButton.Location = New System.Drawing.Point(184, 160)
        Me.ContactCancelButton.Size = New System.Drawing.Size(80, 24)
        Me.ContactCancelButton.BackColor = System.Drawing.Color.Silver
        Me.ContactCancelButton.Visible = False
        Me.SiteGroup.Controls.Add(Me.ContactCancelButton)
        Me.ContactRemoveButton.Name = "ContactRemoveButton"
        Me.ContactRemoveButton.Text = "Remove"
        Me.ContactRemoveButton.Location = New System.Drawing.Point(272, 160)
        Me.ContactRemoveButton.Size = New System.Drawing.Size(80, 24)
        Me.ContactRemoveButton.BackColor = System.Drawing.Color.Silver
        Me.ContactRemoveButton.Visible = False
        Me.SiteGroup.Controls.Add(Me.ContactRemoveButton)
        Me.ApplyFilterButton.Name = "ApplyFilterButton"
        Me.ApplyFilterButton.Text = "Email To"
        Me.ApplyFilterButton.Location = New System.Drawing.Point(324, 102)
        Me.ApplyFilterButton.Size = New System.Drawing.Size(80, 24)
        Me.ApplyFilterButton.BackColor = System.Drawing.Color.Silver
        Me.ApplyFilterButton.Visible = False
        Me.SiteGroup.Controls.Add(Me.ApplyFilterButton)
        Me.ContactPhoneNumbersGrid.Name = "ContactPhoneNumbersGrid"
        Me.ContactPhoneNumbersGrid.Location = New System.Drawing.Point(490, 4)
        Me.ContactPhoneNumbersGrid.Size = New System.Drawing.Size(480, 104)
        Me.SitesPage.Controls.Add(Me.ContactPhoneNumbersGrid)
        Me.TextSecond.Name = "TextSecond"
        Me.TextSecond.Location = New System.Drawing.Point(490, 112)
        Me.TextSecond.Size = New System.Drawing.Size(150, 20)
        Me.TextSecond.Enabled = False
        Me.SitesPage.Controls.Add(Me.TextSecond)
        Me.PathInput.Name = "PathInput"
        Me.PathInput.Location = New System.Drawing.Point(648, 112)
        Me.PathInput.Size = New System.Drawing.Size(60, 20)
        Me.PathInput.Enabled = False
        Me.SitesPage.Controls.Add(Me.PathInput)
        Me.ComboFourth.Name = "ComboFourth"
        Me.ComboFourth.Location = New System.Drawing.Point(716, 112)
        Me.ComboFourth.Size = New System.Drawing.Size(150, 21)
        Me.ComboFourth.Enabled = False
        Me.SitesPage.Controls.Add(Me.ComboFourth)
        Me.StartDateMaskBox.Name = "StartDateMaskBox"
        Me.StartDateMaskBox.Location = New System.Drawing.Point(490, 138)
        Me.StartDateMaskBox.Size = New System.Drawing.Size(50, 20)
        Me.StartDateMaskBox.Enabled = False
        Me.StartDateMaskBox.Mask = "##:##"
        Me.SitesPage.Controls.Add(Me.StartDateMaskBox)
        Me.EncodingBox.Name = "EncodingBox"
        Me.EncodingBox.Location = New System.Drawing.Point(544, 138)
        Me.EncodingBox.Size = New System.Drawing.Size(50, 21)
        Me.EncodingBox.Enabled = False
        Me.EncodingBox.Items.AddRange(New Object() {"AM", "PM"})
        Me.SitesPage.Controls.Add(Me.EncodingBox)
        Me.EndDateMaskBox.Name = "EndDateMaskBox"
        Me.EndDateMaskBox.Location = New System.Drawing.Point(610, 138)
        Me.EndDateMaskBox.Size = New System.Drawing.Size(50, 20)
        Me.EndDateMaskBox.Enabled = False
        Me.EndDateMaskBox.Mask = "##:##"
        Me.SitesPage.Controls.Add(Me.EndDateMaskBox)
        Me.ProtocolBox.Name = "ProtocolBox"
        Me.ProtocolBox.Location = New System.Drawing.Point(664, 138)
        Me.ProtocolBox.Size = New System.Drawing.Size(50, 21)
        Me.ProtocolBox.Enabled = False
        Me.ProtocolBox.Items.AddRange(New Object() {"AM", "PM"})
        Me.SitesPage.Controls.Add(Me.ProtocolBox)
        Me.btnCallTimerStartStop.Name = "btnCallTimerStartStop"
        Me.btnCallTimerStartStop.Text = "Start Timer"
        Me.btnCallTimerStartStop.Location = New System.Drawing.Point(730, 136)
        Me.btnCallTimerStartStop.Size = New System.Drawing.Size(100, 24)
        Me.btnCallTimerStartStop.BackColor = System.Drawing.Color.Silver
        Me.btnCallTimerStartStop.Tag = "Starts the duration timer to track the length of a conversation"
        Me.SitesPage.Controls.Add(Me.btnCallTimerStartStop)
        Me.FirstButton.Name = "FirstButton"
        Me.FirstButton.Text = "Add"
        Me.FirstButton.Location = New System.Drawing.Point(490, 166)
        Me.FirstButton.Size = New System.Drawing.Size(60, 24)
        Me.FirstButton.BackColor = System.Drawing.Color.Silver
        Me.FirstButton.Visible = False
        Me.SitesPage.Controls.Add(Me.FirstButton)
        Me.PhoneNumberSaveButton.Name = "PhoneNumberSaveButton"
        Me.PhoneNumberSaveButton.Text = "Save"
        Me.PhoneNumberSaveButton.Location = New System.Drawing.Point(554, 166)
        Me.PhoneNumberSaveButton.Size = New System.Drawing.Size(60, 24)
        Me.PhoneNumberSaveButton.BackColor = System.Drawing.Color.Silver
        Me.PhoneNumberSaveButton.Visible = False
        Me.SitesPage.Controls.Add(Me.PhoneNumberSaveButton)
        Me.PhoneNumberCancelButton.Name = "PhoneNumberCancelButton"
        Me.PhoneNumberCancelButton.Text = "Cancel"
        Me.PhoneNumberCancelButton.Location = New System.Drawing.Point(618, 166)
        Me.PhoneNumberCancelButton.Size = New System.Drawing.Size(60, 24)
        Me.PhoneNumberCancelButton.BackColor = System.Drawing.Color.Silver
        Me.PhoneNumberCancelButton.Visible = False
        Me.SitesPage.Controls.Add(Me.PhoneNumberCancelButton)
        Me.SaveButton2.Name = "SaveButton2"
        Me.SaveButton2.Text = "Remove"
        Me.SaveButton2.Location = New System.Drawing.Point(682, 166)
        Me.SaveButton2.Size = New System.Drawing.Size(60, 24)
        Me.SaveButton2.BackColor = System.Drawing.Color.Silver
        Me.SaveButton2.Visible = False
        Me.SitesPage.Controls.Add(Me.SaveButton2)
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.Text = "Set as Default"
        Me.DeleteButton.Location = New System.Drawing.Point(746, 166)
        Me.DeleteButton.Size = New System.Drawing.Size(100, 24)
        Me.DeleteButton.BackColor = System.Drawing.Color.Silver
        Me.DeleteButton.Visible = False
        Me.SitesPage.Controls.Add(Me.DeleteButton)
        Me.ButtonEighth.Name = "ButtonEighth"
        Me.ButtonEighth.Text = "Relate to Address"
        Me.ButtonEighth.Location = New System.Drawing.Point(850, 166)
        Me.ButtonEighth.Size = New System.Drawing.Size(120, 24)
        Me.ButtonEighth.BackColor = System.Drawing.Color.Silver
        Me.ButtonEighth.Visible = False
        Me.SitesPage.Controls.Add(Me.ButtonEighth)
        Me.NotesTabControl.Name = "NotesTabControl"
        Me.NotesTabControl.Location = New System.Drawing.Point(4, 200)
        Me.NotesTabControl.Size = New System.Drawing.Size(968, 378)
        Me.SitesPage.Controls.Add(Me.NotesTabControl)
        Me.AddressTabPage.Name = "AddressTabPage"
        Me.AddressTabPage.Text = "Address"
        Me.NotesTabControl.TabPages.Add(Me.AddressTabPage)
        Me.InternetTabPage.Name = "InternetTabPage"
        Me.InternetTabPage.Text = "Internet"
        Me.NotesTabControl.TabPages.Add(Me.InternetTabPage)
        Me.AdvancedPage.Name = "AdvancedPage"
        Me.AdvancedPage.Text = "Misc"
        Me.NotesTabControl.TabPages.Add(Me.AdvancedPage)
        Me.TabPgPicture.Name = "TabPgPicture"
        Me.TabPgPicture.Text = "Image"
        Me.NotesTabControl.TabPages.Add(Me.TabPgPicture)
        Me.NotesTabPage.Name = "NotesTabPage"
        Me.NotesTabPage.Text = "Notes"
        Me.NotesTabControl.TabPages.Add(Me.NotesTabPage)
        Me.SecondTabPage.Name = "SecondTabPage"
        Me.SecondTabPage.Text = "Summary"
        Me.NotesTabControl.TabPages.Add(Me.SecondTabPage)
        Me.DetailsGroupBox.Name = "DetailsGroupBox"
        Me.DetailsGroupBox.Text = "Address"
        Me.DetailsGroupBox.Location = New System.Drawing.Point(4, 4)
        Me.DetailsGroupBox.Size = New System.Drawing.Size(600, 344)
        Me.AddressTabPage.Controls.Add(Me.DetailsGroupBox)
        Me.PromptTextBox.Name = "PromptTextBox"
        Me.PromptTextBox.Location = New System.Drawing.Point(8, 20)
        Me.PromptTextBox.Size = New System.Drawing.Size(188, 20)
        Me.PromptTextBox.Enabled = False
        Me.DetailsGroupBox.Controls.Add(Me.PromptTextBox)
        Me.CaptionTextBox.Name = "CaptionTextBox"
        Me.CaptionTextBox.Location = New System.Drawing.Point(204, 20)
        Me.CaptionTextBox.Size = New System.Drawing.Size(188, 20)
        Me.CaptionTextBox.Enabled = False
        Me.DetailsGroupBox.Controls.Add(Me.CaptionTextBox)
        Me.NoteTextBox.Name = "NoteTextBox"
        Me.NoteTextBox.Location = New System.Drawing.Point(400, 20)
        Me.NoteTextBox.Size = New System.Drawing.Size(188, 20)
        Me.NoteTextBox.Enabled = False
        Me.DetailsGroupBox.Controls.Add(Me.NoteTextBox)
        Me.FooterTextBox.Name = "FooterTextBox"
        Me.FooterTextBox.Location = New System.Drawing.Point(8, 48)
        Me.FooterTextBox.Size = New System.Drawing.Size(188, 20)
        Me.FooterTextBox.Enabled = False
        Me.DetailsGroupBox.Controls.Add(Me.FooterTextBox)
        Me.MainTextBox.Name = "MainTextBox"
        Me.MainTextBox.Location = New System.Drawing.Point(204, 48)
        Me.MainTextBox.Size = New System.Drawing.Size(188, 20)
        Me.MainTextBox.Enabled = False
        Me.DetailsGroupBox.Controls.Add(Me.MainTextBox)
        Me.QuaternaryComboBox.Name = "QuaternaryComboBox"
        Me.QuaternaryComboBox.Location = New System.Drawing.Point(400, 48)
        Me.QuaternaryComboBox.Size = New System.Drawing.Size(188, 21)
        Me.QuaternaryComboBox.Enabled = False
        Me.DetailsGroupBox.Controls.Add(Me.QuaternaryComboBox)
        Me.TertiaryComboBox.Name = "TertiaryComboBox"
        Me.TertiaryComboBox.Location = New System.Drawing.Point(8, 76)
        Me.TertiaryComboBox.Size = New System.Drawing.Size(188, 21)
        Me.TertiaryComboBox.Enabled = False
        Me.DetailsGroupBox.Controls.Add(Me.TertiaryComboBox)
        Me.SecondaryComboBox.Name = "SecondaryComboBox"
        Me.SecondaryComboBox.Location = New System.Drawing.Point(204, 76)
        Me.SecondaryComboBox.Size = New System.Drawing.Size(188, 21)
        Me.SecondaryComboBox.Enabled = False
        Me.DetailsGroupBox.Controls.Add(Me.SecondaryComboBox)
        Me.MainComboBox.Name = "MainComboBox"
        Me.MainComboBox.Location = New System.Drawing.Point(400, 76)
        Me.MainComboBox.Size = New System.Drawing.Size(188, 21)
        Me.MainComboBox.Enabled = False
        Me.DetailsGroupBox.Controls.Add(Me.MainComboBox)
        Me.TimeoutBox.Name = "TimeoutBox"
        Me.TimeoutBox.Location = New System.Drawing.Point(8, 104)
        Me.TimeoutBox.Size = New System.Drawing.Size(188, 21)
        Me.TimeoutBox.Enabled = False
        Me.DetailsGroupBox.Controls.Add(Me.TimeoutBox)
        Me.UserInput.Name = "UserInput"
        Me.UserInput.Location = New System.Drawing.Point(204, 104)
        Me.UserInput.Size = New System.Drawing.Size(188, 20)
        Me.UserInput.Enabled = False
        Me.DetailsGroupBox.Controls.Add(Me.UserInput)
        Me.ComboFirst.Name = "ComboFirst"
        Me.ComboFirst.Location = New System.Drawing.Point(400, 104)
        Me.ComboFirst.Size = New System.Drawing.Size(188, 21)
        Me.ComboFirst.Enabled = False
        Me.DetailsGroupBox.Controls.Add(Me.ComboFirst)
        Me.FooterTextBox2.Name = "FooterTextBox2"
        Me.FooterTextBox2.Location = New System.Drawing.Point(8, 132)
        Me.FooterTextBox2.Size = New System.Drawing.Size(188, 20)
        Me.FooterTextBox2.Enabled = False
        Me.DetailsGroupBox.Controls.Add(Me.FooterTextBox2)
        Me.MailingAddressCheckBox.Name = "MailingAddressCheckBox"
        Me.MailingAddressCheckBox.Text = "Mailing Address"
        Me.MailingAddressCheckBox.Location = New System.Drawing.Point(204, 132)
        Me.MailingAddressCheckBox.Size = New System.Drawing.Size(188, 20)
        Me.MailingAddressCheckBox.Enabled = False
        Me.DetailsGroupBox.Controls.Add(Me.MailingAddressCheckBox)
        Me.AddressNotesTextBox.Name = "AddressNotesTextBox"
        Me.AddressNotesTextBox.Location = New System.Drawing.Point(8, 160)
        Me.AddressNotesTextBox.Size = New System.Drawing.Size(580, 100)
        Me.AddressNotesTextBox.Enabled = False
        Me.AddressNotesTextBox.Multiline = True
        Me.DetailsGroupBox.Controls.Add(Me.AddressNotesTextBox)
        Me.AddressAddButton.Name = "AddressAddButton"
        Me.AddressAddButton.Text = "Add"
        Me.AddressAddButton.Location = New System.Drawing.Point(8, 306)
        Me.AddressAddButton.Size = New System.Drawing.Size(80, 24)
        Me.AddressAddButton.BackColor = System.Drawing.Color.Silver
        Me.AddressAddButton.Visible = False
        Me.DetailsGroupBox.Controls.Add(Me.AddressAddButton)
        Me.AddressSaveButton.Name = "AddressSaveButton"
        Me.AddressSaveButton.Text = "Save"
        Me.AddressSaveButton.Location = New System.Drawing.Point(96, 306)
        Me.AddressSaveButton.Size = New System.Drawing.Size(80, 24)
        Me.AddressSaveButton.BackColor = System.Drawing.Color.Silver
        Me.AddressSaveButton.Visible = False
        Me.DetailsGroupBox.Controls.Add(Me.AddressSaveButton)
        Me.AddressCancelButton.Name = "AddressCancelButton"
        Me.AddressCancelButton.Text = "Cancel"
        Me.AddressCancelButton.Location = New System.Drawing.Point(184, 306)
        Me.AddressCancelButton.Size = New System.Drawing.Size(80, 24)
        Me.AddressCancelButton.BackColor = System.Drawing.Color.Silver
        Me.AddressCancelButton.Visible = False
        Me.DetailsGroupBox.Controls.Add(Me.AddressCancelButton)
        Me.AddressRemoveButton.Name = "AddressRemoveButton"
        Me.AddressRemoveButton.Text = "Remove"
        Me.AddressRemoveButton.Location = New System.Drawing.Point(272, 306)
        Me.AddressRemoveButton.Size = New System.Drawing.Size(80, 24)
        Me.AddressRemoveButton.BackColor = System.Drawing.Color.Silver
        Me.AddressRemoveButton.Visible = False
        Me.DetailsGroupBox.Controls.Add(Me.AddressRemoveButton)
        Me.AddressSetDefaultButton.Name = "AddressSetDefaultButton"
        Me.AddressSetDefaultButton.Text = "Set as Default"
        Me.AddressSetDefaultButton.Location = New System.Drawing.Point(360, 306)
        Me.AddressSetDefaultButton.Size = New System.Drawing.Size(100, 24)
        Me.AddressSetDefaultButton.BackColor = System.Drawing.Color.Silver
        Me.AddressSetDefaultButton.Visible = False
        Me.DetailsGroupBox.Controls.Add(Me.AddressSetDefaultButton)
        Me.btnAddressPickAddress.Name = "btnAddressPickAddress"
        Me.btnAddressPickAddress.Text = "Pick Address"
        Me.btnAddressPickAddress.Location = New System.Drawing.Point(468, 306)
        Me.btnAddressPickAddress.Size = New System.Drawing.Size(100, 24)
        Me.btnAddressPickAddress.BackColor = System.Drawing.Color.Silver
        Me.DetailsGroupBox.Controls.Add(Me.btnAddressPickAddress)
        Me.PhoneNumberGrid.Name = "PhoneNumberGrid"
        Me.PhoneNumberGrid.Location = New System.Drawing.Point(610, 4)
        Me.PhoneNumberGrid.Size = New System.Drawing.Size(344, 344)
        Me.AddressTabPage.Controls.Add(Me.PhoneNumberGrid)
        Me.PrimaryGroupBox.Name = "PrimaryGroupBox"
        Me.PrimaryGroupBox.Text = "Email"
        Me.PrimaryGroupBox.Location = New System.Drawing.Point(4, 4)
        Me.PrimaryGroupBox.Size = New System.Drawing.Size(470, 344)
        Me.InternetTabPage.Controls.Add(Me.PrimaryGroupBox)
        Me.DbGrdEmailAddresses.Name = "DbGrdEmailAddresses"
        Me.DbGrdEmailAddresses.Location = New System.Drawing.Point(8, 20)
        Me.DbGrdEmailAddresses.Size = New System.Drawing.Size(454, 200)
        Me.PrimaryGroupBox.Controls.Add(Me.DbGrdEmailAddresses)
        Me.SearchTextBox2.Name = "SearchTextBox2"
        Me.SearchTextBox2.Location = New System.Drawing.Point(8, 228)
        Me.SearchTextBox2.Size = New System.Drawing.Size(280, 20)
        Me.SearchTextBox2.Enabled = False
        Me.PrimaryGroupBox.Controls.Add(Me.SearchTextBox2)
        Me.ComboThird.Name = "ComboThird"
        Me.ComboThird.Location = New System.Drawing.Point(296, 228)
        Me.ComboThird.Size = New System.Drawing.Size(166, 21)
        Me.ComboThird.Enabled = False
        Me.PrimaryGroupBox.Controls.Add(Me.ComboThird)
        Me.Button4.Name = "Button4"
        Me.Button4.Text = "Add"
        Me.Button4.Location = New System.Drawing.Point(8, 306)
        Me.Button4.Size = New System.Drawing.Size(60, 24)
        Me.Button4.BackColor = System.Drawing.Color.Silver
        Me.PrimaryGroupBox.Controls.Add(Me.Button4)
        Me.CommandButton57.Name = "CommandButton57"
        Me.CommandButton57.Text = "Save"
        Me.CommandButton57.Location = New System.Drawing.Point(72, 306)
        Me.CommandButton57.Size = New System.Drawing.Size(60, 24)
        Me.CommandButton57.BackColor = System.Drawing.Color.Silver
        Me.CommandButton57.Visible = False
        Me.PrimaryGroupBox.Controls.Add(Me.CommandButton57)
        Me.CommandButton56.Name = "CommandButton56"
        Me.CommandButton56.Text = "Cancel"
        Me.CommandButton56.Location = New System.Drawing.Point(136, 306)
        Me.CommandButton56.Size = New System.Drawing.Size(60, 24)
        Me.CommandButton56.BackColor = System.Drawing.Color.Silver
        Me.CommandButton56.Visible = False
        Me.PrimaryGroupBox.Controls.Add(Me.CommandButton56)
        Me.CommandButton59.Name = "CommandButton59"
        Me.CommandButton59.Text = "Remove"
        Me.CommandButton59.Location = New System.Drawing.Point(200, 306)
        Me.CommandButton59.Size = New System.Drawing.Size(60, 24)
        Me.CommandButton59.BackColor = System.Drawing.Color.Silver
        Me.CommandButton59.Visible = False
        Me.PrimaryGroupBox.Controls.Add(Me.CommandButton59)
        Me.CommandButton58.Name = "CommandButton58"
        Me.CommandButton58.Text = "Set as Default"
        Me.CommandButton58.Location = New System.Drawing.Point(264, 306)
        Me.CommandButton58.Size = New System.Drawing.Size(100, 24)
        Me.CommandButton58.BackColor = System.Drawing.Color.Silver
        Me.CommandButton58.Visible = False
        Me.PrimaryGroupBox.Controls.Add(Me.CommandButton58)
        Me.CommandButton55.Name = "CommandButton55"
        Me.CommandButton55.Text = "Email To"
        Me.CommandButton55.Location = New System.Drawing.Point(368, 306)
        Me.CommandButton55.Size = New System.Drawing.Size(94, 24)
        Me.CommandButton55.BackColor = System.Drawing.Color.Silver
        Me.CommandButton55.Visible = False
        Me.PrimaryGroupBox.Controls.Add(Me.CommandButton55)
        Me.HeaderGroup.Name = "HeaderGroup"
        Me.HeaderGroup.Text = "Instant Messaging and Web"
        Me.HeaderGroup.Location = New System.Drawing.Point(480, 4)
        Me.HeaderGroup.Size = New System.Drawing.Size(474, 344)
        Me.InternetTabPage.Controls.Add(Me.HeaderGroup)
        Me.StartDateMask.Name = "StartDateMask"
        Me.StartDateMask.Location = New System.Drawing.Point(8, 20)
        Me.StartDateMask.Size = New System.Drawing.Size(120, 20)
        Me.StartDateMask.Enabled = False
        Me.StartDateMask.Mask = "#########"
        Me.HeaderGroup.Controls.Add(Me.StartDateMask)
        Me.HeaderTextBox.Name = "HeaderTextBox"
        Me.HeaderTextBox.Location = New System.Drawing.Point(136, 20)
        Me.HeaderTextBox.Size = New System.Drawing.Size(200, 20)
        Me.HeaderTextBox.Enabled = False
        Me.HeaderGroup.Controls.Add(Me.HeaderTextBox)
        Me.IcqButton.Name = "IcqButton"
        Me.IcqButton.Text = "ICQ"
        Me.IcqButton.Location = New System.Drawing.Point(344, 18)
        Me.IcqButton.Size = New System.Drawing.Size(60, 24)
        Me.IcqButton.BackColor = System.Drawing.Color.Silver
        Me.IcqButton.Visible = False
        Me.HeaderGroup.Controls.Add(Me.IcqButton)
        Me.FilterTextBox4.Name = "FilterTextBox4"
        Me.FilterTextBox4.Location = New System.Drawing.Point(8, 48)
        Me.FilterTextBox4.Size = New System.Drawing.Size(328, 20)
        Me.FilterTextBox4.Enabled = False
        Me.HeaderGroup.Controls.Add(Me.FilterTextBox4)
        Me.MsnButton.Name = "MsnButton"
        Me.MsnButton.Text = "MSN"
        Me.MsnButton.Location = New System.Drawing.Point(344, 46)
        Me.MsnButton.Size = New System.Drawing.Size(60, 24)
        Me.MsnButton.BackColor = System.Drawing.Color.Silver
        Me.MsnButton.Visible = False
        Me.HeaderGroup.Controls.Add(Me.MsnButton)
        Me.txtInternetWebAddress1.Name = "txtInternetWebAddress1"
        Me.txtInternetWebAddress1.Location = New System.Drawing.Point(8, 76)
        Me.txtInternetWebAddress1.Size = New System.Drawing.Size(328, 20)
        Me.txtInternetWebAddress1.Enabled = False
        Me.HeaderGroup.Controls.Add(Me.txtInternetWebAddress1)
        Me.btnInternetWebAddressSurfTo1.Name = "btnInternetWebAddressSurfTo1"
        Me.btnInternetWebAddressSurfTo1.Text = "Go"
        Me.btnInternetWebAddressSurfTo1.Location = New System.Drawing.Point(344, 74)
        Me.btnInternetWebAddressSurfTo1.Size = New System.Drawing.Size(60, 24)
        Me.btnInternetWebAddressSurfTo1.BackColor = System.Drawing.Color.Silver
        Me.btnInternetWebAddressSurfTo1.Visible = False
        Me.HeaderGroup.Controls.Add(Me.btnInternetWebAddressSurfTo1)
        Me.MarginTextBox.Name = "MarginTextBox"
        Me.MarginTextBox.Location = New System.Drawing.Point(8, 104)
        Me.MarginTextBox.Size = New System.Drawing.Size(328, 20)
        Me.MarginTextBox.Enabled = False
        Me.HeaderGroup.Controls.Add(Me.MarginTextBox)
        Me.WebAddress2GoButton.Name = "WebAddress2GoButton"
        Me.WebAddress2GoButton.Text = "Go"
        Me.WebAddress2GoButton.Location = New System.Drawing.Point(344, 102)
        Me.WebAddress2GoButton.Size = New System.Drawing.Size(60, 24)
        Me.WebAddress2GoButton.BackColor = System.Drawing.Color.Silver
        Me.WebAddress2GoButton.Visible = False
        Me.HeaderGroup.Controls.Add(Me.WebAddress2GoButton)
        Me.TextFirst.Name = "TextFirst"
        Me.TextFirst.Location = New System.Drawing.Point(8, 132)
        Me.TextFirst.Size = New System.Drawing.Size(150, 20)
        Me.TextFirst.Enabled = False
        Me.HeaderGroup.Controls.Add(Me.TextFirst)
        Me.EndDateMask.Name = "EndDateMask"
        Me.EndDateMask.Location = New System.Drawing.Point(166, 132)
        Me.EndDateMask.Size = New System.Drawing.Size(60, 20)
        Me.EndDateMask.Enabled = False
        Me.EndDateMask.Mask = "#####"
        Me.HeaderGroup.Controls.Add(Me.EndDateMask)
        Me.ComboSecond.Name = "ComboSecond"
        Me.ComboSecond.Location = New System.Drawing.Point(234, 132)
        Me.ComboSecond.Size = New System.Drawing.Size(170, 21)
        Me.ComboSecond.Enabled = False
        Me.HeaderGroup.Controls.Add(Me.ComboSecond)
        Me.btnInternetIPAddressPing.Name = "btnInternetIPAddressPing"
        Me.btnInternetIPAddressPing.Text = "Ping"
        Me.btnInternetIPAddressPing.Location = New System.Drawing.Point(8, 160)
        Me.btnInternetIPAddressPing.Size = New System.Drawing.Size(60, 24)
        Me.btnInternetIPAddressPing.BackColor = System.Drawing.Color.Silver
        Me.HeaderGroup.Controls.Add(Me.btnInternetIPAddressPing)
        Me.IPAddressCopy.Name = "IPAddressCopy"
        Me.IPAddressCopy.Text = "Copy"
        Me.IPAddressCopy.Location = New System.Drawing.Point(72, 160)
        Me.IPAddressCopy.Size = New System.Drawing.Size(60, 24)
        Me.IPAddressCopy.BackColor = System.Drawing.Color.Silver
        Me.HeaderGroup.Controls.Add(Me.IPAddressCopy)
        Me.IPAddressMap.Name = "IPAddressMap"
        Me.IPAddressMap.Text = "Map"
        Me.IPAddressMap.Location = New System.Drawing.Point(136, 160)
        Me.IPAddressMap.Size = New System.Drawing.Size(60, 24)
        Me.IPAddressMap.BackColor = System.Drawing.Color.Silver
        Me.HeaderGroup.Controls.Add(Me.IPAddressMap)
        Me.IpAddressButton.Name = "IpAddressButton"
        Me.IpAddressButton.Text = "IP"
        Me.IpAddressButton.Location = New System.Drawing.Point(200, 160)
        Me.IpAddressButton.Size = New System.Drawing.Size(60, 24)
        Me.IpAddressButton.BackColor = System.Drawing.Color.Silver
        Me.IpAddressButton.Visible = False
        Me.HeaderGroup.Controls.Add(Me.IpAddressButton)
        Me.InternetSaveButton.Name = "InternetSaveButton"
        Me.InternetSaveButton.Text = "Save"
        Me.InternetSaveButton.Location = New System.Drawing.Point(8, 306)
        Me.InternetSaveButton.Size = New System.Drawing.Size(80, 24)
        Me.InternetSaveButton.BackColor = System.Drawing.Color.Silver
        Me.InternetSaveButton.Visible = False
        Me.HeaderGroup.Controls.Add(Me.InternetSaveButton)
        Me.InternetCancelButton.Name = "InternetCancelButton"
        Me.InternetCancelButton.Text = "Cancel"
        Me.InternetCancelButton.Location = New System.Drawing.Point(96, 306)
        Me.InternetCancelButton.Size = New System.Drawing.Size(80, 24)
        Me.InternetCancelButton.BackColor = System.Drawing.Color.Silver
        Me.InternetCancelButton.Visible = False
        Me.HeaderGroup.Controls.Add(Me.InternetCancelButton)
        Me.GrpProfile.Name = "GrpProfile"
        Me.GrpProfile.Text = "Profile"
        Me.GrpProfile.Location = New System.Drawing.Point(4, 4)
        Me.GrpProfile.Size = New System.Drawing.Size(700, 344)
        Me.AdvancedPage.Controls.Add(Me.GrpProfile)
        Me.txtProfilePseudonym.Name = "txtProfilePseudonym"
        Me.txtProfilePseudonym.Location = New System.Drawing.Point(8, 20)
        Me.txtProfilePseudonym.Size = New System.Drawing.Size(188, 20)
        Me.txtProfilePseudonym.Enabled = False
        Me.GrpProfile.Controls.Add(Me.txtProfilePseudonym)
        Me.PathTextBox.Name = "PathTextBox"
        Me.PathTextBox.Location = New System.Drawing.Point(204, 20)
        Me.PathTextBox.Size = New System.Drawing.Size(188, 20)
        Me.PathTextBox.Enabled = False
        Me.GrpProfile.Controls.Add(Me.PathTextBox)
        Me.mskProfileDOBInception.Name = "mskProfileDOBInception"
        Me.mskProfileDOBInception.Location = New System.Drawing.Point(400, 20)
        Me.mskProfileDOBInception.Size = New System.Drawing.Size(188, 20)
        Me.mskProfileDOBInception.Enabled = False
        Me.mskProfileDOBInception.Mask = "##/##/####"
        Me.GrpProfile.Controls.Add(Me.mskProfileDOBInception)
        Me.AnniversaryMonthComboBox.Name = "AnniversaryMonthComboBox"
        Me.AnniversaryMonthComboBox.Location = New System.Drawing.Point(8, 48)
        Me.AnniversaryMonthComboBox.Size = New System.Drawing.Size(188, 21)
        Me.AnniversaryMonthComboBox.Enabled = False
        Me.AnniversaryMonthComboBox.Items.AddRange(New Object() {"Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"})
        Me.GrpProfile.Controls.Add(Me.AnniversaryMonthComboBox)
        Me.AnniversaryDayNumeric.Name = "AnniversaryDayNumeric"
        Me.AnniversaryDayNumeric.Location = New System.Drawing.Point(204, 48)
        Me.AnniversaryDayNumeric.Size = New System.Drawing.Size(188, 20)
        Me.AnniversaryDayNumeric.Enabled = False
        Me.AnniversaryDayNumeric.Maximum = 31
        Me.GrpProfile.Controls.Add(Me.AnniversaryDayNumeric)
        Me.SelectionComboBox48.Name = "SelectionComboBox48"
        Me.SelectionComboBox48.Location = New System.Drawing.Point(400, 48)
        Me.SelectionComboBox48.Size = New System.Drawing.Size(188, 21)
        Me.SelectionComboBox48.Enabled = False
        Me.GrpProfile.Controls.Add(Me.SelectionComboBox48)
        Me.cboProfileGender.Name = "cboProfileGender"
        Me.cboProfileGender.Location = New System.Drawing.Point(8, 76)
        Me.cboProfileGender.Size = New System.Drawing.Size(188, 21)
        Me.cboProfileGender.Enabled = False
        Me.cboProfileGender.Items.AddRange(New Object() {"Female", "Male"})
        Me.GrpProfile.Controls.Add(Me.cboProfileGender)
        Me.txtProfileHeight.Name = "txtProfileHeight"
        Me.txtProfileHeight.Location = New System.Drawing.Point(204, 76)
        Me.txtProfileHeight.Size = New System.Drawing.Size(188, 20)
        Me.txtProfileHeight.Enabled = False
        Me.GrpProfile.Controls.Add(Me.txtProfileHeight)
        Me.txtProfileWeight.Name = "txtProfileWeight"
        Me.txtProfileWeight.Location = New System.Drawing.Point(400, 76)
        Me.txtProfileWeight.Size = New System.Drawing.Size(188, 20)
        Me.txtProfileWeight.Enabled = False
        Me.GrpProfile.Controls.Add(Me.txtProfileWeight)
        Me.cboProfileEyeColor.Name = "cboProfileEyeColor"
        Me.cboProfileEyeColor.Location = New System.Drawing.Point(8, 104)
        Me.cboProfileEyeColor.Size = New System.Drawing.Size(188, 21)
        Me.cboProfileEyeColor.Enabled = False
        Me.GrpProfile.Controls.Add(Me.cboProfileEyeColor)
        Me.cboProfileHairColor.Name = "cboProfileHairColor"
        Me.cboProfileHairColor.Location = New System.Drawing.Point(204, 104)
        Me.cboProfileHairColor.Size = New System.Drawing.Size(188, 21)
        Me.cboProfileHairColor.Enabled = False
        Me.GrpProfile.Controls.Add(Me.cboProfileHairColor)
        Me.cboProfileEducation.Name = "cboProfileEducation"
        Me.cboProfileEducation.Location = New System.Drawing.Point(400, 104)
        Me.cboProfileEducation.Size = New System.Drawing.Size(188, 21)
        Me.cboProfileEducation.Enabled = False
        Me.GrpProfile.Controls.Add(Me.cboProfileEducation)
        Me.cboProfileMajorInterest.Name = "cboProfileMajorInterest"
        Me.cboProfileMajorInterest.Location = New System.Drawing.Point(8, 132)
        Me.cboProfileMajorInterest.Size = New System.Drawing.Size(188, 21)
        Me.cboProfileMajorInterest.Enabled = False
        Me.GrpProfile.Controls.Add(Me.cboProfileMajorInterest)
        Me.cboProfileFavoriteFood.Name = "cboProfileFavoriteFood"
        Me.cboProfileFavoriteFood.Location = New System.Drawing.Point(204, 132)
        Me.cboProfileFavoriteFood.Size = New System.Drawing.Size(188, 21)
        Me.cboProfileFavoriteFood.Enabled = False
        Me.GrpProfile.Controls.Add(Me.cboProfileFavoriteFood)
        Me.cboProfileProfession.Name = "cboProfileProfession"
        Me.cboProfileProfession.Location = New System.Drawing.Point(400, 132)
        Me.cboProfileProfession.Size = New System.Drawing.Size(188, 21)
        Me.cboProfileProfession.Enabled = False
        Me.GrpProfile.Controls.Add(Me.cboProfileProfession)
        Me.ScaleCombo.Name = "ScaleCombo"
        Me.ScaleCombo.Location = New System.Drawing.Point(8, 160)
        Me.ScaleCombo.Size = New System.Drawing.Size(188, 21)
        Me.ScaleCombo.Enabled = False
        Me.GrpProfile.Controls.Add(Me.ScaleCombo)
        Me.BtnProfileAutoContactID.Name = "BtnProfileAutoContactID"
        Me.BtnProfileAutoContactID.Text = "Generate Contact ID"
        Me.BtnProfileAutoContactID.Location = New System.Drawing.Point(596, 18)
        Me.BtnProfileAutoContactID.Size = New System.Drawing.Size(96, 24)
        Me.BtnProfileAutoContactID.BackColor = System.Drawing.Color.Silver
        Me.GrpProfile.Controls.Add(Me.BtnProfileAutoContactID)
        Me.CommandButton47.Name = "CommandButton47"
        Me.CommandButton47.Text = "Save"
        Me.CommandButton47.Location = New System.Drawing.Point(8, 306)
        Me.CommandButton47.Size = New System.Drawing.Size(80, 24)
        Me.CommandButton47.BackColor = System.Drawing.Color.Silver
        Me.CommandButton47.Visible = False
        Me.GrpProfile.Controls.Add(Me.CommandButton47)
        Me.CommandButton46.Name = "CommandButton46"
        Me.CommandButton46.Text = "Cancel"
        Me.CommandButton46.Location = New System.Drawing.Point(96, 306)
        Me.CommandButton46.Size = New System.Drawing.Size(80, 24)
        Me.CommandButton46.BackColor = System.Drawing.Color.Silver
        Me.CommandButton46.Visible = False
        Me.GrpProfile.Controls.Add(Me.CommandButton46)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Location = New System.Drawing.Point(710, 4)
        Me.Panel2.Size = New System.Drawing.Size(244, 344)
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.AdvancedPage.Controls.Add(Me.Panel2)
        Me.lblStatisticsDateAddedDisplay.Name = "lblStatisticsDateAddedDisplay"
        Me.lblStatisticsDateAddedDisplay.Location = New System.Drawing.Point(8, 8)
        Me.lblStatisticsDateAddedDisplay.Size = New System.Drawing.Size(228, 18)
        Me.Panel2.Controls.Add(Me.lblStatisticsDateAddedDisplay)
        Me.lblStatisticsLastDateAccessedDisplay.Name = "lblStatisticsLastDateAccessedDisplay"
        Me.lblStatisticsLastDateAccessedDisplay.Location = New System.Drawing.Point(8, 32)
        Me.lblStatisticsLastDateAccessedDisplay.Size = New System.Drawing.Size(228, 18)
        Me.Panel2.Controls.Add(Me.lblStatisticsLastDateAccessedDisplay)
        Me.lblStatisticsLastDateModifiedDisplay.Name = "lblStatisticsLastDateModifiedDisplay"
        Me.lblStatisticsLastDateModifiedDisplay.Location = New System.Drawing.Point(8, 56)
        Me.lblStatisticsLastDateModifiedDisplay.Size = New System.Drawing.Size(228, 18)
        Me.Panel2.Controls.Add(Me.lblStatisticsLastDateModifiedDisplay)
        Me.lblStatisticsTimesAccessedDisplay.Name = "lblStatisticsTimesAccessedDisplay"
        Me.lblStatisticsTimesAccessedDisplay.Location = New System.Drawing.Point(8, 80)
        Me.lblStatisticsTimesAccessedDisplay.Size = New System.Drawing.Size(228, 18)
        Me.Panel2.Controls.Add(Me.lblStatisticsTimesAccessedDisplay)
        Me.FooterGroup.Name = "FooterGroup"
        Me.FooterGroup.Text = "Image"
        Me.FooterGroup.Location = New System.Drawing.Point(4, 4)
        Me.FooterGroup.Size = New System.Drawing.Size(950, 344)
        Me.TabPgPicture.Controls.Add(Me.FooterGroup)
        Me.PicContactImage.Name = "PicContactImage"
        Me.PicContactImage.Location = New System.Drawing.Point(8, 20)
        Me.PicContactImage.Size = New System.Drawing.Size(320, 240)
        Me.PicContactImage.ContextMenu = Me.ContextMenuMain
        Me.PicContactImage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicContactImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.FooterGroup.Controls.Add(Me.PicContactImage)
        Me.LblContactImageDisplayTitle.Name = "LblContactImageDisplayTitle"
        Me.LblContactImageDisplayTitle.Location = New System.Drawing.Point(8, 266)
        Me.LblContactImageDisplayTitle.Size = New System.Drawing.Size(320, 18)
        Me.FooterGroup.Controls.Add(Me.LblContactImageDisplayTitle)
        Me.btnContactImageInsert.Name = "btnContactImageInsert"
        Me.btnContactImageInsert.Text = "Select Image"
        Me.btnContactImageInsert.Location = New System.Drawing.Point(340, 20)
        Me.btnContactImageInsert.Size = New System.Drawing.Size(110, 24)
        Me.btnContactImageInsert.BackColor = System.Drawing.Color.Silver
        Me.FooterGroup.Controls.Add(Me.btnContactImageInsert)
        Me.DetailButton.Name = "DetailButton"
        Me.DetailButton.Text = "Paste"
        Me.DetailButton.Location = New System.Drawing.Point(458, 20)
        Me.DetailButton.Size = New System.Drawing.Size(80, 24)
        Me.DetailButton.BackColor = System.Drawing.Color.Silver
        Me.DetailButton.Visible = False
        Me.FooterGroup.Controls.Add(Me.DetailButton)
        Me.BtnContactImageSave.Name = "BtnContactImageSave"
        Me.BtnContactImageSave.Text = "Save"
        Me.BtnContactImageSave.Location = New System.Drawing.Point(340, 50)
        Me.BtnContactImageSave.Size = New System.Drawing.Size(80, 24)
        Me.BtnContactImageSave.BackColor = System.Drawing.Color.Silver
        Me.BtnContactImageSave.Visible = False
        Me.FooterGroup.Controls.Add(Me.BtnContactImageSave)
        Me.BtnContactImageCancel.Name = "BtnContactImageCancel"
        Me.BtnContactImageCancel.Text = "Cancel"
        Me.BtnContactImageCancel.Location = New System.Drawing.Point(428, 50)
        Me.BtnContactImageCancel.Size = New System.Drawing.Size(80, 24)
        Me.BtnContactImageCancel.BackColor = System.Drawing.Color.Silver
        Me.BtnContactImageCancel.Visible = False
        Me.FooterGroup.Controls.Add(Me.BtnContactImageCancel)
        Me.btnContactImageRemove.Name = "btnContactImageRemove"
        Me.btnContactImageRemove.Text = "Remove"
        Me.btnContactImageRemove.Location = New System.Drawing.Point(516, 50)
        Me.btnContactImageRemove.Size = New System.Drawing.Size(80, 24)
        Me.btnContactImageRemove.BackColor = System.Drawing.Color.Silver
        Me.btnContactImageRemove.Visible = False
        Me.FooterGroup.Controls.Add(Me.btnContactImageRemove)
        Me.ButtonSeventh.Name = "ButtonSeventh"
        Me.ButtonSeventh.Text = "Copy"
        Me.ButtonSeventh.Location = New System.Drawing.Point(340, 80)
        Me.ButtonSeventh.Size = New System.Drawing.Size(80, 24)
        Me.ButtonSeventh.BackColor = System.Drawing.Color.Silver
        Me.ButtonSeventh.Visible = False
        Me.FooterGroup.Controls.Add(Me.ButtonSeventh)
        Me.ButtonFifth.Name = "ButtonFifth"
        Me.ButtonFifth.Text = "Zoom"
        Me.ButtonFifth.Location = New System.Drawing.Point(428, 80)
        Me.ButtonFifth.Size = New System.Drawing.Size(80, 24)
        Me.ButtonFifth.BackColor = System.Drawing.Color.Silver
        Me.ButtonFifth.Visible = False
        Me.FooterGroup.Controls.Add(Me.ButtonFifth)
        Me.ImagePrintButton.Name = "ImagePrintButton"
        Me.ImagePrintButton.Text = "Print"
        Me.ImagePrintButton.Location = New System.Drawing.Point(516, 80)
        Me.ImagePrintButton.Size = New System.Drawing.Size(80, 24)
        Me.ImagePrintButton.BackColor = System.Drawing.Color.Silver
        Me.ImagePrintButton.Visible = False
        Me.FooterGroup.Controls.Add(Me.ImagePrintButton)
        Me.ImageOptionsButton.Name = "ImageOptionsButton"
        Me.ImageOptionsButton.Text = "Options"
        Me.ImageOptionsButton.Location = New System.Drawing.Point(604, 80)
        Me.ImageOptionsButton.Size = New System.Drawing.Size(80, 24)
        Me.ImageOptionsButton.BackColor = System.Drawing.Color.Silver
        Me.ImageOptionsButton.Visible = False
        Me.FooterGroup.Controls.Add(Me.ImageOptionsButton)
        Me.cboContactImageSizeAdjust.Name = "cboContactImageSizeAdjust"
        Me.cboContactImageSizeAdjust.Location = New System.Drawing.Point(340, 112)
        Me.cboContactImageSizeAdjust.Size = New System.Drawing.Size(120, 21)
        Me.cboContactImageSizeAdjust.Items.AddRange(New Object() {"Normal", "Stretch", "Center"})
        Me.cboContactImageSizeAdjust.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FooterGroup.Controls.Add(Me.cboContactImageSizeAdjust)
        Me.ChkContactImagePreserveAspectRatio.Name = "ChkContactImagePreserveAspectRatio"
        Me.ChkContactImagePreserveAspectRatio.Text = "Preserve Aspect Ratio"
        Me.ChkContactImagePreserveAspectRatio.Location = New System.Drawing.Point(468, 112)
        Me.ChkContactImagePreserveAspectRatio.Size = New System.Drawing.Size(180, 20)
        Me.FooterGroup.Controls.Add(Me.ChkContactImagePreserveAspectRatio)
        Me.chkContactImageStoreThumbNail.Name = "chkContactImageStoreThumbNail"
        Me.chkContactImageStoreThumbNail.Text = "Store Thumbnail"
        Me.chkContactImageStoreThumbNail.Location = New System.Drawing.Point(340, 140)
        Me.chkContactImageStoreThumbNail.Size = New System.Drawing.Size(150, 20)
        Me.chkContactImageStoreThumbNail.Visible = False
        Me.FooterGroup.Controls.Add(Me.chkContactImageStoreThumbNail)
        Me.chkContactImagePreviewThumbNail.Name = "chkContactImagePreviewThumbNail"
        Me.chkContactImagePreviewThumbNail.Text = "Preview Thumbnail"
        Me.chkContactImagePreviewThumbNail.Location = New System.Drawing.Point(498, 140)
        Me.chkContactImagePreviewThumbNail.Size = New System.Drawing.Size(150, 20)
        Me.chkContactImagePreviewThumbNail.Visible = False
        Me.FooterGroup.Controls.Add(Me.chkContactImagePreviewThumbNail)
        Me.LblContactImageTitle.Name = "LblContactImageTitle"
        Me.LblContactImageTitle.Text = "Image Title"
        Me.LblContactImageTitle.Location = New System.Drawing.Point(340, 170)
        Me.LblContactImageTitle.Size = New System.Drawing.Size(100, 18)
        Me.LblContactImageTitle.Visible = False
        Me.FooterGroup.Controls.Add(Me.LblContactImageTitle)
        Me.txtContactImageTitle.Name = "txtContactImageTitle"
        Me.txtContactImageTitle.Location = New System.Drawing.Point(444, 168)
        Me.txtContactImageTitle.Size = New System.Drawing.Size(300, 20)
        Me.txtContactImageTitle.Visible = False
        Me.FooterGroup.Controls.Add(Me.txtContactImageTitle)
        Me.NoteLabel3.Name = "NoteLabel3"
        Me.NoteLabel3.Text = "File Name"
        Me.NoteLabel3.Location = New System.Drawing.Point(340, 198)
        Me.NoteLabel3.Size = New System.Drawing.Size(100, 18)
        Me.NoteLabel3.Visible = False
        Me.FooterGroup.Controls.Add(Me.NoteLabel3)
        Me.DetailTextBox.Name = "DetailTextBox"
        Me.DetailTextBox.Location = New System.Drawing.Point(444, 196)
        Me.DetailTextBox.Size = New System.Drawing.Size(300, 20)
        Me.DetailTextBox.Visible = False
        Me.FooterGroup.Controls.Add(Me.DetailTextBox)
        Me.NoteCaptionLabel.Name = "NoteCaptionLabel"
        Me.NoteCaptionLabel.Text = "Leave the file name empty to have one made for the pasted picture."
        Me.NoteCaptionLabel.Location = New System.Drawing.Point(340, 222)
        Me.NoteCaptionLabel.Size = New System.Drawing.Size(400, 18)
        Me.NoteCaptionLabel.Visible = False
        Me.FooterGroup.Controls.Add(Me.NoteCaptionLabel)
        Me.MenuItemFirst.Text = "Paste"
        Me.ContextMenuMain.MenuItems.Add(Me.MenuItemFirst)
        Me.MenuItemFourth.Text = "Copy"
        Me.ContextMenuMain.MenuItems.Add(Me.MenuItemFourth)
        Me.OpenFileDialogGraphics.Filter = "Pictures|*.jpg;*.jpeg;*.png;*.gif;*.bmp|All files|*.*"
        Me.SecondaryGroupBox.Name = "SecondaryGroupBox"
        Me.SecondaryGroupBox.Text = "Notes"
        Me.SecondaryGroupBox.Location = New System.Drawing.Point(4, 4)
        Me.SecondaryGroupBox.Size = New System.Drawing.Size(950, 344)
        Me.NotesTabPage.Controls.Add(Me.SecondaryGroupBox)
        Me.DbGrdContactNotes.Name = "DbGrdContactNotes"
        Me.DbGrdContactNotes.Location = New System.Drawing.Point(8, 20)
        Me.DbGrdContactNotes.Size = New System.Drawing.Size(420, 316)
        Me.SecondaryGroupBox.Controls.Add(Me.DbGrdContactNotes)
        Me.txtContactNotesSearchFor.Name = "txtContactNotesSearchFor"
        Me.txtContactNotesSearchFor.Location = New System.Drawing.Point(436, 20)
        Me.txtContactNotesSearchFor.Size = New System.Drawing.Size(300, 20)
        Me.SecondaryGroupBox.Controls.Add(Me.txtContactNotesSearchFor)
        Me.BtnContactNotesFindNextInText.Name = "BtnContactNotesFindNextInText"
        Me.BtnContactNotesFindNextInText.Text = "Find Next"
        Me.BtnContactNotesFindNextInText.Location = New System.Drawing.Point(744, 18)
        Me.BtnContactNotesFindNextInText.Size = New System.Drawing.Size(90, 24)
        Me.BtnContactNotesFindNextInText.BackColor = System.Drawing.Color.Silver
        Me.BtnContactNotesFindNextInText.Visible = False
        Me.SecondaryGroupBox.Controls.Add(Me.BtnContactNotesFindNextInText)
        Me.lblContactNotesDateTimeModified.Name = "lblContactNotesDateTimeModified"
        Me.lblContactNotesDateTimeModified.Location = New System.Drawing.Point(436, 48)
        Me.lblContactNotesDateTimeModified.Size = New System.Drawing.Size(400, 18)
        Me.lblContactNotesDateTimeModified.Visible = False
        Me.SecondaryGroupBox.Controls.Add(Me.lblContactNotesDateTimeModified)
        Me.txtContactNote.Name = "txtContactNote"
        Me.txtContactNote.Location = New System.Drawing.Point(436, 70)
        Me.txtContactNote.Size = New System.Drawing.Size(506, 236)
        Me.txtContactNote.Enabled = False
        Me.txtContactNote.Multiline = True
        Me.txtContactNote.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.SecondaryGroupBox.Controls.Add(Me.txtContactNote)
        Me.CommandButton64.Name = "CommandButton64"
        Me.CommandButton64.Text = "Add"
        Me.CommandButton64.Location = New System.Drawing.Point(436, 312)
        Me.CommandButton64.Size = New System.Drawing.Size(70, 24)
        Me.CommandButton64.BackColor = System.Drawing.Color.Silver
        Me.SecondaryGroupBox.Controls.Add(Me.CommandButton64)
        Me.CommandButton66.Name = "CommandButton66"
        Me.CommandButton66.Text = "Save"
        Me.CommandButton66.Location = New System.Drawing.Point(510, 312)
        Me.CommandButton66.Size = New System.Drawing.Size(70, 24)
        Me.CommandButton66.BackColor = System.Drawing.Color.Silver
        Me.CommandButton66.Visible = False
        Me.SecondaryGroupBox.Controls.Add(Me.CommandButton66)
        Me.CommandButton65.Name = "CommandButton65"
        Me.CommandButton65.Text = "Cancel"
        Me.CommandButton65.Location = New System.Drawing.Point(584, 312)
        Me.CommandButton65.Size = New System.Drawing.Size(70, 24)
        Me.CommandButton65.BackColor = System.Drawing.Color.Silver
        Me.CommandButton65.Visible = False
        Me.SecondaryGroupBox.Controls.Add(Me.CommandButton65)
        Me.CommandButton63.Name = "CommandButton63"
        Me.CommandButton63.Text = "Delete"
        Me.CommandButton63.Location = New System.Drawing.Point(658, 312)
        Me.CommandButton63.Size = New System.Drawing.Size(70, 24)
        Me.CommandButton63.BackColor = System.Drawing.Color.Silver
        Me.CommandButton63.Visible = False
        Me.SecondaryGroupBox.Controls.Add(Me.CommandButton63)
        Me.BtnNotesPrint.Name = "BtnNotesPrint"
        Me.BtnNotesPrint.Text = "Print"
        Me.BtnNotesPrint.Location = New System.Drawing.Point(732, 312)
        Me.BtnNotesPrint.Size = New System.Drawing.Size(70, 24)
        Me.BtnNotesPrint.BackColor = System.Drawing.Color.Silver
        Me.BtnNotesPrint.Visible = False
        Me.SecondaryGroupBox.Controls.Add(Me.BtnNotesPrint)
        Me.SummaryTextBox.Name = "SummaryTextBox"
        Me.SummaryTextBox.Location = New System.Drawing.Point(4, 4)
        Me.SummaryTextBox.Size = New System.Drawing.Size(700, 344)
        Me.SummaryTextBox.Multiline = True
        Me.SummaryTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.SecondTabPage.Controls.Add(Me.SummaryTextBox)
        Me.SummaryOptionsGroupBox.Name = "SummaryOptionsGroupBox"
        Me.SummaryOptionsGroupBox.Text = "Show"
        Me.SummaryOptionsGroupBox.Location = New System.Drawing.Point(710, 4)
        Me.SummaryOptionsGroupBox.Size = New System.Drawing.Size(244, 130)
        Me.SecondTabPage.Controls.Add(Me.SummaryOptionsGroupBox)
        Me.CheckOptionFourth.Name = "CheckOptionFourth"
        Me.CheckOptionFourth.Text = "Contact Groups"
        Me.CheckOptionFourth.Location = New System.Drawing.Point(8, 20)
        Me.CheckOptionFourth.Size = New System.Drawing.Size(220, 20)
        Me.SummaryOptionsGroupBox.Controls.Add(Me.CheckOptionFourth)
        Me.CheckOptionThird.Name = "CheckOptionThird"
        Me.CheckOptionThird.Text = "Default Address"
        Me.CheckOptionThird.Location = New System.Drawing.Point(8, 46)
        Me.CheckOptionThird.Size = New System.Drawing.Size(220, 20)
        Me.SummaryOptionsGroupBox.Controls.Add(Me.CheckOptionThird)
        Me.CheckOptionSecond.Name = "CheckOptionSecond"
        Me.CheckOptionSecond.Text = "Phone Numbers"
        Me.CheckOptionSecond.Location = New System.Drawing.Point(8, 72)
        Me.CheckOptionSecond.Size = New System.Drawing.Size(220, 20)
        Me.SummaryOptionsGroupBox.Controls.Add(Me.CheckOptionSecond)
        Me.CheckOptionFirst.Name = "CheckOptionFirst"
        Me.CheckOptionFirst.Text = "Email Addresses"
        Me.CheckOptionFirst.Location = New System.Drawing.Point(8, 98)
        Me.CheckOptionFirst.Size = New System.Drawing.Size(220, 20)
        Me.SummaryOptionsGroupBox.Controls.Add(Me.CheckOptionFirst)
        Me.BtnContactSummaryCopyToClipboard.Name = "BtnContactSummaryCopyToClipboard"
        Me.BtnContactSummaryCopyToClipboard.Text = "Copy to Clipboard"
        Me.BtnContactSummaryCopyToClipboard.Location = New System.Drawing.Point(710, 140)
        Me.BtnContactSummaryCopyToClipboard.Size = New System.Drawing.Size(120, 24)
        Me.BtnContactSummaryCopyToClipboard.BackColor = System.Drawing.Color.Silver
        Me.SecondTabPage.Controls.Add(Me.BtnContactSummaryCopyToClipboard)
        Me.BtnContactSummaryPrint.Name = "BtnContactSummaryPrint"
        Me.BtnContactSummaryPrint.Text = "Print"
        Me.BtnContactSummaryPrint.Location = New System.Drawing.Point(834, 140)
        Me.BtnContactSummaryPrint.Size = New System.Drawing.Size(120, 24)
        Me.BtnContactSummaryPrint.BackColor = System.Drawing.Color.Silver
        Me.SecondTabPage.Controls.Add(Me.BtnContactSummaryPrint)
        Me.FilterTextBox2.Name = "FilterTextBox2"
        Me.FilterTextBox2.Location = New System.Drawing.Point(8, 8)
        Me.FilterTextBox2.Size = New System.Drawing.Size(300, 20)
        Me.ContactTreeTabPage.Controls.Add(Me.FilterTextBox2)
        Me.btnTreeViewContactGroupsExpandAll.Name = "btnTreeViewContactGroupsExpandAll"
        Me.btnTreeViewContactGroupsExpandAll.Text = "Expand All"
        Me.btnTreeViewContactGroupsExpandAll.Location = New System.Drawing.Point(316, 6)
        Me.btnTreeViewContactGroupsExpandAll.Size = New System.Drawing.Size(100, 24)
        Me.btnTreeViewContactGroupsExpandAll.BackColor = System.Drawing.Color.Silver
        Me.ContactTreeTabPage.Controls.Add(Me.btnTreeViewContactGroupsExpandAll)
        Me.btnTreeViewContactGroupsCollapseAll.Name = "btnTreeViewContactGroupsCollapseAll"
        Me.btnTreeViewContactGroupsCollapseAll.Text = "Collapse All"
        Me.btnTreeViewContactGroupsCollapseAll.Location = New System.Drawing.Point(424, 6)
        Me.btnTreeViewContactGroupsCollapseAll.Size = New System.Drawing.Size(100, 24)
        Me.btnTreeViewContactGroupsCollapseAll.BackColor = System.Drawing.Color.Silver
        Me.ContactTreeTabPage.Controls.Add(Me.btnTreeViewContactGroupsCollapseAll)
        Me.SettingsTree.Name = "SettingsTree"
        Me.SettingsTree.Location = New System.Drawing.Point(8, 38)
        Me.SettingsTree.Size = New System.Drawing.Size(960, 540)
        Me.ContactTreeTabPage.Controls.Add(Me.SettingsTree)
        Me.ReportTabs.Name = "ReportTabs"
        Me.ReportTabs.Location = New System.Drawing.Point(0, 0)
        Me.ReportTabs.Size = New System.Drawing.Size(984, 608)
        Me.HelpTabPage.Controls.Add(Me.ReportTabs)
        Me.ReportTab.Name = "ReportTab"
        Me.ReportTab.Text = "Contacts Report"
        Me.ReportTabs.TabPages.Add(Me.ReportTab)
        Me.ReportSelectCombo.Name = "ReportSelectCombo"
        Me.ReportSelectCombo.Location = New System.Drawing.Point(8, 8)
        Me.ReportSelectCombo.Size = New System.Drawing.Size(200, 21)
        Me.ReportTab.Controls.Add(Me.ReportSelectCombo)
        Me.ReportCombo.Name = "ReportCombo"
        Me.ReportCombo.Location = New System.Drawing.Point(216, 8)
        Me.ReportCombo.Size = New System.Drawing.Size(200, 21)
        Me.ReportTab.Controls.Add(Me.ReportCombo)
        Me.CategoryComboBox.Name = "CategoryComboBox"
        Me.CategoryComboBox.Location = New System.Drawing.Point(424, 8)
        Me.CategoryComboBox.Size = New System.Drawing.Size(150, 21)
        Me.CategoryComboBox.Items.AddRange(New Object() {"First Name", "Last Name", "Order Added"})
        Me.ReportTab.Controls.Add(Me.CategoryComboBox)
        Me.IncludePhoneNumberCheck.Name = "IncludePhoneNumberCheck"
        Me.IncludePhoneNumberCheck.Text = "Phone Number"
        Me.IncludePhoneNumberCheck.Location = New System.Drawing.Point(8, 40)
        Me.IncludePhoneNumberCheck.Size = New System.Drawing.Size(150, 20)
        Me.IncludePhoneNumberCheck.Checked = True
        Me.ReportTab.Controls.Add(Me.IncludePhoneNumberCheck)
        Me.IncludeStreetAddressCheck.Name = "IncludeStreetAddressCheck"
        Me.IncludeStreetAddressCheck.Text = "Street Address"
        Me.IncludeStreetAddressCheck.Location = New System.Drawing.Point(166, 40)
        Me.IncludeStreetAddressCheck.Size = New System.Drawing.Size(150, 20)
        Me.IncludeStreetAddressCheck.Checked = True
        Me.ReportTab.Controls.Add(Me.IncludeStreetAddressCheck)
        Me.IncludeEmailAddressCheck.Name = "IncludeEmailAddressCheck"
        Me.IncludeEmailAddressCheck.Text = "Email Address"
        Me.IncludeEmailAddressCheck.Location = New System.Drawing.Point(324, 40)
        Me.IncludeEmailAddressCheck.Size = New System.Drawing.Size(150, 20)
        Me.ReportTab.Controls.Add(Me.IncludeEmailAddressCheck)
        Me.ReportPreviewButton.Name = "ReportPreviewButton"
        Me.ReportPreviewButton.Text = "Preview"
        Me.ReportPreviewButton.Location = New System.Drawing.Point(8, 70)
        Me.ReportPreviewButton.Size = New System.Drawing.Size(90, 24)
        Me.ReportPreviewButton.BackColor = System.Drawing.Color.Silver
        Me.ReportTab.Controls.Add(Me.ReportPreviewButton)
        Me.ReportPrintButton.Name = "ReportPrintButton"
        Me.ReportPrintButton.Text = "Print"
        Me.ReportPrintButton.Location = New System.Drawing.Point(106, 70)
        Me.ReportPrintButton.Size = New System.Drawing.Size(90, 24)
        Me.ReportPrintButton.BackColor = System.Drawing.Color.Silver
        Me.ReportTab.Controls.Add(Me.ReportPrintButton)
        Me.AccountCombo.Name = "AccountCombo"
        Me.AccountCombo.Location = New System.Drawing.Point(8, 8)
        Me.AccountCombo.Size = New System.Drawing.Size(150, 21)
        Me.AccountCombo.Items.AddRange(New Object() {"First Name", "Last Name", "Email Address", "Business Name", "Contact Group", "Contact Sub-Group"})
        Me.AccountCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RecipientsTab.Controls.Add(Me.AccountCombo)
        Me.SubjectTextBox.Name = "SubjectTextBox"
        Me.SubjectTextBox.Location = New System.Drawing.Point(166, 8)
        Me.SubjectTextBox.Size = New System.Drawing.Size(300, 20)
        Me.RecipientsTab.Controls.Add(Me.SubjectTextBox)
        Me.FindRecipientsGrid.Name = "FindRecipientsGrid"
        Me.FindRecipientsGrid.Location = New System.Drawing.Point(8, 38)
        Me.FindRecipientsGrid.Size = New System.Drawing.Size(560, 540)
        Me.RecipientsTab.Controls.Add(Me.FindRecipientsGrid)
        Me.AddAllListedButton.Name = "AddAllListedButton"
        Me.AddAllListedButton.Text = "Add All Listed"
        Me.AddAllListedButton.Location = New System.Drawing.Point(474, 6)
        Me.AddAllListedButton.Size = New System.Drawing.Size(94, 24)
        Me.AddAllListedButton.BackColor = System.Drawing.Color.Silver
        Me.RecipientsTab.Controls.Add(Me.AddAllListedButton)
        Me.ComposeTabs.Name = "ComposeTabs"
        Me.ComposeTabs.Location = New System.Drawing.Point(576, 38)
        Me.ComposeTabs.Size = New System.Drawing.Size(400, 500)
        Me.RecipientsTab.Controls.Add(Me.ComposeTabs)
        Me.ComposeTab.Name = "ComposeTab"
        Me.ComposeTab.Text = "Cc"
        Me.ComposeTabs.TabPages.Add(Me.ComposeTab)
        Me.AttachmentsTab.Name = "AttachmentsTab"
        Me.AttachmentsTab.Text = "Bcc"
        Me.ComposeTabs.TabPages.Add(Me.AttachmentsTab)
        Me.CcRecipientsGrid.Name = "CcRecipientsGrid"
        Me.CcRecipientsGrid.Location = New System.Drawing.Point(4, 4)
        Me.CcRecipientsGrid.Size = New System.Drawing.Size(384, 464)
        Me.ComposeTab.Controls.Add(Me.CcRecipientsGrid)
        Me.BccRecipientsGrid.Name = "BccRecipientsGrid"
        Me.BccRecipientsGrid.Location = New System.Drawing.Point(4, 4)
        Me.BccRecipientsGrid.Size = New System.Drawing.Size(384, 464)
        Me.AttachmentsTab.Controls.Add(Me.BccRecipientsGrid)
        Me.AddBccButton.Name = "AddBccButton"
        Me.AddBccButton.Text = "Remove"
        Me.AddBccButton.Location = New System.Drawing.Point(576, 546)
        Me.AddBccButton.Size = New System.Drawing.Size(90, 24)
        Me.AddBccButton.BackColor = System.Drawing.Color.Silver
        Me.AddBccButton.Enabled = False
        Me.RecipientsTab.Controls.Add(Me.AddBccButton)
        Me.AddCcButton.Name = "AddCcButton"
        Me.AddCcButton.Text = "Clear List"
        Me.AddCcButton.Location = New System.Drawing.Point(674, 546)
        Me.AddCcButton.Size = New System.Drawing.Size(90, 24)
        Me.AddCcButton.BackColor = System.Drawing.Color.Silver
        Me.AddCcButton.Enabled = False
        Me.RecipientsTab.Controls.Add(Me.AddCcButton)
        Me.FindRecipientsButton.Name = "FindRecipientsButton"
        Me.FindRecipientsButton.Text = "Create Email"
        Me.FindRecipientsButton.Location = New System.Drawing.Point(872, 546)
        Me.FindRecipientsButton.Size = New System.Drawing.Size(104, 24)
        Me.FindRecipientsButton.BackColor = System.Drawing.Color.Silver
        Me.FindRecipientsButton.Enabled = False
        Me.RecipientsTab.Controls.Add(Me.FindRecipientsButton)
        Me.MainTabs2.Name = "MainTabs2"
        Me.MainTabs2.Location = New System.Drawing.Point(0, 0)
        Me.MainTabs2.Size = New System.Drawing.Size(984, 608)
        Me.LogTabPage.Controls.Add(Me.MainTabs2)
        Me.TabPgOptionsPreferences.Name = "TabPgOptionsPreferences"
        Me.TabPgOptionsPreferences.Text = "Preferences"
        Me.MainTabs2.TabPages.Add(Me.TabPgOptionsPreferences)
        Me.TabPgOptionsUserIdentity.Name = "TabPgOptionsUserIdentity"
        Me.TabPgOptionsUserIdentity.Text = "User Information"
        Me.MainTabs2.TabPages.Add(Me.TabPgOptionsUserIdentity)
        Me.TabPgOptionsUsers.Name = "TabPgOptionsUsers"
        Me.TabPgOptionsUsers.Text = "Password"
        Me.MainTabs2.TabPages.Add(Me.TabPgOptionsUsers)
        Me.NotesTab.Name = "NotesTab"
        Me.NotesTab.Text = "Import"
        Me.MainTabs2.TabPages.Add(Me.NotesTab)
        Me.TabPageMain.Name = "TabPageMain"
        Me.TabPageMain.Text = "Maintenance"
        Me.MainTabs2.TabPages.Add(Me.TabPageMain)
        Me.PreviewGroup.Name = "PreviewGroup"
        Me.PreviewGroup.Text = "Contact Defaults"
        Me.PreviewGroup.Location = New System.Drawing.Point(4, 4)
        Me.PreviewGroup.Size = New System.Drawing.Size(480, 140)
        Me.TabPgOptionsPreferences.Controls.Add(Me.PreviewGroup)
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.Location = New System.Drawing.Point(8, 20)
        Me.ComboBox9.Size = New System.Drawing.Size(150, 21)
        Me.PreviewGroup.Controls.Add(Me.ComboBox9)
        Me.cboOptionsPreferencesContactSubGroup.Name = "cboOptionsPreferencesContactSubGroup"
        Me.cboOptionsPreferencesContactSubGroup.Location = New System.Drawing.Point(166, 20)
        Me.cboOptionsPreferencesContactSubGroup.Size = New System.Drawing.Size(150, 21)
        Me.PreviewGroup.Controls.Add(Me.cboOptionsPreferencesContactSubGroup)
        Me.ThirdRecipientCombo.Name = "ThirdRecipientCombo"
        Me.ThirdRecipientCombo.Location = New System.Drawing.Point(324, 20)
        Me.ThirdRecipientCombo.Size = New System.Drawing.Size(148, 21)
        Me.PreviewGroup.Controls.Add(Me.ThirdRecipientCombo)
        Me.SecondMaskedDateBox.Name = "SecondMaskedDateBox"
        Me.SecondMaskedDateBox.Location = New System.Drawing.Point(8, 50)
        Me.SecondMaskedDateBox.Size = New System.Drawing.Size(50, 20)
        Me.SecondMaskedDateBox.Mask = "###"
        Me.PreviewGroup.Controls.Add(Me.SecondMaskedDateBox)
        Me.MaskedDateBox.Name = "MaskedDateBox"
        Me.MaskedDateBox.Location = New System.Drawing.Point(166, 50)
        Me.MaskedDateBox.Size = New System.Drawing.Size(50, 20)
        Me.MaskedDateBox.Mask = "##:##"
        Me.PreviewGroup.Controls.Add(Me.MaskedDateBox)
        Me.SecondRecipientCombo.Name = "SecondRecipientCombo"
        Me.SecondRecipientCombo.Location = New System.Drawing.Point(220, 50)
        Me.SecondRecipientCombo.Size = New System.Drawing.Size(50, 21)
        Me.SecondRecipientCombo.Items.AddRange(New Object() {"AM", "PM"})
        Me.PreviewGroup.Controls.Add(Me.SecondRecipientCombo)
        Me.mskOptionsPreferencesCTEnd.Name = "mskOptionsPreferencesCTEnd"
        Me.mskOptionsPreferencesCTEnd.Location = New System.Drawing.Point(324, 50)
        Me.mskOptionsPreferencesCTEnd.Size = New System.Drawing.Size(50, 20)
        Me.mskOptionsPreferencesCTEnd.Mask = "##:##"
        Me.PreviewGroup.Controls.Add(Me.mskOptionsPreferencesCTEnd)
        Me.FirstRecipientCombo.Name = "FirstRecipientCombo"
        Me.FirstRecipientCombo.Location = New System.Drawing.Point(378, 50)
        Me.FirstRecipientCombo.Size = New System.Drawing.Size(50, 21)
        Me.FirstRecipientCombo.Items.AddRange(New Object() {"AM", "PM"})
        Me.PreviewGroup.Controls.Add(Me.FirstRecipientCombo)
        Me.OptionsGroup.Name = "OptionsGroup"
        Me.OptionsGroup.Text = "Address Defaults"
        Me.OptionsGroup.Location = New System.Drawing.Point(4, 150)
        Me.OptionsGroup.Size = New System.Drawing.Size(480, 80)
        Me.TabPgOptionsPreferences.Controls.Add(Me.OptionsGroup)
        Me.cboOptionsPreferencesCityTown.Name = "cboOptionsPreferencesCityTown"
        Me.cboOptionsPreferencesCityTown.Location = New System.Drawing.Point(8, 20)
        Me.cboOptionsPreferencesCityTown.Size = New System.Drawing.Size(150, 21)
        Me.OptionsGroup.Controls.Add(Me.cboOptionsPreferencesCityTown)
        Me.cboOptionsPreferencesProvinceState.Name = "cboOptionsPreferencesProvinceState"
        Me.cboOptionsPreferencesProvinceState.Location = New System.Drawing.Point(166, 20)
        Me.cboOptionsPreferencesProvinceState.Size = New System.Drawing.Size(150, 21)
        Me.OptionsGroup.Controls.Add(Me.cboOptionsPreferencesProvinceState)
        Me.cboOptionsPreferencesCountry.Name = "cboOptionsPreferencesCountry"
        Me.cboOptionsPreferencesCountry.Location = New System.Drawing.Point(324, 20)
        Me.cboOptionsPreferencesCountry.Size = New System.Drawing.Size(148, 21)
        Me.OptionsGroup.Controls.Add(Me.cboOptionsPreferencesCountry)
        Me.FourthRecipientCombo.Name = "FourthRecipientCombo"
        Me.FourthRecipientCombo.Location = New System.Drawing.Point(8, 48)
        Me.FourthRecipientCombo.Size = New System.Drawing.Size(150, 21)
        Me.OptionsGroup.Controls.Add(Me.FourthRecipientCombo)
        Me.SearchGroup.Name = "SearchGroup"
        Me.SearchGroup.Text = "Search Using"
        Me.SearchGroup.Location = New System.Drawing.Point(4, 236)
        Me.SearchGroup.Size = New System.Drawing.Size(480, 80)
        Me.TabPgOptionsPreferences.Controls.Add(Me.SearchGroup)
        Me.FilterCombo.Name = "FilterCombo"
        Me.FilterCombo.Location = New System.Drawing.Point(8, 20)
        Me.FilterCombo.Size = New System.Drawing.Size(150, 21)
        Me.FilterCombo.Items.AddRange(New Object() {"Last Name", "First Name", "Phone Number", "Email Address", "Contact Group", "Contact Sub-Group"})
        Me.FilterCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SearchGroup.Controls.Add(Me.FilterCombo)
        Me.ListFilterCombo.Name = "ListFilterCombo"
        Me.ListFilterCombo.Location = New System.Drawing.Point(166, 20)
        Me.ListFilterCombo.Size = New System.Drawing.Size(150, 21)
        Me.ListFilterCombo.Items.AddRange(New Object() {"Business Name", "Phone Number", "Email Address", "Contact Group", "Contact Sub-Group"})
        Me.ListFilterCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SearchGroup.Controls.Add(Me.ListFilterCombo)
        Me.StatusCombo.Name = "StatusCombo"
        Me.StatusCombo.Location = New System.Drawing.Point(324, 20)
        Me.StatusCombo.Size = New System.Drawing.Size(148, 21)
        Me.StatusCombo.Items.AddRange(New Object() {"Favorites Title", "In Folder", "Web Address"})
        Me.StatusCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SearchGroup.Controls.Add(Me.StatusCombo)
        Me.ShowHeaderCheck.Name = "ShowHeaderCheck"
        Me.ShowHeaderCheck.Text = "Start with Windows"
        Me.ShowHeaderCheck.Location = New System.Drawing.Point(8, 50)
        Me.ShowHeaderCheck.Size = New System.Drawing.Size(200, 20)
        Me.SearchGroup.Controls.Add(Me.ShowHeaderCheck)
        Me.GroupFirst.Name = "GroupFirst"
        Me.GroupFirst.Text = "SMTP Server and E-mail Address"
        Me.GroupFirst.Location = New System.Drawing.Point(490, 4)
        Me.GroupFirst.Size = New System.Drawing.Size(480, 80)
        Me.TabPgOptionsPreferences.Controls.Add(Me.GroupFirst)
        Me.TextFourth.Name = "TextFourth"
        Me.TextFourth.Location = New System.Drawing.Point(8, 20)
        Me.TextFourth.Size = New System.Drawing.Size(220, 20)
        Me.GroupFirst.Controls.Add(Me.TextFourth)
        Me.TextThird.Name = "TextThird"
        Me.TextThird.Location = New System.Drawing.Point(236, 20)
        Me.TextThird.Size = New System.Drawing.Size(236, 20)
        Me.GroupFirst.Controls.Add(Me.TextThird)
        Me.ButtonSixth.Name = "ButtonSixth"
        Me.ButtonSixth.Text = "Test"
        Me.ButtonSixth.Location = New System.Drawing.Point(8, 48)
        Me.ButtonSixth.Size = New System.Drawing.Size(80, 24)
        Me.ButtonSixth.BackColor = System.Drawing.Color.Silver
        Me.ButtonSixth.Visible = False
        Me.GroupFirst.Controls.Add(Me.ButtonSixth)
        Me.GroupFifth.Name = "GroupFifth"
        Me.GroupFifth.Text = "Display Colors"
        Me.GroupFifth.Location = New System.Drawing.Point(490, 90)
        Me.GroupFifth.Size = New System.Drawing.Size(480, 110)
        Me.TabPgOptionsPreferences.Controls.Add(Me.GroupFifth)
        Me.DefaultForeColorPicker.Name = "DefaultForeColorPicker"
        Me.DefaultForeColorPicker.Location = New System.Drawing.Point(8, 20)
        Me.DefaultForeColorPicker.Size = New System.Drawing.Size(150, 21)
        Me.GroupFifth.Controls.Add(Me.DefaultForeColorPicker)
        Me.DefaultBackColorPicker.Name = "DefaultBackColorPicker"
        Me.DefaultBackColorPicker.Location = New System.Drawing.Point(166, 20)
        Me.DefaultBackColorPicker.Size = New System.Drawing.Size(150, 21)
        Me.GroupFifth.Controls.Add(Me.DefaultBackColorPicker)
        Me.TxtOptionsColorPreview.Name = "TxtOptionsColorPreview"
        Me.TxtOptionsColorPreview.Text = "Sample Text"
        Me.TxtOptionsColorPreview.Location = New System.Drawing.Point(8, 50)
        Me.TxtOptionsColorPreview.Size = New System.Drawing.Size(308, 20)
        Me.TxtOptionsColorPreview.ReadOnly = True
        Me.GroupFifth.Controls.Add(Me.TxtOptionsColorPreview)
        Me.BtnOptionsPreferencesUseDefaultColors.Name = "BtnOptionsPreferencesUseDefaultColors"
        Me.BtnOptionsPreferencesUseDefaultColors.Text = "Use Default Colors"
        Me.BtnOptionsPreferencesUseDefaultColors.Location = New System.Drawing.Point(324, 48)
        Me.BtnOptionsPreferencesUseDefaultColors.Size = New System.Drawing.Size(140, 24)
        Me.BtnOptionsPreferencesUseDefaultColors.BackColor = System.Drawing.Color.Silver
        Me.GroupFifth.Controls.Add(Me.BtnOptionsPreferencesUseDefaultColors)
        Me.PreferencesSaveButton.Name = "PreferencesSaveButton"
        Me.PreferencesSaveButton.Text = "Save"
        Me.PreferencesSaveButton.Location = New System.Drawing.Point(4, 326)
        Me.PreferencesSaveButton.Size = New System.Drawing.Size(80, 24)
        Me.PreferencesSaveButton.BackColor = System.Drawing.Color.Silver
        Me.PreferencesSaveButton.Visible = False
        Me.TabPgOptionsPreferences.Controls.Add(Me.PreferencesSaveButton)
        Me.PreferencesCancelButton.Name = "PreferencesCancelButton"
        Me.PreferencesCancelButton.Text = "Cancel"
        Me.PreferencesCancelButton.Location = New System.Drawing.Point(92, 326)
        Me.PreferencesCancelButton.Size = New System.Drawing.Size(80, 24)
        Me.PreferencesCancelButton.BackColor = System.Drawing.Color.Silver
        Me.PreferencesCancelButton.Visible = False
        Me.TabPgOptionsPreferences.Controls.Add(Me.PreferencesCancelButton)
        Me.RangeGroup.Name = "RangeGroup"
        Me.RangeGroup.Text = "User Name and Password"
        Me.RangeGroup.Location = New System.Drawing.Point(4, 4)
        Me.RangeGroup.Size = New System.Drawing.Size(480, 110)
        Me.TabPgOptionsUsers.Controls.Add(Me.RangeGroup)
        Me.FromPageTextBox.Name = "FromPageTextBox"
        Me.FromPageTextBox.Location = New System.Drawing.Point(8, 20)
        Me.FromPageTextBox.Size = New System.Drawing.Size(220, 20)
        Me.RangeGroup.Controls.Add(Me.FromPageTextBox)
        Me.ToPageTextBox.Name = "ToPageTextBox"
        Me.ToPageTextBox.Location = New System.Drawing.Point(8, 48)
        Me.ToPageTextBox.Size = New System.Drawing.Size(220, 20)
        Me.RangeGroup.Controls.Add(Me.ToPageTextBox)
        Me.CopiesTextBox.Name = "CopiesTextBox"
        Me.CopiesTextBox.Location = New System.Drawing.Point(236, 48)
        Me.CopiesTextBox.Size = New System.Drawing.Size(220, 20)
        Me.CopiesTextBox.PasswordChar = "*"c
        Me.RangeGroup.Controls.Add(Me.CopiesTextBox)
        Me.UserSaveButton.Name = "UserSaveButton"
        Me.UserSaveButton.Text = "Save"
        Me.UserSaveButton.Location = New System.Drawing.Point(8, 76)
        Me.UserSaveButton.Size = New System.Drawing.Size(80, 24)
        Me.UserSaveButton.BackColor = System.Drawing.Color.Silver
        Me.UserSaveButton.Visible = False
        Me.RangeGroup.Controls.Add(Me.UserSaveButton)
        Me.UserCancelButton.Name = "UserCancelButton"
        Me.UserCancelButton.Text = "Cancel"
        Me.UserCancelButton.Location = New System.Drawing.Point(96, 76)
        Me.UserCancelButton.Size = New System.Drawing.Size(80, 24)
        Me.UserCancelButton.BackColor = System.Drawing.Color.Silver
        Me.UserCancelButton.Visible = False
        Me.RangeGroup.Controls.Add(Me.UserCancelButton)
        Me.FilterGroup.Name = "FilterGroup"
        Me.FilterGroup.Text = "Import From"
        Me.FilterGroup.Location = New System.Drawing.Point(4, 4)
        Me.FilterGroup.Size = New System.Drawing.Size(480, 100)
        Me.NotesTab.Controls.Add(Me.FilterGroup)
        Me.SortByDateRadio.Name = "SortByDateRadio"
        Me.SortByDateRadio.Text = "Outlook Express"
        Me.SortByDateRadio.Location = New System.Drawing.Point(8, 20)
        Me.SortByDateRadio.Size = New System.Drawing.Size(200, 20)
        Me.FilterGroup.Controls.Add(Me.SortByDateRadio)
        Me.SortByTitleRadio.Name = "SortByTitleRadio"
        Me.SortByTitleRadio.Text = "MS Office Outlook"
        Me.SortByTitleRadio.Location = New System.Drawing.Point(8, 44)
        Me.SortByTitleRadio.Size = New System.Drawing.Size(200, 20)
        Me.FilterGroup.Controls.Add(Me.SortByTitleRadio)
        Me.RadioFirst.Name = "RadioFirst"
        Me.RadioFirst.Text = "Eudora"
        Me.RadioFirst.Location = New System.Drawing.Point(8, 68)
        Me.RadioFirst.Size = New System.Drawing.Size(200, 20)
        Me.FilterGroup.Controls.Add(Me.RadioFirst)
        Me.OptionsGroup2.Name = "OptionsGroup2"
        Me.OptionsGroup2.Text = "Import File"
        Me.OptionsGroup2.Location = New System.Drawing.Point(4, 110)
        Me.OptionsGroup2.Size = New System.Drawing.Size(480, 140)
        Me.NotesTab.Controls.Add(Me.OptionsGroup2)
        Me.ExportPathTextBox.Name = "ExportPathTextBox"
        Me.ExportPathTextBox.Location = New System.Drawing.Point(8, 20)
        Me.ExportPathTextBox.Size = New System.Drawing.Size(464, 20)
        Me.OptionsGroup2.Controls.Add(Me.ExportPathTextBox)
        Me.ImportFileBrowseButton.Name = "ImportFileBrowseButton"
        Me.ImportFileBrowseButton.Text = "Select File"
        Me.ImportFileBrowseButton.Location = New System.Drawing.Point(8, 76)
        Me.ImportFileBrowseButton.Size = New System.Drawing.Size(96, 24)
        Me.ImportFileBrowseButton.BackColor = System.Drawing.Color.Silver
        Me.ImportFileBrowseButton.Visible = False
        Me.OptionsGroup2.Controls.Add(Me.ImportFileBrowseButton)
        Me.BrowseButton3.Name = "BrowseButton3"
        Me.BrowseButton3.Text = "Import"
        Me.BrowseButton3.Location = New System.Drawing.Point(112, 76)
        Me.BrowseButton3.Size = New System.Drawing.Size(96, 24)
        Me.BrowseButton3.BackColor = System.Drawing.Color.Silver
        Me.BrowseButton3.Visible = False
        Me.OptionsGroup2.Controls.Add(Me.BrowseButton3)
        Me.LabelFifth.Name = "LabelFifth"
        Me.LabelFifth.Location = New System.Drawing.Point(8, 48)
        Me.LabelFifth.Size = New System.Drawing.Size(464, 28)
        Me.OptionsGroup2.Controls.Add(Me.LabelFifth)
        Me.GroupSecond.Name = "GroupSecond"
        Me.GroupSecond.Text = "Compact and Repair"
        Me.GroupSecond.Location = New System.Drawing.Point(4, 4)
        Me.GroupSecond.Size = New System.Drawing.Size(480, 90)
        Me.TabPageMain.Controls.Add(Me.GroupSecond)
        Me.ButtonNinth.Name = "ButtonNinth"
        Me.ButtonNinth.Text = "Compact and Repair"
        Me.ButtonNinth.Location = New System.Drawing.Point(8, 20)
        Me.ButtonNinth.Size = New System.Drawing.Size(150, 24)
        Me.ButtonNinth.BackColor = System.Drawing.Color.Silver
        Me.GroupSecond.Controls.Add(Me.ButtonNinth)
        Me.ProgressFirst.Name = "ProgressFirst"
        Me.ProgressFirst.Location = New System.Drawing.Point(166, 22)
        Me.ProgressFirst.Size = New System.Drawing.Size(300, 16)
        Me.ProgressFirst.Visible = False
        Me.ProgressFirst.Maximum = 3
        Me.GroupSecond.Controls.Add(Me.ProgressFirst)
        Me.LabelTwelfth.Name = "LabelTwelfth"
        Me.LabelTwelfth.Location = New System.Drawing.Point(8, 54)
        Me.LabelTwelfth.Size = New System.Drawing.Size(460, 18)
        Me.LabelTwelfth.Visible = False
        Me.GroupSecond.Controls.Add(Me.LabelTwelfth)
        Me.GroupThird.Name = "GroupThird"
        Me.GroupThird.Text = "Backup"
        Me.GroupThird.Location = New System.Drawing.Point(4, 100)
        Me.GroupThird.Size = New System.Drawing.Size(480, 90)
        Me.TabPageMain.Controls.Add(Me.GroupThird)
        Me.TextFifth.Name = "TextFifth"
        Me.TextFifth.Location = New System.Drawing.Point(8, 20)
        Me.TextFifth.Size = New System.Drawing.Size(360, 20)
        Me.GroupThird.Controls.Add(Me.TextFifth)
        Me.ButtonEleventh.Name = "ButtonEleventh"
        Me.ButtonEleventh.Text = "Browse"
        Me.ButtonEleventh.Location = New System.Drawing.Point(376, 18)
        Me.ButtonEleventh.Size = New System.Drawing.Size(90, 24)
        Me.ButtonEleventh.BackColor = System.Drawing.Color.Silver
        Me.GroupThird.Controls.Add(Me.ButtonEleventh)
        Me.ButtonTenth.Name = "ButtonTenth"
        Me.ButtonTenth.Text = "Backup"
        Me.ButtonTenth.Location = New System.Drawing.Point(8, 50)
        Me.ButtonTenth.Size = New System.Drawing.Size(90, 24)
        Me.ButtonTenth.BackColor = System.Drawing.Color.Silver
        Me.GroupThird.Controls.Add(Me.ButtonTenth)
        Me.ProgressSecond.Name = "ProgressSecond"
        Me.ProgressSecond.Location = New System.Drawing.Point(106, 54)
        Me.ProgressSecond.Size = New System.Drawing.Size(300, 16)
        Me.ProgressSecond.Visible = False
        Me.ProgressSecond.Maximum = 3
        Me.GroupThird.Controls.Add(Me.ProgressSecond)
        Me.GroupFourth.Name = "GroupFourth"
        Me.GroupFourth.Text = "Restore"
        Me.GroupFourth.Location = New System.Drawing.Point(4, 196)
        Me.GroupFourth.Size = New System.Drawing.Size(480, 90)
        Me.TabPageMain.Controls.Add(Me.GroupFourth)
        Me.TextSixth.Name = "TextSixth"
        Me.TextSixth.Location = New System.Drawing.Point(8, 20)
        Me.TextSixth.Size = New System.Drawing.Size(360, 20)
        Me.GroupFourth.Controls.Add(Me.TextSixth)
        Me.ButtonThirteenth.Name = "ButtonThirteenth"
        Me.ButtonThirteenth.Text = "Browse"
        Me.ButtonThirteenth.Location = New System.Drawing.Point(376, 18)
        Me.ButtonThirteenth.Size = New System.Drawing.Size(90, 24)
        Me.ButtonThirteenth.BackColor = System.Drawing.Color.Silver
        Me.GroupFourth.Controls.Add(Me.ButtonThirteenth)
        Me.ButtonTwelfth.Name = "ButtonTwelfth"
        Me.ButtonTwelfth.Text = "Restore"
        Me.ButtonTwelfth.Location = New System.Drawing.Point(8, 50)
        Me.ButtonTwelfth.Size = New System.Drawing.Size(90, 24)
        Me.ButtonTwelfth.BackColor = System.Drawing.Color.Silver
        Me.GroupFourth.Controls.Add(Me.ButtonTwelfth)
        Me.ProgressThird.Name = "ProgressThird"
        Me.ProgressThird.Location = New System.Drawing.Point(106, 54)
        Me.ProgressThird.Size = New System.Drawing.Size(300, 16)
        Me.ProgressThird.Visible = False
        Me.ProgressThird.Maximum = 3
        Me.GroupFourth.Controls.Add(Me.ProgressThird)
        Me.TrayIcon.Icon = System.Drawing.SystemIcons.Application
        Me.TrayIcon.Text = "321-Contact.Net"
        Me.TrayIcon.Visible = True
        Me.ContextMenu = Me.IconMenu
        Me.ClientSize = New System.Drawing.Size(1000, 686)
        Me.Name = "ContactForm"
        Me.Text = "321-Contact.Net"
        Me.ResumeLayout(False)
    End Sub

	Friend WithEvents MenuBar As System.Windows.Forms.MainMenu
	Friend WithEvents SearchTabPage As System.Windows.Forms.TabPage
	Friend WithEvents SettingsTab As System.Windows.Forms.TabPage
	Friend WithEvents AboutTab As System.Windows.Forms.TabPage
	Friend WithEvents FileMenu As System.Windows.Forms.MenuItem
	Friend WithEvents FileExitMenuItem As System.Windows.Forms.MenuItem
	Friend WithEvents StatusLine As System.Windows.Forms.StatusBar
	Friend WithEvents SiteSelector As System.Windows.Forms.ComboBox
	Friend WithEvents UrlInput As System.Windows.Forms.TextBox
	Friend WithEvents MainTabs As System.Windows.Forms.TabControl
	Friend WithEvents SubTabs As System.Windows.Forms.TabControl
	Friend WithEvents ListTabs As System.Windows.Forms.TabControl
	Friend WithEvents SitesPage As System.Windows.Forms.TabPage
	Friend WithEvents OptionsPage As System.Windows.Forms.TabPage
	Friend WithEvents ContactTreeTabPage As System.Windows.Forms.TabPage
	Friend WithEvents AddressTabPage As System.Windows.Forms.TabPage
	Friend WithEvents InternetTabPage As System.Windows.Forms.TabPage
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
	Friend WithEvents ContactRemoveButton As System.Windows.Forms.Button
	Friend WithEvents ModeBox As System.Windows.Forms.ComboBox
	Friend WithEvents LanguageBox As System.Windows.Forms.ComboBox
	Friend WithEvents DeleteButton As System.Windows.Forms.Button
	Friend WithEvents AddButton2 As System.Windows.Forms.Button
	Friend WithEvents SiteGroup As System.Windows.Forms.GroupBox
	Friend WithEvents OptionsGroup3 As System.Windows.Forms.GroupBox
	Friend WithEvents ImportButton As System.Windows.Forms.Button
	Friend WithEvents AddressSetDefaultButton As System.Windows.Forms.Button
	Friend WithEvents AddressRemoveButton As System.Windows.Forms.Button
	Friend WithEvents AddressAddButton As System.Windows.Forms.Button
	Friend WithEvents PortLabel2 As System.Windows.Forms.Label
	Friend WithEvents AddressNotesTextBox As System.Windows.Forms.TextBox
	Friend WithEvents UserLabel2 As System.Windows.Forms.Label
	Friend WithEvents UserInput As System.Windows.Forms.TextBox
	Friend WithEvents TimeoutBox As System.Windows.Forms.ComboBox
	Friend WithEvents TimeoutLabel2 As System.Windows.Forms.Label
	Friend WithEvents IPAddressCopy As System.Windows.Forms.Button
	Friend WithEvents IPAddressMap As System.Windows.Forms.Button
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
