' Holds the control fields for one part of a partial form class, so every other part of
' ContactForm shares these same fields. Each field is declared WithEvents, so methods in any part
' of the class can bind to the control's events with Handles clauses. Friend access also opens
' them to other code in the same assembly. Nothing here creates a control, so each field is
' Nothing until some code assigns it.
Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Assigning a new control to a WithEvents field detaches Handles-bound handlers from the old
    ''' control and attaches them to the new one, so replacing a control keeps its event wiring.
    ''' </summary>
    Friend WithEvents MainComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents MainLabel As System.Windows.Forms.Label
    Friend WithEvents SecondaryComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SecondaryLabel As System.Windows.Forms.Label
    Friend WithEvents TertiaryComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TertiaryLabel As System.Windows.Forms.Label
    Friend WithEvents HeaderLabel2 As System.Windows.Forms.Label
    Friend WithEvents MainTextBox As System.Windows.Forms.TextBox
    Friend WithEvents QuaternaryComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents QuaternaryLabel As System.Windows.Forms.Label
    Friend WithEvents FooterLabel As System.Windows.Forms.Label
    Friend WithEvents FooterTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NoteLabel As System.Windows.Forms.Label
    Friend WithEvents NoteTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CaptionLabel As System.Windows.Forms.Label
    Friend WithEvents CaptionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PromptLabel As System.Windows.Forms.Label
    Friend WithEvents PromptTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FirstButton As System.Windows.Forms.Button
    Friend WithEvents FirstValueLabel As System.Windows.Forms.Label
    Friend WithEvents SecondValueLabel As System.Windows.Forms.Label
    Friend WithEvents ThirdValueLabel As System.Windows.Forms.Label
    Friend WithEvents FourthValueLabel As System.Windows.Forms.Label
    Friend WithEvents FifthValueLabel As System.Windows.Forms.Label
    Friend WithEvents SixthValueLabel As System.Windows.Forms.Label
    Friend WithEvents DetailsGroupBox As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' These four grids use SelectionGrid from the Controls namespace, qualified with Global so
    ''' that a nested namespace or type named Controls cannot shadow it.
    ''' </summary>
    Friend WithEvents PhoneNumberGrid As Global.Controls.SelectionGrid
    Friend WithEvents ContactPhoneNumbersGrid As Global.Controls.SelectionGrid
    Friend WithEvents LoadProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents SearchContactsGrid As Global.Controls.SelectionGrid
    Friend WithEvents SearchBusinessesGrid As Global.Controls.SelectionGrid
    Friend WithEvents AddContactButton As System.Windows.Forms.Button
    Friend WithEvents AddBusinessButton As System.Windows.Forms.Button
    Friend WithEvents DetailsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents DetailsTabLabel As System.Windows.Forms.Label
    Friend WithEvents SummaryLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' MenuItem belongs to the MainMenu and ContextMenu model, not the ToolStrip one, so it can
    ''' only hang under a menu of that kind.
    ''' </summary>
    Friend WithEvents MainMenuItem As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Both date boxes are ActiveX controls hosted through the AxMSMask wrapper, so the form
    ''' depends on that ActiveX control being present at run time.
    ''' </summary>
    Friend WithEvents StartDateMaskBox As AxMSMask.AxMaskEdBox
    Friend WithEvents EndDateMaskBox As AxMSMask.AxMaskEdBox
    Friend WithEvents DateRangeLabel As System.Windows.Forms.Label
    Friend WithEvents ApplyFilterButton As System.Windows.Forms.Button
    Friend WithEvents FilterLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Address, phone number and contact each get their own save and cancel button, so each pair
    ''' can carry separate Click handlers.
    ''' </summary>
    Friend WithEvents AddressSaveButton As System.Windows.Forms.Button
    Friend WithEvents AddressCancelButton As System.Windows.Forms.Button
    Friend WithEvents PhoneNumberCancelButton As System.Windows.Forms.Button
    Friend WithEvents PhoneNumberSaveButton As System.Windows.Forms.Button
    Friend WithEvents ContactCancelButton As System.Windows.Forms.Button
    Friend WithEvents ContactSaveButton As System.Windows.Forms.Button
    Friend WithEvents SearchTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SearchLabel As System.Windows.Forms.Label
    Friend WithEvents FilterTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FilterValueLabel As System.Windows.Forms.Label
#End Region

End Class
