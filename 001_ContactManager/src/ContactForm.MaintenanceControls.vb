' Declares the controls used by ContactForm as Friend WithEvents fields: check boxes, buttons,
' combo boxes, text boxes, labels, group boxes, two context menus with their items, a timer, an
' image list, progress bars, a folder dialog and a SelectionGrid. Because every field is
' WithEvents, assigning a control to it attaches the class's Handles-declared event handlers to
' that instance and detaches them from the previous one. A field stays Nothing until a control is
' assigned to it.
Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents CheckOptionFirst As System.Windows.Forms.CheckBox
    Friend WithEvents CheckOptionSecond As System.Windows.Forms.CheckBox
    Friend WithEvents CheckOptionThird As System.Windows.Forms.CheckBox
    Friend WithEvents CheckOptionFourth As System.Windows.Forms.CheckBox
    Friend WithEvents ClickActionFirst As System.Windows.Forms.Button
    Friend WithEvents ClickActionSecond As System.Windows.Forms.Button
    Friend WithEvents LabelFirst As System.Windows.Forms.Label
    ''' <summary>
    ''' The Global qualifier resolves Controls from the root namespace, so the inherited
    ''' Form.Controls property or a nearer namespace named Controls cannot capture the name.
    ''' </summary>
    Friend WithEvents ValueSelector As Global.Controls.SelectionGrid
    Friend WithEvents ButtonThird As System.Windows.Forms.Button
    Friend WithEvents ButtonFourth As System.Windows.Forms.Button
    ''' <summary>
    ''' SelectedIndex is -1 while nothing is selected, so code that reads SelectedItem must allow
    ''' for Nothing.
    ''' </summary>
    Friend WithEvents ComboFirst As System.Windows.Forms.ComboBox
    Friend WithEvents ComboSecond As System.Windows.Forms.ComboBox
    Friend WithEvents LabelSecond As System.Windows.Forms.Label
    Friend WithEvents ComboThird As System.Windows.Forms.ComboBox
    Friend WithEvents LabelThird As System.Windows.Forms.Label
    Friend WithEvents ComboFourth As System.Windows.Forms.ComboBox
    Friend WithEvents LabelFourth As System.Windows.Forms.Label
    Friend WithEvents TextFirst As System.Windows.Forms.TextBox
    Friend WithEvents TextSecond As System.Windows.Forms.TextBox
    Friend WithEvents ButtonFifth As System.Windows.Forms.Button
    Friend WithEvents ContextMenuMain As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItemFirst As System.Windows.Forms.MenuItem
    Friend WithEvents LabelFifth As System.Windows.Forms.Label
    ''' <summary>
    ''' A RadioButton with AutoCheck on cannot be cleared by the user clicking it again, only by
    ''' checking another radio button in the same container or by setting Checked in code.
    ''' </summary>
    Friend WithEvents RadioFirst As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonSixth As System.Windows.Forms.Button
    Friend WithEvents TextThird As System.Windows.Forms.TextBox
    Friend WithEvents LabelSixth As System.Windows.Forms.Label
    Friend WithEvents TextFourth As System.Windows.Forms.TextBox
    Friend WithEvents LabelSeventh As System.Windows.Forms.Label
    Friend WithEvents LabelEighth As System.Windows.Forms.Label
    Friend WithEvents GroupFirst As System.Windows.Forms.GroupBox
    Friend WithEvents MenuItemSecond As System.Windows.Forms.MenuItem
    Friend WithEvents LabelNinth As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler may update these controls
    ''' without Invoke; it raises nothing until Enabled is set or Start is called.
    ''' </summary>
    Friend WithEvents RefreshTimer2 As System.Windows.Forms.Timer
    Friend WithEvents IconSet As System.Windows.Forms.ImageList
    Friend WithEvents MenuItemThird As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemFourth As System.Windows.Forms.MenuItem
    Friend WithEvents ButtonSeventh As System.Windows.Forms.Button
    Friend WithEvents ContextMenuSecond As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItemFifth As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemSixth As System.Windows.Forms.MenuItem
    Friend WithEvents ButtonEighth As System.Windows.Forms.Button
    Friend WithEvents TabPageMain As System.Windows.Forms.TabPage
    Friend WithEvents ButtonNinth As System.Windows.Forms.Button
    Friend WithEvents GroupSecond As System.Windows.Forms.GroupBox
    Friend WithEvents GroupThird As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonTenth As System.Windows.Forms.Button
    Friend WithEvents LabelTenth As System.Windows.Forms.Label
    Friend WithEvents ButtonEleventh As System.Windows.Forms.Button
    Friend WithEvents TextFifth As System.Windows.Forms.TextBox
    Friend WithEvents GroupFourth As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonTwelfth As System.Windows.Forms.Button
    Friend WithEvents ButtonThirteenth As System.Windows.Forms.Button
    Friend WithEvents LabelEleventh As System.Windows.Forms.Label
    Friend WithEvents TextSixth As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Value must lie between Minimum and Maximum, which default to 0 and 100; setting 150 with
    ''' those defaults throws ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents ProgressFirst As System.Windows.Forms.ProgressBar
    Friend WithEvents LabelTwelfth As System.Windows.Forms.Label
    Friend WithEvents ProgressSecond As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressThird As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' ShowDialog blocks until the user closes the dialog, and SelectedPath holds a chosen folder
    ''' only when the result is DialogResult.OK.
    ''' </summary>
    Friend WithEvents FolderDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents MenuItemSeventh As System.Windows.Forms.MenuItem
    Friend WithEvents ButtonFourteenth As System.Windows.Forms.Button
    Friend WithEvents GroupFifth As System.Windows.Forms.GroupBox
    Friend WithEvents LabelThirteenth As System.Windows.Forms.Label
    Friend WithEvents LabelFourteenth As System.Windows.Forms.Label
End Class
