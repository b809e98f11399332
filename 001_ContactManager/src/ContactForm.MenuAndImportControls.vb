' Declares the form's menu, search, notes, image, printing, import/export, filter and report
' controls as Friend WithEvents fields, so methods of this class can attach to their events with
' Handles clauses. Because the fields are WithEvents, assigning a different control to one moves
' any Handles-bound handlers from the old instance to the new one. Each field holds Nothing until
' a control is assigned, so code that reads these fields must run after that assignment.
Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The Global qualifier makes Controls resolve from the root namespace, so it is not confused
    ''' with a nested namespace or with the form's inherited Controls property.
    ''' </summary>
    Friend WithEvents NotesGrid2 As Global.Controls.SelectionGrid
    Friend WithEvents HeaderLabel4 As System.Windows.Forms.Label
    Friend WithEvents SearchTextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents SearchButton2 As System.Windows.Forms.Button
    Friend WithEvents SearchGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents LoadNoteContactButton As System.Windows.Forms.Button
    Friend WithEvents SearchLabel2 As System.Windows.Forms.Label
    Friend WithEvents TitleLabel4 As System.Windows.Forms.Label
    Friend WithEvents TitleTextBox2 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' These are classic MenuItem objects, which raise Click and Popup events rather than the
    ''' ToolStrip item events.
    ''' </summary>
    Friend WithEvents FileMenuOpenItem As System.Windows.Forms.MenuItem
    Friend WithEvents FileMenuSaveItem As System.Windows.Forms.MenuItem
    Friend WithEvents DetailLabel As System.Windows.Forms.Label
    Friend WithEvents DetailButton As System.Windows.Forms.Button
    Friend WithEvents DetailTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NoteLabel3 As System.Windows.Forms.Label
    Friend WithEvents NoteCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents ImageOptionsButton As System.Windows.Forms.Button
    Friend WithEvents ImagePrintButton As System.Windows.Forms.Button
    ''' <summary>
    ''' For choices made in either dialog to affect printing, the dialog's Document property must
    ''' reference NotesPrintDocument; the document then raises PrintPage once per page until
    ''' HasMorePages is left False.
    ''' </summary>
    Friend WithEvents PrintOptionsDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents NotesPrintDocument As System.Drawing.Printing.PrintDocument
    Friend WithEvents PageSetupOptions As System.Windows.Forms.PageSetupDialog
    Friend WithEvents NotesTab As System.Windows.Forms.TabPage
    Friend WithEvents ContentPanel As System.Windows.Forms.Panel
    ''' <summary>
    ''' Radio buttons exclude each other only when they share the same parent container, so both
    ''' sort options must sit in one container to behave as a single choice.
    ''' </summary>
    Friend WithEvents SortByDateRadio As System.Windows.Forms.RadioButton
    Friend WithEvents SortByTitleRadio As System.Windows.Forms.RadioButton
    Friend WithEvents ImportFileBrowseButton As System.Windows.Forms.Button
    Friend WithEvents ExportLabel As System.Windows.Forms.Label
    Friend WithEvents ExportPathTextBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Setting Value outside the Minimum to Maximum range throws ArgumentOutOfRangeException, so
    ''' progress values must be clamped or scaled first.
    ''' </summary>
    Friend WithEvents ExportProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents BrowseButton3 As System.Windows.Forms.Button
    ''' <summary>
    ''' This is the older DataGrid control, which gets its rows through DataSource or
    ''' SetDataBinding.
    ''' </summary>
    Friend WithEvents ResultsGrid As System.Windows.Forms.DataGrid
    ''' <summary>
    ''' FileName is meaningful only when ShowDialog returns DialogResult.OK; on Cancel it keeps its
    ''' earlier value.
    ''' </summary>
    Friend WithEvents ImportFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OptionsGroup2 As System.Windows.Forms.GroupBox
    Friend WithEvents FilterGroup As System.Windows.Forms.GroupBox
    Friend WithEvents SortGroup As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Each check box is independent, so any combination of the three, including none, can be
    ''' checked.
    ''' </summary>
    Friend WithEvents IncludeEmailAddressCheck As System.Windows.Forms.CheckBox
    Friend WithEvents IncludeStreetAddressCheck As System.Windows.Forms.CheckBox
    Friend WithEvents IncludePhoneNumberCheck As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' SelectedIndex is -1 and SelectedItem is Nothing while no category is chosen.
    ''' </summary>
    Friend WithEvents CategoryComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CategoryLabel2 As System.Windows.Forms.Label
    Friend WithEvents ReportPreviewButton As System.Windows.Forms.Button
    Friend WithEvents ReportPrintButton As System.Windows.Forms.Button
    Friend WithEvents ViewContactTreeMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ViewMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ViewAddressMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ViewInternetMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ViewMiscMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ViewImageMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ViewNotesMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents AddContactMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents AddAddressMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents AddPhoneNumberMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents AddEmailAddressMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents AddNoteMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents RecentMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents AddMenu As System.Windows.Forms.MenuItem
    Friend WithEvents ViewContactDetailsMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents OpenMenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents PrintMenu As System.Windows.Forms.MenuItem
    Friend WithEvents PrintContactSummaryMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents PrintContactImageMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents PrintContactsReportMenuItem As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A TabPage appears only after it has been added to this control's TabPages collection.
    ''' </summary>
    Friend WithEvents NotesTabControl As System.Windows.Forms.TabControl
    Friend WithEvents FirstTabPage As System.Windows.Forms.TabPage
    Friend WithEvents SecondTabPage As System.Windows.Forms.TabPage
    Friend WithEvents SummaryTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SummaryOptionsGroupBox As System.Windows.Forms.GroupBox
End Class 'ContactForm
