' Holds the field declarations of a Windows Forms Form: its menus, tab pages, grids, input
' controls, timers, print and file dialogs, plus OleDb data adapters, DataSets, DataTables and
' scalar working fields. Every control field is Friend WithEvents, so handlers attach to it with
' Handles clauses and stay attached if the field is given a new instance. The data-access fields
' are mostly Public, so code outside the class can read or replace an adapter or table directly.
' Because ContactForm is Partial, any declaration of the class shares these same instance fields.
' Their values last for the life of the form, which lets state carry from one event handler to the
' next.
Imports System.Data.SqlTypes
Imports System.Data.OleDb
Imports System.Threading
Imports System.Drawing.Printing
Imports Controls
Imports Microsoft.Win32
Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The legacy MainMenu/MenuItem pair becomes the form's menu bar only when it is assigned to
    ''' the Form's Menu property; each MenuItem raises Click, which a Handles clause on a WithEvents
    ''' field can catch.
    ''' </summary>
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents TabPgSearch As System.Windows.Forms.TabPage
    Friend WithEvents TabPgSearchContact As System.Windows.Forms.TabPage
    Friend WithEvents TabPgSearchBusinesses As System.Windows.Forms.TabPage
    Friend WithEvents mnuMainMenuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainMenuFileExit As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A StatusBar shows its Text unless ShowPanels is True, in which case only its Panels
    ''' collection is drawn, so text written to the bar itself is hidden.
    ''' </summary>
    Friend WithEvents StatBarMainForm As System.Windows.Forms.StatusBar
    Friend WithEvents cboSearchContactsUsing As System.Windows.Forms.ComboBox
    Friend WithEvents txtSearchContactsFor As System.Windows.Forms.TextBox
    Friend WithEvents txtInternetWebAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents btnInternetWebAddressSurfTo1 As System.Windows.Forms.Button
    ''' <summary>
    ''' SelectionGrid comes from the imported Controls namespace; many grids on the form use this
    ''' type, while DataGrid1 below uses the stock WinForms DataGrid.
    ''' </summary>
    Friend WithEvents DbGrdEmailAddresses As SelectionGrid
    Friend WithEvents BtnContactNotesFindNextInText As System.Windows.Forms.Button
    Friend WithEvents lblContactNotesDateTimeModified As System.Windows.Forms.Label
    Friend WithEvents TabPgPicture As System.Windows.Forms.TabPage
    Friend WithEvents BtnNotesPrint As System.Windows.Forms.Button
    Friend WithEvents txtContactNote As System.Windows.Forms.TextBox
    Friend WithEvents txtContactNotesSearchFor As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick on the UI thread through the message loop, so
    ''' handlers may touch controls directly. Ticks are delayed while that thread is busy, so
    ''' counting ticks drifts from real elapsed time; a duration read from the clock does not. The
    ''' timer does nothing until Enabled is True or Start is called.
    ''' </summary>
    Friend WithEvents TimerCallDuration As System.Windows.Forms.Timer
    Friend WithEvents btnCallTimerStartStop As System.Windows.Forms.Button
    Friend WithEvents GrpContactsReportSortOptions As System.Windows.Forms.GroupBox
    Friend WithEvents BtnOptionsPreferencesUseDefaultColors As System.Windows.Forms.Button
    Friend WithEvents txtOptionsColorPreview As System.Windows.Forms.TextBox
    ''' <summary>
    ''' ColorPicker also comes from the imported Controls namespace; both default-color pickers use
    ''' this type, not a stock ComboBox.
    ''' </summary>
    Friend WithEvents cboPickDefaultForeColor As ColorPicker
    Friend WithEvents cboPickDefaultBackColor As ColorPicker
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents GrpPreferencesDisplayColors As System.Windows.Forms.GroupBox
    Friend WithEvents btnOptionsPickTextForeColor As System.Windows.Forms.Button
    Friend WithEvents mnuMainHelpUserManual As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A FolderBrowserDialog returns the chosen folder in SelectedPath only when ShowDialog returns
    ''' DialogResult.OK; on Cancel the property keeps its earlier value.
    ''' </summary>
    Friend WithEvents SelectFolderDialog As System.Windows.Forms.FolderBrowserDialog
    ''' <summary>
    ''' A ProgressBar throws ArgumentOutOfRangeException if Value is set outside Minimum..Maximum,
    ''' which default to 0..100. With the defaults, 37 of 50 items done maps to 37 * 100 \ 50 = 74,
    ''' and a count over the total must be clamped before it is assigned.
    ''' </summary>
    Friend WithEvents PrgBarRestoreDatabase As System.Windows.Forms.ProgressBar
    Friend WithEvents PrgBarBackupDatabase As System.Windows.Forms.ProgressBar
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents lblCompactAndRepairStatus As System.Windows.Forms.Label
    Friend WithEvents PrgBarCompactAndRepair As System.Windows.Forms.ProgressBar
    Friend WithEvents txtOptionsMaintDatabaseRestoreLocation As System.Windows.Forms.TextBox
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents btnOptionsMaintDatabaseRestoreBrowse As System.Windows.Forms.Button
    Friend WithEvents btnOptionsMaintStartDatabaseRestore As System.Windows.Forms.Button
    Friend WithEvents GrpRestoreDatabase As System.Windows.Forms.GroupBox
    Friend WithEvents txtOptionsMaintDatabaseBackupLocation As System.Windows.Forms.TextBox
    Friend WithEvents btnOptionsMaintDatabaseBackupBrowse As System.Windows.Forms.Button
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents btnOptionsMaintStartDatabaseBackup As System.Windows.Forms.Button
    Friend WithEvents GrpBackupDatabase As System.Windows.Forms.GroupBox
    Friend WithEvents GrpDatabaseMaint As System.Windows.Forms.GroupBox
    Friend WithEvents btnOptionsMaintDatabaseCompact As System.Windows.Forms.Button
    Friend WithEvents TabPgOptionsMaintenance As System.Windows.Forms.TabPage
    Friend WithEvents btnContactPhoneRelateToAddress As System.Windows.Forms.Button
    Friend WithEvents mnuContextWebSearchUrlRemove As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContextWebSearchUrlCopy As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A ContextMenu is shown when it is assigned to a control's ContextMenu property; in its Popup
    ''' or item Click handlers, SourceControl gives the control that opened it, so one menu can
    ''' serve several grids.
    ''' </summary>
    Friend WithEvents ContextMenuWebSearchDataGrid As System.Windows.Forms.ContextMenu
    Friend WithEvents btnContactImageCopyToClipBoard As System.Windows.Forms.Button
    Friend WithEvents mnuContextMenuPicContactCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainHelpAboutUpdateProduct As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' An ImageList supplies tab icons by index or key through each TabPage's ImageIndex or
    ''' ImageKey; an index past the list's count shows no image rather than failing.
    ''' </summary>
    Friend WithEvents ImageListMainTabs As System.Windows.Forms.ImageList
    Friend WithEvents TimerUpdateDateTime As System.Windows.Forms.Timer
    Friend WithEvents LblStatusDateTime As System.Windows.Forms.Label
    ''' <summary>
    ''' This MenuItem is a child item like any other; it has no effect until a Click handler is
    ''' bound to it.
    ''' </summary>
    Friend WithEvents mnuMainMenuDevelopmentGenError As System.Windows.Forms.MenuItem
    Friend WithEvents GrpPreferencesSMTP As System.Windows.Forms.GroupBox
    Friend WithEvents lblFormDescription As System.Windows.Forms.Label
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents txtSMTPAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtSMTPEmailAddress As System.Windows.Forms.TextBox
    Friend WithEvents btnSMTPTest As System.Windows.Forms.Button
    Friend WithEvents radImportEudora As System.Windows.Forms.RadioButton
    Friend WithEvents lblOptionsImportWaitMessage As System.Windows.Forms.Label
    Friend WithEvents mnuContextMenuPicContactPaste As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenuPicContact As System.Windows.Forms.ContextMenu
    Friend WithEvents btnContactImageZoom As System.Windows.Forms.Button
    Friend WithEvents txtContactPhoneNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtInternetIPAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblContactPhoneDesc As System.Windows.Forms.Label
    Friend WithEvents cboContactPhoneDesc As System.Windows.Forms.ComboBox
    Friend WithEvents lblInternetEmailDesc As System.Windows.Forms.Label
    Friend WithEvents cboInternetEmailDesc As System.Windows.Forms.ComboBox
    Friend WithEvents lblInternetIPAddressDesc As System.Windows.Forms.Label
    Friend WithEvents cboInternetIPAddressDesc As System.Windows.Forms.ComboBox
    Friend WithEvents cboAddressDesc As System.Windows.Forms.ComboBox
    Friend WithEvents btnRelatedContactsUnRelate As System.Windows.Forms.Button
    Friend WithEvents btnRelatedContactsDefault As System.Windows.Forms.Button
    Friend WithEvents DbGrdRelatedContacts As SelectionGrid
    Friend WithEvents Label18 As System.Windows.Forms.Label
    ''' <summary>
    ''' The form nests TabControls: TabMainTabs, TabSearchTabs and TabContactTabs here, and
    ''' TabReports, TabOptions, TabContactRelatedTabs and TabCreateBulkEmail further down. Changing
    ''' SelectedTab or SelectedIndex in code raises SelectedIndexChanged just as a user click does.
    ''' </summary>
    Friend WithEvents TabMainTabs As System.Windows.Forms.TabControl
    Friend WithEvents TabSearchTabs As System.Windows.Forms.TabControl
    Friend WithEvents TabContactTabs As System.Windows.Forms.TabControl
    Friend WithEvents TabPgContact As System.Windows.Forms.TabPage
    Friend WithEvents BtnContactSummaryCopyToClipboard As System.Windows.Forms.Button
    Friend WithEvents BtnContactSummaryPrint As System.Windows.Forms.Button
    ''' <summary>
    ''' A PageSetupDialog throws when shown unless its Document, PageSettings or PrinterSettings
    ''' property is set. Each printable area here (summary, report, image, note) has its own
    ''' PageSetupDialog, PrintDialog and PrintDocument.
    ''' </summary>
    Friend WithEvents PageSetupDialogContactSummary As System.Windows.Forms.PageSetupDialog
    Friend WithEvents ChkContactSummaryShowContactGroups As System.Windows.Forms.CheckBox
    Friend WithEvents ChkContactSummaryShowDefaultAddress As System.Windows.Forms.CheckBox
    Friend WithEvents ChkContactSummaryShowPhoneNumbers As System.Windows.Forms.CheckBox
    Friend WithEvents ChkContactSummaryShowEmailAddresses As System.Windows.Forms.CheckBox
    Friend WithEvents GrpContactSummaryOptions As System.Windows.Forms.GroupBox
    Friend WithEvents txtContactSummary As System.Windows.Forms.TextBox
    Friend WithEvents TabPgSummary As System.Windows.Forms.TabPage
    Friend WithEvents TabPgRelatedContacts As System.Windows.Forms.TabPage
    Friend WithEvents TabContactRelatedTabs As System.Windows.Forms.TabControl
    Friend WithEvents mnuMainPrintContactsReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainPrintContactImage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainPrintContactSummary As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainPrint As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainViewContactName As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainView As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainAddNewContactNote As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainAddNewContactEmail As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainAddNewContactPhone As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainAddNewContactAddress As System.Windows.Forms.MenuItem
    Friend WithEvents TabPgBusiness As System.Windows.Forms.TabPage
    Friend WithEvents mnuMainAddNewContact As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A PrintDocument from System.Drawing.Printing raises PrintPage once per page after Print is
    ''' called. A handler draws on e.Graphics and sets e.HasMorePages to True to get another call;
    ''' leaving it False ends the job after the current page.
    ''' </summary>
    Friend WithEvents PrintDocumentContactSummary As PrintDocument
    Friend WithEvents PrintDialogContactSummary As System.Windows.Forms.PrintDialog
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents cboRptContactsReportFilterByGroup As System.Windows.Forms.ComboBox
    Friend WithEvents mnuMainViewContactNotes As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainViewContactPicture As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainViewContactProfile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainViewContactInternet As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainViewContactAddress As System.Windows.Forms.MenuItem
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents cboRptContactsReportFilterBySubGroup As System.Windows.Forms.ComboBox
    Friend WithEvents TabPgContactsReport As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TabPgContactTreeView As System.Windows.Forms.TabPage
    Friend WithEvents TabReports As System.Windows.Forms.TabControl
    Friend WithEvents mnuMainViewContactSummary As System.Windows.Forms.MenuItem
    Friend WithEvents PageSetupDialogContactsReport As System.Windows.Forms.PageSetupDialog
    ''' <summary>
    ''' A PrintPreviewDialog runs the Document's whole print sequence to build its pages, so the
    ''' same PrintPage handlers run for preview as for a real print. Any position kept in fields
    ''' must be reset before each run, or the second run starts where the first stopped.
    ''' </summary>
    Friend WithEvents PrintPreviewDialogContactsReport As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintDialogContactsReport As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocumentContactsReport As PrintDocument
    Friend WithEvents btnMultiEmailAddVisibleRecipients As System.Windows.Forms.Button
    Friend WithEvents btnMultiEmailRemoveRecipientList As System.Windows.Forms.Button
    Friend WithEvents btnMultiEmailClearRecipientList As System.Windows.Forms.Button
    Friend WithEvents mnuMainViewContactTree As System.Windows.Forms.MenuItem
    Friend WithEvents btnRptContactsReportPrint As System.Windows.Forms.Button
    Friend WithEvents btnRptContactsReportPreview As System.Windows.Forms.Button
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents cboRptContactsReportSortBy As System.Windows.Forms.ComboBox
    Friend WithEvents chkRptContactsReportIncludePhoneNumber As System.Windows.Forms.CheckBox
    Friend WithEvents chkRptContactsReportIncludeStreetAddress As System.Windows.Forms.CheckBox
    Friend WithEvents chkRptContactsReportIncludeEmailAddress As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GrpImportType As System.Windows.Forms.GroupBox
    Friend WithEvents GrpImportFile As System.Windows.Forms.GroupBox
    Friend WithEvents OpenFileDialogCSV As System.Windows.Forms.OpenFileDialog
    Friend WithEvents DbGrdEmailBccRecipients As SelectionGrid
    Friend WithEvents DbGrdEmailCcRecipients As SelectionGrid
    Friend WithEvents TabPgEmailRecipientBcc As System.Windows.Forms.TabPage
    Friend WithEvents TabPgEmailRecipientCcList As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TabCreateBulkEmail As System.Windows.Forms.TabControl
    Friend WithEvents btnMultiEmailGenerateEmail As System.Windows.Forms.Button
    Friend WithEvents DbGrdMultiEmailFindRecipients As SelectionGrid
    Friend WithEvents txtMultiEmailSearchFor As System.Windows.Forms.TextBox
    ''' <summary>
    ''' DataGrid1 is the stock WinForms DataGrid, not a SelectionGrid, so it exposes only DataGrid
    ''' members.
    ''' </summary>
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents cboMultiEmailSearchForUsing As System.Windows.Forms.ComboBox
    Friend WithEvents TabPgMultiEmail As System.Windows.Forms.TabPage
    Friend WithEvents mnuMainFormContextExitApp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainFormContextHide As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' TimerMainFormFade is a third WinForms Timer. Form.Opacity, which any fade would step, is a
    ''' Double from 0.0 to 1.0, and values outside that range are clamped.
    ''' </summary>
    Friend WithEvents TimerMainFormFade As System.Windows.Forms.Timer
    Friend WithEvents ContextMenuMainForm As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuNotifyIconExitApp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNotifyIconRestore As System.Windows.Forms.MenuItem
    Friend WithEvents lblStatisticsTimesAccessedDisplay As System.Windows.Forms.Label
    Friend WithEvents ContextMenuNotifyIcon As System.Windows.Forms.ContextMenu
    ''' <summary>
    ''' A NotifyIcon shows in the notification area only when both Icon is set and Visible is True.
    ''' It stays there until Visible is set False or the component is disposed, and
    ''' ContextMenuNotifyIcon can be attached as its right-click menu.
    ''' </summary>
    Friend WithEvents NotifyIconMainForm As System.Windows.Forms.NotifyIcon
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents btnOptionsImport As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents mnuContextMenuDbGridRemove As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenuDataGrid As System.Windows.Forms.ContextMenu
    Friend WithEvents txtSearchWebSitesFor As System.Windows.Forms.TextBox
    ''' <summary>
    ''' DbGrdSearchWebPages is one of several SelectionGrid result lists on the search tabs,
    ''' alongside the contact, business and notes grids.
    ''' </summary>
    Friend WithEvents DbGrdSearchWebPages As SelectionGrid
    Friend WithEvents btnSearchWebPagesRefresh As System.Windows.Forms.Button
    Friend WithEvents GrpPreferencesContactDefaults As System.Windows.Forms.GroupBox
    Friend WithEvents GrpPreferencesAddressDefaults As System.Windows.Forms.GroupBox
    Friend WithEvents GrpPreferencesProgramDefaults As System.Windows.Forms.GroupBox
    Friend WithEvents lblStatisticsTimesAccessed As System.Windows.Forms.Label
    Friend WithEvents TabOptions As System.Windows.Forms.TabControl
    Friend WithEvents cboOptionsPreferencesSearchWebSitesUsing As System.Windows.Forms.ComboBox
    Friend WithEvents ProgressBarImport As System.Windows.Forms.ProgressBar
    Friend WithEvents cboOptionsPreferencesSearchContactsUsing As System.Windows.Forms.ComboBox
    Friend WithEvents cboOptionsPreferencesSearchBusinessesUsing As System.Windows.Forms.ComboBox
    Friend WithEvents cboSearchWebSitesUsing As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' AxMSMask.AxMaskEdBox is a Windows Forms wrapper around an ActiveX masked-edit control. The
    ''' COM control must be registered on the machine for the form to create it, and its text and
    ''' mask are read through the wrapper's properties, not TextBox members.
    ''' </summary>
    Friend WithEvents mskOptionsPreferencesAreaCode As AxMSMask.AxMaskEdBox
    Friend WithEvents cboOptionsPreferencesAddressType As System.Windows.Forms.ComboBox
    Friend WithEvents cboOptionsPreferencesPhoneType As System.Windows.Forms.ComboBox
    Friend WithEvents cboOptionsPreferencesCTStartAmPm As System.Windows.Forms.ComboBox
    Friend WithEvents cboOptionsPreferencesCTEndAmPm As System.Windows.Forms.ComboBox
    Friend WithEvents mskOptionsPreferencesCTStart As AxMSMask.AxMaskEdBox
    Friend WithEvents mskOptionsPreferencesCTEnd As AxMSMask.AxMaskEdBox
    Friend WithEvents lblStatisticsLastDateAccessedDisplay As System.Windows.Forms.Label
    Friend WithEvents cboOptionsPreferencesCityTown As System.Windows.Forms.ComboBox
    Friend WithEvents txtOptionsImportSelectImportFile As System.Windows.Forms.TextBox
    Friend WithEvents cboOptionsPreferencesProvinceState As System.Windows.Forms.ComboBox
    Friend WithEvents cboOptionsPreferencesCountry As System.Windows.Forms.ComboBox
    Friend WithEvents cboOptionsPreferencesContactSubGroup As System.Windows.Forms.ComboBox
    Friend WithEvents cboOptionsPreferencesContactGroup As System.Windows.Forms.ComboBox
    Friend WithEvents btnTreeViewContactGroupsCollapseAll As System.Windows.Forms.Button
    Friend WithEvents btnTreeViewContactGroupsExpandAll As System.Windows.Forms.Button
    Friend WithEvents TabPgOptionsUsers As System.Windows.Forms.TabPage
    Friend WithEvents DbGrdContactNotes As SelectionGrid
    Friend WithEvents btnInternetEmailAdd As System.Windows.Forms.Button
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents lblStatisticsLastDateAccessed As System.Windows.Forms.Label
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents ComboBox9 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents ComboBox8 As System.Windows.Forms.ComboBox
    Friend WithEvents AxMaskEdBox6 As AxMSMask.AxMaskEdBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents btnOptionsImportSelectImportFile As System.Windows.Forms.Button
    Friend WithEvents lblStatisticsDateAddedDisplay As System.Windows.Forms.Label
    Friend WithEvents ComboBox29 As System.Windows.Forms.ComboBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents ComboBox28 As System.Windows.Forms.ComboBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents ComboBox27 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents ComboBox31 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents radImportMSOfficeOutlook As System.Windows.Forms.RadioButton
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents lblStatisticsDateAdded As System.Windows.Forms.Label
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox22 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents radImportOutlookExpress As System.Windows.Forms.RadioButton
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents ComboBox24 As System.Windows.Forms.ComboBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txtContactImageTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TabPgOptionsPreferences As System.Windows.Forms.TabPage
    Friend WithEvents TabPgOptionsImport As System.Windows.Forms.TabPage
    Friend WithEvents TabPgOptionsUserIdentity As System.Windows.Forms.TabPage
    Friend WithEvents TabPgReports As System.Windows.Forms.TabPage
    Friend WithEvents TabPgOptions As System.Windows.Forms.TabPage
    Friend WithEvents TabPgSchedule As System.Windows.Forms.TabPage
    Friend WithEvents LblContactImageTitle As System.Windows.Forms.Label
    Friend WithEvents lblNotesContactNotes As System.Windows.Forms.Label
    Friend WithEvents btnNotesSave As System.Windows.Forms.Button
    Friend WithEvents btnNotesCancel As System.Windows.Forms.Button
    Friend WithEvents btnNotesAddNote As System.Windows.Forms.Button
    Friend WithEvents btnNotesRemove As System.Windows.Forms.Button
    Friend WithEvents GrpNotes As System.Windows.Forms.GroupBox
    Friend WithEvents lblInternetEmailAddress As System.Windows.Forms.Label
    Friend WithEvents PageSetupDialogContactImage As System.Windows.Forms.PageSetupDialog
    Friend WithEvents txtInternetEmailAddress As System.Windows.Forms.TextBox
    Friend WithEvents btnInternetEmailRemove As System.Windows.Forms.Button
    Friend WithEvents btnInternetEmailDefault As System.Windows.Forms.Button
    Friend WithEvents btnInternetEmailSave As System.Windows.Forms.Button
    Friend WithEvents btnInternetEmailCancel As System.Windows.Forms.Button
    Friend WithEvents ChkContactImagePreserveAspectRatio As System.Windows.Forms.CheckBox
    Friend WithEvents btnInternetEmailEmailTo As System.Windows.Forms.Button
    Friend WithEvents GrpInternetEmail As System.Windows.Forms.GroupBox
    Friend WithEvents lblInternetWebAddress As System.Windows.Forms.Label
    Friend WithEvents txtProfileIdNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblProfileDOBInception As System.Windows.Forms.Label
    Friend WithEvents lblProfileAnniversaryDate As System.Windows.Forms.Label
    Friend WithEvents PrintDocumentContactImage As PrintDocument
    Friend WithEvents lblProfileAnniversaryType As System.Windows.Forms.Label
    Friend WithEvents cboProfileAnniversaryType As System.Windows.Forms.ComboBox
    Friend WithEvents btnProfileSave As System.Windows.Forms.Button
    Friend WithEvents btnProfileCancel As System.Windows.Forms.Button
    Friend WithEvents chkAddressIsMailingAddress As System.Windows.Forms.CheckBox
    Friend WithEvents lblProfileIdNumber As System.Windows.Forms.Label
    Friend WithEvents btnContactImageRemove As System.Windows.Forms.Button
    Friend WithEvents lblContactPseudoName As System.Windows.Forms.Label
    Friend WithEvents txtTreeViewSearch As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    ''' <summary>
    ''' A TreeView raises AfterSelect with the chosen node. ExpandAll and CollapseAll act on every
    ''' node at once, and a node's Tag can carry any object, such as a record key.
    ''' </summary>
    Friend WithEvents TreeViewContactGroups As System.Windows.Forms.TreeView
    Friend WithEvents btnBusinessAddContactToBusiness As System.Windows.Forms.Button
    Friend WithEvents PrintDialogContactImage As System.Windows.Forms.PrintDialog
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents TabPgNotes As System.Windows.Forms.TabPage
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents chkContactImageStoreThumbNail As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LblContactImageSizeAdjust As System.Windows.Forms.Label
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents btnContactImagePrint As System.Windows.Forms.Button
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CDataGrid1 As SelectionGrid
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents AxMaskEdBox3 As AxMSMask.AxMaskEdBox
    Friend WithEvents AxMaskEdBox2 As AxMSMask.AxMaskEdBox
    Friend WithEvents AxMaskEdBox1 As AxMSMask.AxMaskEdBox
    Friend WithEvents cboContactImageSizeAdjust As System.Windows.Forms.ComboBox
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents btnContactImageOptions As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents BtnContactImageCancel As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents lblContactImageNoteFileNaming As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtContactBusinessName As System.Windows.Forms.TextBox
    Friend WithEvents lblContactBusinessName As System.Windows.Forms.Label
    Friend WithEvents txtContactDefaultEmailAddress As System.Windows.Forms.TextBox
    Friend WithEvents btnContactSave As System.Windows.Forms.Button
    Friend WithEvents BtnContactImageSave As System.Windows.Forms.Button
    Friend WithEvents lblContactImageAquiredFileName As System.Windows.Forms.Label
    Friend WithEvents btnContactCancel As System.Windows.Forms.Button
    Friend WithEvents btnContactPhoneSave As System.Windows.Forms.Button
    Friend WithEvents btnContactPhoneCancel As System.Windows.Forms.Button
    Friend WithEvents btnAddressCancel As System.Windows.Forms.Button
    Friend WithEvents btnAddressSave As System.Windows.Forms.Button
    Friend WithEvents lblContactEmailAddress As System.Windows.Forms.Label
    Friend WithEvents btnContactEmailTo As System.Windows.Forms.Button
    Friend WithEvents lblAddressLocnDesc As System.Windows.Forms.Label
    Friend WithEvents mskContactPhoneCallTimeEnd As AxMSMask.AxMaskEdBox
    Friend WithEvents mskContactPhoneCallTimeStart As AxMSMask.AxMaskEdBox
    Friend WithEvents mnuMainMenuDevelopment As System.Windows.Forms.MenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtContactImageAquiredFileName As System.Windows.Forms.TextBox
    Friend WithEvents btnContactImageInsert As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPgSearchWebPages As System.Windows.Forms.TabPage
    Friend WithEvents BtnSearchContactsAdd As System.Windows.Forms.Button
    Friend WithEvents BtnSearchBusinessesAdd As System.Windows.Forms.Button
    Friend WithEvents DbGrdSearchBusinesses As SelectionGrid
    Friend WithEvents DbGrdSearchContacts As SelectionGrid
    Friend WithEvents ProgressBarMainForm As System.Windows.Forms.ProgressBar
    Friend WithEvents DbGrdContactPhoneNumbers As SelectionGrid
    Friend WithEvents DbGrdAddresses As SelectionGrid
    Friend WithEvents GrpAddress As System.Windows.Forms.GroupBox
    Friend WithEvents lblContactGroup As System.Windows.Forms.Label
    Friend WithEvents btnContactImageAquireFromClipBoard As System.Windows.Forms.Button
    Friend WithEvents lblContactSubGroup As System.Windows.Forms.Label
    Friend WithEvents LblContactImageDisplayTitle As System.Windows.Forms.Label
    Friend WithEvents lblContactPhoneNumber As System.Windows.Forms.Label
    Friend WithEvents lblContactPhoneNumberExt As System.Windows.Forms.Label
    Friend WithEvents lblContactPhoneCallTimes As System.Windows.Forms.Label
    Friend WithEvents lblContactPhoneCallTimesMisc As System.Windows.Forms.Label
    Friend WithEvents btnContactPhoneAdd As System.Windows.Forms.Button
    Friend WithEvents txtAddressStreetNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblAddressStreetNumber As System.Windows.Forms.Label
    Friend WithEvents txtAddressUnitNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblAddressUnitNumber As System.Windows.Forms.Label
    Friend WithEvents txtAddressFloorNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents lblAddressFloorNumber As System.Windows.Forms.Label
    Friend WithEvents txtAddressBuzzCode As System.Windows.Forms.TextBox
    Friend WithEvents PicContactImage As System.Windows.Forms.PictureBox
    Friend WithEvents lblAddressBuzzCode As System.Windows.Forms.Label
    Friend WithEvents lblAddressStreetName As System.Windows.Forms.Label
    Friend WithEvents cboAddressStreetName As System.Windows.Forms.ComboBox
    Friend WithEvents txtAddressPOBoxStation As System.Windows.Forms.TextBox
    Friend WithEvents lblAddressPOBoxStation As System.Windows.Forms.Label
    Friend WithEvents lblAddressDistrict As System.Windows.Forms.Label
    Friend WithEvents cboAddressDistrict As System.Windows.Forms.ComboBox
    Friend WithEvents lblAddressCityTown As System.Windows.Forms.Label
    Friend WithEvents cboAddressCityTown As System.Windows.Forms.ComboBox
    Friend WithEvents mnuMainMRUBusinesses As System.Windows.Forms.MenuItem
    Friend WithEvents lblAddressProvinceState As System.Windows.Forms.Label
    Friend WithEvents cboAddressProvinceState As System.Windows.Forms.ComboBox
    Friend WithEvents lblAddressCountry As System.Windows.Forms.Label
    Friend WithEvents chkContactImagePreviewThumbNail As System.Windows.Forms.CheckBox
    Friend WithEvents cboAddressCountry As System.Windows.Forms.ComboBox
    Friend WithEvents txtAddressPostalZip As System.Windows.Forms.TextBox
    Friend WithEvents lblAddressPostalZip As System.Windows.Forms.Label
    Friend WithEvents txtAddressNotes As System.Windows.Forms.TextBox
    Friend WithEvents lblAddressNotes As System.Windows.Forms.Label
    Friend WithEvents btnAddressAdd As System.Windows.Forms.Button
    Friend WithEvents btnAddressRemove As System.Windows.Forms.Button
    Friend WithEvents btnAddressSetAsDefault As System.Windows.Forms.Button
    Friend WithEvents mnuMainMRUContacts As System.Windows.Forms.MenuItem
    Friend WithEvents btnAddressPickAddress As System.Windows.Forms.Button
    Friend WithEvents GrpContact As System.Windows.Forms.GroupBox
    Friend WithEvents GrpContactPhone As System.Windows.Forms.GroupBox
    Friend WithEvents btnContactAdd As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents btnContactPhoneSetAsDefault As System.Windows.Forms.Button
    Friend WithEvents cboContactGroup As System.Windows.Forms.ComboBox
    Friend WithEvents cboContactSubGroup As System.Windows.Forms.ComboBox
    Friend WithEvents btnContactRemove As System.Windows.Forms.Button
    Friend WithEvents txtContactPhoneNumberExt As System.Windows.Forms.TextBox
    Friend WithEvents cboContactPhoneCallTimeStartAmPm As System.Windows.Forms.ComboBox
    Friend WithEvents cboContactPhoneCallTimeEndAmPm As System.Windows.Forms.ComboBox
    Friend WithEvents txtSearchNotesContactNote As System.Windows.Forms.TextBox
    Friend WithEvents btnContactPhoneRemove As System.Windows.Forms.Button
    Friend WithEvents lblContactLastName As System.Windows.Forms.Label
    Friend WithEvents lblContactFirstName As System.Windows.Forms.Label
    Friend WithEvents txtContactLastName As System.Windows.Forms.TextBox
    Friend WithEvents cboContactSalutation As System.Windows.Forms.ComboBox
    Friend WithEvents txtProfileHeight As System.Windows.Forms.TextBox
    Friend WithEvents lblContactSalutation As System.Windows.Forms.Label
    Friend WithEvents txtContactFirstName As System.Windows.Forms.TextBox
    Friend WithEvents TabPgProfile As System.Windows.Forms.TabPage
    Friend WithEvents TabPgView As System.Windows.Forms.TabPage
    Friend WithEvents txtSearchBusinessesFor As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchBusinessesFor As System.Windows.Forms.Label
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents lblSearchBusinessesUsing As System.Windows.Forms.Label
    Friend WithEvents cboSearchBusinessesUsing As System.Windows.Forms.ComboBox
    Friend WithEvents lblSearchContactsFor As System.Windows.Forms.Label
    Friend WithEvents lblSearchContactsUsing As System.Windows.Forms.Label
    Friend WithEvents TabPgInternet As System.Windows.Forms.TabPage
    Friend WithEvents TabPgAddress As System.Windows.Forms.TabPage
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents txtProfileWeight As System.Windows.Forms.TextBox
    Friend WithEvents cboProfileEyeColor As System.Windows.Forms.ComboBox
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents cboProfileHairColor As System.Windows.Forms.ComboBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents lblSearchNotesDateTimeModified As System.Windows.Forms.Label
    Friend WithEvents cboProfileEducation As System.Windows.Forms.ComboBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents cboProfileMajorInterest As System.Windows.Forms.ComboBox
    Friend WithEvents lblProfileMajorInterest As System.Windows.Forms.Label
    Friend WithEvents cboProfileFavoriteFood As System.Windows.Forms.ComboBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents cboProfileGender As System.Windows.Forms.ComboBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents lblStatisticsLastDateModifiedDisplay As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents BtnProfileAutoContactID As System.Windows.Forms.Button
    Friend WithEvents txtProfilePseudonym As System.Windows.Forms.TextBox
    Friend WithEvents BtnSearchNotesLoadContact As System.Windows.Forms.Button
    Friend WithEvents mskProfileDOBInception As AxMSMask.AxMaskEdBox
    Friend WithEvents cboProfileProfession As System.Windows.Forms.ComboBox
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents btnMSNMessenger As System.Windows.Forms.Button
    Friend WithEvents btnInternetICQ As System.Windows.Forms.Button
    Friend WithEvents btnInternetWebAddressSurfTo2 As System.Windows.Forms.Button
    Friend WithEvents txtInternetWebAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents GrpSearchNotes As System.Windows.Forms.GroupBox
    Friend WithEvents txtInternetICQNickName As System.Windows.Forms.TextBox
    Friend WithEvents mskInternetICQNumber As AxMSMask.AxMaskEdBox
    Friend WithEvents mskInternetIPPort As AxMSMask.AxMaskEdBox
    Friend WithEvents btnInternetIPAddressPing As System.Windows.Forms.Button
    ''' <summary>
    ''' A NumericUpDown's Value is a Decimal limited to Minimum..Maximum (default 0..100). Setting
    ''' it outside that range throws, so a day-of-month value must be checked against the month
    ''' before it is assigned, and it needs CInt to become an Integer.
    ''' </summary>
    Friend WithEvents NumProfileAnniversaryDay As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboProfileAnniversaryMonth As System.Windows.Forms.ComboBox
    Friend WithEvents txtAddressLocationName As System.Windows.Forms.TextBox
    Friend WithEvents cboSearchWebPagesDrives As System.Windows.Forms.ComboBox
    Friend WithEvents chkOptionsStartWithWindows As System.Windows.Forms.CheckBox
    Friend WithEvents btnInternetMiscCancel As System.Windows.Forms.Button
    Friend WithEvents btnInternetMiscSave As System.Windows.Forms.Button
    Friend WithEvents txtInternetMSNMessengerNickName As System.Windows.Forms.TextBox
    Friend WithEvents BtnSearchNotesFindNextInText As System.Windows.Forms.Button
    Friend WithEvents GrpProfile As System.Windows.Forms.GroupBox
    Friend WithEvents GrpInternetMisc As System.Windows.Forms.GroupBox
    Friend WithEvents GrpImage As System.Windows.Forms.GroupBox
    Friend WithEvents GrpBusinessPhone As System.Windows.Forms.GroupBox
    Friend WithEvents GrpBusiness As System.Windows.Forms.GroupBox
    Friend WithEvents GrpContactsReport As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' An OpenFileDialog's Filter is pairs of description and pattern separated by "|". FileName
    ''' holds the chosen path only after ShowDialog returns DialogResult.OK.
    ''' </summary>
    Friend WithEvents OpenFileDialogGraphics As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuMainMenuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainMenuHelpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents GrpUser As System.Windows.Forms.GroupBox
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents txtSearchNotesFor As System.Windows.Forms.TextBox
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents txtUsersUserDescription As System.Windows.Forms.TextBox
    Friend WithEvents txtUsersUserFullName As System.Windows.Forms.TextBox
    Friend WithEvents cboUsersRole As System.Windows.Forms.ComboBox
    Friend WithEvents txtUsersUserName As System.Windows.Forms.TextBox
    Friend WithEvents txtUsersUserPassword As System.Windows.Forms.TextBox
    Friend WithEvents btnUserCancel As System.Windows.Forms.Button
    Friend WithEvents btnUserSave As System.Windows.Forms.Button
    Friend WithEvents btnUserAdd As System.Windows.Forms.Button
    Friend WithEvents btnUserRemove As System.Windows.Forms.Button
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnOptionsCancel As System.Windows.Forms.Button
    Friend WithEvents btnOptionsSave As System.Windows.Forms.Button
    Friend WithEvents cboProfileRelationType As System.Windows.Forms.ComboBox
    Friend WithEvents Label80 As System.Windows.Forms.Label
    ''' <summary>
    ''' The notes area has its own PrintDocument, PageSetupDialog and PrintDialog.
    ''' PrintDialog.Document must point at this PrintDocument for printer choices to reach its
    ''' PrinterSettings.
    ''' </summary>
    Friend WithEvents PrintDocumentContactNote As PrintDocument
    Friend WithEvents PageSetupDialogContactNote As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PrintDialogContactNote As System.Windows.Forms.PrintDialog
    Friend WithEvents TabPgSearchNotes As System.Windows.Forms.TabPage
    Friend WithEvents DbGrdSearchNotes As SelectionGrid
    Friend WithEvents cboSearchNotesUsing As System.Windows.Forms.ComboBox
    Friend WithEvents Label81 As System.Windows.Forms.Label

    ''' <summary>
    ''' An IContainer holds non-visual components that were added with it as their container.
    ''' Disposing the container disposes each of them once, in one call.
    ''' </summary>
    Private _components As System.ComponentModel.IContainer
#End Region

    ''' <summary>
    ''' AddressLabelSet is a class-level value, so it persists between handler calls like the other
    ''' instance fields.
    ''' </summary>
    Private _contactRecord As AddressLabelSet

    'Connection String Necessary to connect to Database
    Private _connectionString As String

    ''' <summary>
    ''' Two adapters with near-identical names exist side by side: _contactsDataAdapter is Private,
    ''' while _contactsAdapter on the next line is Public. They are separate fields, and filling one
    ''' never fills the other.
    ''' </summary>
    Private _contactsDataAdapter As OleDbDataAdapter
    ''' <summary>
    ''' OleDbDataAdapter.Fill opens its SelectCommand's connection if it is closed and closes it
    ''' again afterward, and returns the number of rows added. Update writes through InsertCommand,
    ''' UpdateCommand and DeleteCommand, which must be set directly or generated by an
    ''' OleDbCommandBuilder; otherwise it throws for any changed row.
    ''' </summary>
    Public _contactsAdapter As OleDbDataAdapter
    Public _businessesAdapter As OleDbDataAdapter
    Public NotesAdapter As OleDbDataAdapter
    Public PhoneNumberAdapter As OleDbDataAdapter
    Public _addressAdapter As OleDbDataAdapter
    Public FilteredRecipientsAdapter As OleDbDataAdapter
    Public _internetDataAdapter As OleDbDataAdapter
    Public NoteAdapter As OleDbDataAdapter
    Public EmailAddressAdapter As OleDbDataAdapter
    ''' <summary>
    ''' CurrentContactId is a Long, so it holds 0 until assigned. As a Public field, any code can
    ''' change it without the form noticing.
    ''' </summary>
    Public CurrentContactId As Long
    ''' <summary>
    ''' Three Public adapters of the same type sit ready for queries; each holds its own
    ''' SelectCommand, so a Fill on one does not change the query of another.
    ''' </summary>
    Public ScratchAdapterOne As OleDbDataAdapter
    Public ScratchAdapterTwo As OleDbDataAdapter
    Public ScratchAdapterThree As OleDbDataAdapter
    Public ContactsQueryAdapter As OleDbDataAdapter
    ''' <summary>
    ''' A DataTable records each row's RowState. Update writes only rows marked Added, Modified or
    ''' Deleted, and AcceptChanges resets all rows to Unchanged, so calling AcceptChanges before
    ''' Update leaves nothing to write.
    ''' </summary>
    Public ContactsData As DataSet
    ''' <summary>
    ''' A standalone DataTable and a table inside a DataSet are both plain references. If this field
    ''' is set to a table of ContactsData, changes through either name land in the same rows.
    ''' </summary>
    Public ContactsTable As DataTable
    ''' <summary>
    ''' The phone, business and users groups each pair an adapter with a DataSet and a DataTable.
    ''' Filling into the DataSet creates or reuses a table by name, while the DataTable field points
    ''' wherever it was last set.
    ''' </summary>
    Public _phoneAdapter As OleDbDataAdapter
    Public _phoneSet As DataSet
    Public _phoneTable As DataTable
    Public _businessAdapter As OleDbDataAdapter
    Public _businessSet As DataSet
    Public _businessTable As DataTable
    Public _usersAdapter As OleDbDataAdapter
    Public _usersSet As DataSet
    Public _usersTable As DataTable
    ''' <summary>
    ''' Unlike a local variable, a Long field keeps its value between successive PrintPage events. A
    ''' count that runs across pages must therefore be reset before each print or preview run.
    ''' </summary>
    Public PrintedRowCount As Long
    ''' <summary>
    ''' These Public Boolean flags start False and can be set from any code holding the form,
    ''' including another handler during a long operation.
    ''' </summary>
    Public ExitRequested As Boolean
    ''' <summary>
    ''' For a loop to react to SearchAborted, it must read the flag between steps and let the
    ''' message loop run (for example with Application.DoEvents) so the click that sets it can be
    ''' handled.
    ''' </summary>
    Public SearchAborted As Boolean
    ''' <summary>
    ''' These Private working fields keep progress between calls (depth, count, drive, last folder,
    ''' busy flag) and start at 0, Nothing or False.
    ''' </summary>
    Private FolderDepth As Long
    Private FoundCount As Integer
    Private DriveLetter As String
    Private LastExaminedFolder As String
    ''' <summary>
    ''' IsSearching is a plain Boolean field with no locking. Reads and writes from the UI thread
    ''' are consistent, but access from a worker thread is not coordinated by this field alone.
    ''' </summary>
    Private IsSearching As Boolean
    ''' <summary>
    ''' An Integer position is the kind of start index String.IndexOf accepts. The index must stay
    ''' between 0 and the text length, or IndexOf throws ArgumentOutOfRangeException.
    ''' </summary>
    Private _searchPosition As Integer
    ''' <summary>
    ''' An array declared without bounds is Nothing until ReDim or an assignment creates it, so
    ''' reading Length or an element before then throws NullReferenceException. ReDim without
    ''' Preserve discards existing values.
    ''' </summary>
    Private _contactIdList() As Long
    Private _businessIdList() As Long
    ''' <summary>
    ''' These Long counters start at 0 and are never reset on their own; a second run adds to the
    ''' first unless they are set back to 0.
    ''' </summary>
    Private _importedCount As Long
    Private _excludedCount As Long
    ''' <summary>
    ''' DateTime ticks are 100-nanosecond intervals since 0001-01-01 and fit in a Long. New
    ''' DateTime(ticks) turns the value back into a date, and one second is 10,000,000 ticks.
    ''' </summary>
    Private _dateAddedTicks As Long
    ''' <summary>
    ''' An Image wraps unmanaged GDI+ resources; replacing this field without calling Dispose on the
    ''' old image leaves those resources held until finalization.
    ''' </summary>
    Private _clipboardImage As Image
    ''' <summary>
    ''' A RegistryKey from Microsoft.Win32 keeps an open handle until Close or Dispose. Writing
    ''' through it requires the key to have been opened writable, or SetValue throws
    ''' UnauthorizedAccessException.
    ''' </summary>
    Private _registryKey As RegistryKey
    ''' <summary>
    ''' Color is a structure, so these fields hold copies. Their default is Color.Empty (IsEmpty is
    ''' True), which is different from Color.Black, so "never saved" can be told apart from a saved
    ''' black.
    ''' </summary>
    Private SavedForeColor As Color
    Private SavedBackColor As Color

End Class
