' Declares the form's control and printing-component fields, spanning contact entry, messaging
' buttons, page margins, header and footer text, printer choice, page range, copies, scale and
' zoom. Every field is Friend and WithEvents, so other code in the same assembly can reach it, and
' handlers bound with Handles move to a new object whenever the field is reassigned. Nothing is
' created or laid out here.
Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

	Friend WithEvents TitleLabel3 As System.Windows.Forms.Label
	Friend WithEvents SubtitleLabel As System.Windows.Forms.Label
	Friend WithEvents PathLabel As System.Windows.Forms.Label
	Friend WithEvents SizeLabel As System.Windows.Forms.Label
	Friend WithEvents MsnButton As System.Windows.Forms.Button
	Friend WithEvents IcqButton As System.Windows.Forms.Button
	Friend WithEvents WebAddress2GoButton As System.Windows.Forms.Button
	Friend WithEvents MarginTextBox As System.Windows.Forms.TextBox
	Friend WithEvents HeaderTextBox As System.Windows.Forms.TextBox
	''' <summary>
	''' AxMaskEdBox is an AxHost wrapper around an ActiveX masked-edit control, so that COM control
	''' must be registered on the machine before the form can load; StartDateMask and EndDateMask
	''' share this dependency.
	''' </summary>
	Friend WithEvents StartDateMask As AxMSMask.AxMaskEdBox
	Friend WithEvents EndDateMask As AxMSMask.AxMaskEdBox
	Friend WithEvents IpAddressButton As System.Windows.Forms.Button
	''' <summary>
	''' A NumericUpDown holds a Decimal kept between its Minimum and Maximum, so any day value read
	''' from it needs converting before use as an integer.
	''' </summary>
	Friend WithEvents AnniversaryDayNumeric As System.Windows.Forms.NumericUpDown
	Friend WithEvents AnniversaryMonthComboBox As System.Windows.Forms.ComboBox
	Friend WithEvents FooterTextBox2 As System.Windows.Forms.TextBox
	Friend WithEvents OrientationCombo As System.Windows.Forms.ComboBox
	Friend WithEvents ShowHeaderCheck As System.Windows.Forms.CheckBox
	Friend WithEvents InternetCancelButton As System.Windows.Forms.Button
	Friend WithEvents InternetSaveButton As System.Windows.Forms.Button
	Friend WithEvents FilterTextBox4 As System.Windows.Forms.TextBox

	Friend WithEvents MarginsGroup As System.Windows.Forms.GroupBox
	Friend WithEvents HeaderGroup As System.Windows.Forms.GroupBox
	Friend WithEvents FooterGroup As System.Windows.Forms.GroupBox
	Friend WithEvents PrinterGroup As System.Windows.Forms.GroupBox
	Friend WithEvents OrientationGroup As System.Windows.Forms.GroupBox
	Friend WithEvents PaperGroup As System.Windows.Forms.GroupBox
	''' <summary>
	''' These are classic MenuItem objects rather than ToolStripMenuItem, so they belong to a
	''' MainMenu or ContextMenu and signal selection through their Click event.
	''' </summary>
	Friend WithEvents PrintMenuItem As System.Windows.Forms.MenuItem
	Friend WithEvents ExitMenuItem As System.Windows.Forms.MenuItem
	Friend WithEvents RangeGroup As System.Windows.Forms.GroupBox
	Friend WithEvents MarginLeftLabel As System.Windows.Forms.Label
	Friend WithEvents MarginRightLabel As System.Windows.Forms.Label
	Friend WithEvents MarginTopLabel As System.Windows.Forms.Label
	Friend WithEvents MarginBottomLabel As System.Windows.Forms.Label
	Friend WithEvents HeaderLabel3 As System.Windows.Forms.Label
	Friend WithEvents HeaderLeftTextBox As System.Windows.Forms.TextBox
	Friend WithEvents FromPageTextBox As System.Windows.Forms.TextBox
	Friend WithEvents PrinterCombo As System.Windows.Forms.ComboBox
	Friend WithEvents ToPageTextBox As System.Windows.Forms.TextBox
	Friend WithEvents CopiesTextBox As System.Windows.Forms.TextBox
	Friend WithEvents UserCancelButton As System.Windows.Forms.Button
	Friend WithEvents UserSaveButton As System.Windows.Forms.Button
	Friend WithEvents HelpButton2 As System.Windows.Forms.Button
	Friend WithEvents SetupButton As System.Windows.Forms.Button
	Friend WithEvents PrinterLabel As System.Windows.Forms.Label
	Friend WithEvents NameTextBox2 As System.Windows.Forms.TextBox
	Friend WithEvents SourceCombo As System.Windows.Forms.ComboBox
	Friend WithEvents PropertiesButton As System.Windows.Forms.Button
	Friend WithEvents PreferencesCancelButton As System.Windows.Forms.Button
	Friend WithEvents PreferencesSaveButton As System.Windows.Forms.Button
	Friend WithEvents ScaleCombo As System.Windows.Forms.ComboBox
	Friend WithEvents ScaleLabel As System.Windows.Forms.Label
	''' <summary>
	''' The PrintDocument raises PrintPage once per page, and further pages are printed only while
	''' the handler sets HasMorePages to True.
	''' </summary>
	Friend WithEvents Document As System.Drawing.Printing.PrintDocument
	''' <summary>
	''' ShowDialog on a PageSetupDialog throws ArgumentException unless Document, PageSettings or
	''' PrinterSettings is set first, so it is normally pointed at Document beforehand.
	''' </summary>
	Friend WithEvents PageSetup As System.Windows.Forms.PageSetupDialog
	Friend WithEvents PrintDialogBox As System.Windows.Forms.PrintDialog
	Friend WithEvents SettingsTab2 As System.Windows.Forms.TabPage
	Friend WithEvents ZoomCombo As System.Windows.Forms.ComboBox
	Friend WithEvents ZoomLabel As System.Windows.Forms.Label
End Class
