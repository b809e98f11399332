' Declares the control fields of ContactForm for e-mail recipients, report printing, the tray
' icon, and search and filter controls, as one part of a partial form class. Each field is
' WithEvents, so handlers elsewhere in the class can attach to it with Handles clauses. None is
' created or placed here, so each stays Nothing until other code in the class assigns it.
Option Explicit On 
Imports System.Data.OleDb

Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The two masked date boxes are ActiveX interop wrappers rather than native WinForms controls,
    ''' so their events come through the AxMSMask wrapper types.
    ''' </summary>
    Friend WithEvents MaskedDateBox As AxMSMask.AxMaskEdBox
    ''' <summary>
    ''' The four recipient combos are separate fields, not an array, so code that handles them
    ''' together must name each one.
    ''' </summary>
    Friend WithEvents FirstRecipientCombo As System.Windows.Forms.ComboBox
    Friend WithEvents SecondRecipientCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ThirdRecipientCombo As System.Windows.Forms.ComboBox
    Friend WithEvents FourthRecipientCombo As System.Windows.Forms.ComboBox
    Friend WithEvents SecondMaskedDateBox As AxMSMask.AxMaskEdBox
    Friend WithEvents SortOrderCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ListFilterCombo As System.Windows.Forms.ComboBox
    Friend WithEvents FilterCombo As System.Windows.Forms.ComboBox
    Friend WithEvents StatusCombo As System.Windows.Forms.ComboBox
    Friend WithEvents MainTabs2 As System.Windows.Forms.TabControl
    Friend WithEvents SearchGroup As System.Windows.Forms.GroupBox
    Friend WithEvents OptionsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents PreviewGroup As System.Windows.Forms.GroupBox
    Friend WithEvents SearchButton As System.Windows.Forms.Button
    ''' <summary>
    ''' The Global prefix resolves Controls from the root namespace, so a nested namespace of the
    ''' same name cannot shadow SelectionGrid.
    ''' </summary>
    Friend WithEvents SearchWebPagesGrid As Global.Controls.SelectionGrid
    Friend WithEvents SearchTextBox3 As System.Windows.Forms.TextBox

    Friend WithEvents GridContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents GridMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents CountLabel As System.Windows.Forms.Label

    ''' <summary>
    ''' A NotifyIcon shows only while its Visible property is True.
    ''' </summary>
    Friend WithEvents TrayIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents TrayContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents TrayOpenItem As System.Windows.Forms.MenuItem
    Friend WithEvents TrayExitItem As System.Windows.Forms.MenuItem
    Friend WithEvents IconMenu As System.Windows.Forms.ContextMenu

    ''' <summary>
    ''' A WinForms Timer raises Tick on the UI thread, so its handlers can update these controls
    ''' directly.
    ''' </summary>
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents FormHideMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents FormExitMenuItem As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' Assigning a new object to any WithEvents field moves its Handles-clause handlers from the
    ''' old object to the new one.
    ''' </summary>
    Friend WithEvents RecipientsTab As System.Windows.Forms.TabPage
    Friend WithEvents AccountCombo As System.Windows.Forms.ComboBox
    Friend WithEvents SubjectTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FindRecipientsGrid As Global.Controls.SelectionGrid
    Friend WithEvents FindRecipientsButton As System.Windows.Forms.Button
    Friend WithEvents ComposeTabs As System.Windows.Forms.TabControl
    Friend WithEvents ComposeTab As System.Windows.Forms.TabPage
    Friend WithEvents AttachmentsTab As System.Windows.Forms.TabPage
    Friend WithEvents CcRecipientsGrid As Global.Controls.SelectionGrid
    Friend WithEvents BccRecipientsGrid As Global.Controls.SelectionGrid
    Friend WithEvents AddCcButton As System.Windows.Forms.Button
    Friend WithEvents AddBccButton As System.Windows.Forms.Button
    Friend WithEvents AddAllListedButton As System.Windows.Forms.Button
    ''' <summary>
    ''' The print and page setup dialogs act on whatever PrintDocument is set in their Document
    ''' property.
    ''' </summary>
    Friend WithEvents ReportPrintDocument As System.Drawing.Printing.PrintDocument
    Friend WithEvents ReportPrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents ReportPreviewDialog As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents ReportPageSetup As System.Windows.Forms.PageSetupDialog
    Friend WithEvents ReportTabs As System.Windows.Forms.TabControl
    Friend WithEvents ReportTab As System.Windows.Forms.TabPage
    Friend WithEvents ReportCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ReportLabel As System.Windows.Forms.Label
    Friend WithEvents ReportSelectCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ReportHintLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' A second print dialog, document and page setup form a separate set, so each dialog must be
    ''' pointed at the document it is meant to print.
    ''' </summary>
    Friend WithEvents SecondReportPrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents SecondReportDocument As System.Drawing.Printing.PrintDocument
    Friend WithEvents SecondReportPageSetup As System.Windows.Forms.PageSetupDialog
End Class
