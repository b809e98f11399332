' Declares the child controls of a Windows Forms dialog as Friend fields of ContactForm, which
' inherits Form. Because the class is Partial, these declarations join the class's other partial
' parts at compile time as one type. Every field is declared WithEvents, so any method of
' ContactForm can bind to that control's events with a Handles clause instead of calling
' AddHandler. Most fields are standard Windows Forms controls; the rest use the ActiveX masked
' edit wrapper and the SelectionGrid type.
Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' A WithEvents field starts as Nothing, and assigning a new instance to it moves Handles-bound
    ''' handlers from the old object to the new one. Replacing a control in code therefore keeps its
    ''' event wiring without extra calls.
    ''' </summary>
    Friend WithEvents TitleTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SubtitleTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CommandButton3 As System.Windows.Forms.Button
    Friend WithEvents CommandButton4 As System.Windows.Forms.Button
    Friend WithEvents CommandButton5 As System.Windows.Forms.Button
    Friend WithEvents CaptionLabel6 As System.Windows.Forms.Label
    Friend WithEvents CommandButton7 As System.Windows.Forms.Button
    Friend WithEvents SelectionComboBox8 As System.Windows.Forms.ComboBox
    Friend WithEvents CaptionLabel9 As System.Windows.Forms.Label
    Friend WithEvents SelectionComboBox10 As System.Windows.Forms.ComboBox
    Friend WithEvents CaptionLabel11 As System.Windows.Forms.Label
    Friend WithEvents CaptionLabel12 As System.Windows.Forms.Label
    Friend WithEvents CaptionLabel13 As System.Windows.Forms.Label
    Friend WithEvents ValueTextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents SelectionComboBox15 As System.Windows.Forms.ComboBox
    Friend WithEvents DescriptionTextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents CaptionLabel17 As System.Windows.Forms.Label
    Friend WithEvents CommandButton18 As System.Windows.Forms.Button
    Friend WithEvents CommandButton19 As System.Windows.Forms.Button
    ''' <summary>
    ''' These three fields wrap an ActiveX control through an interop host rather than being native
    ''' Windows Forms controls. They work only where the underlying COM control is registered on the
    ''' machine that runs the form.
    ''' </summary>
    Friend WithEvents MaskedInput20 As AxMSMask.AxMaskEdBox
    Friend WithEvents MaskedInput21 As AxMSMask.AxMaskEdBox
    Friend WithEvents MaskedInput22 As AxMSMask.AxMaskEdBox
    Friend WithEvents CommandButton23 As System.Windows.Forms.Button
    Friend WithEvents CommandButton24 As System.Windows.Forms.Button
    Friend WithEvents CommandButton25 As System.Windows.Forms.Button
    ''' <summary>
    ''' The Global prefix makes Controls resolve from the root namespace. Without it, the name would
    ''' bind to the Controls collection property inherited from Form, and this type reference would
    ''' not compile.
    ''' </summary>
    Friend WithEvents PanelHost As Global.Controls.SelectionGrid
    Friend WithEvents CaptionLabel27 As System.Windows.Forms.Label
    Friend WithEvents SelectionComboBox28 As System.Windows.Forms.ComboBox
    Friend WithEvents SelectionComboBox29 As System.Windows.Forms.ComboBox
    Friend WithEvents CaptionLabel30 As System.Windows.Forms.Label
    Friend WithEvents SelectionComboBox31 As System.Windows.Forms.ComboBox
    Friend WithEvents CaptionLabel32 As System.Windows.Forms.Label
    Friend WithEvents CaptionLabel33 As System.Windows.Forms.Label
    Friend WithEvents CaptionLabel34 As System.Windows.Forms.Label
    Friend WithEvents NoteTextBox35 As System.Windows.Forms.TextBox
    Friend WithEvents CaptionLabel36 As System.Windows.Forms.Label
    ''' <summary>
    ''' A TabPage appears on screen only after it is added to a TabControl's TabPages collection.
    ''' Declaring the field alone does not place it on the form.
    ''' </summary>
    Friend WithEvents NotesTabPage As System.Windows.Forms.TabPage
    Friend WithEvents CommandButton38 As System.Windows.Forms.Button
    Friend WithEvents CommandButton39 As System.Windows.Forms.Button
    ''' <summary>
    ''' Nodes shown in this TreeView live in its Nodes collection. Clearing that collection removes
    ''' every node shown in the tree.
    ''' </summary>
    Friend WithEvents SettingsTree As System.Windows.Forms.TreeView
    Friend WithEvents CaptionLabel41 As System.Windows.Forms.Label
    Friend WithEvents FilterTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents CaptionLabel43 As System.Windows.Forms.Label
    Friend WithEvents CaptionLabel44 As System.Windows.Forms.Label
    Friend WithEvents MailingAddressCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CommandButton46 As System.Windows.Forms.Button
    Friend WithEvents CommandButton47 As System.Windows.Forms.Button
    Friend WithEvents SelectionComboBox48 As System.Windows.Forms.ComboBox
    Friend WithEvents CaptionLabel49 As System.Windows.Forms.Label
    Friend WithEvents CaptionLabel50 As System.Windows.Forms.Label
    Friend WithEvents CaptionLabel51 As System.Windows.Forms.Label
    Friend WithEvents PathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CaptionLabel53 As System.Windows.Forms.Label
    ''' <summary>
    ''' Controls placed inside a GroupBox move, hide and disable together with it, so changing this
    ''' box's Visible or Enabled changes all of its children at once.
    ''' </summary>
    Friend WithEvents PrimaryGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents CommandButton55 As System.Windows.Forms.Button
    Friend WithEvents CommandButton56 As System.Windows.Forms.Button
    Friend WithEvents CommandButton57 As System.Windows.Forms.Button
    Friend WithEvents CommandButton58 As System.Windows.Forms.Button
    Friend WithEvents CommandButton59 As System.Windows.Forms.Button
    Friend WithEvents SearchTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents CaptionLabel61 As System.Windows.Forms.Label
    ''' <summary>
    ''' This second GroupBox behaves the same way as PrimaryGroupBox. Its children follow its own
    ''' Visible and Enabled values, independently of the first group.
    ''' </summary>
    Friend WithEvents SecondaryGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents CommandButton63 As System.Windows.Forms.Button
    Friend WithEvents CommandButton64 As System.Windows.Forms.Button
    Friend WithEvents CommandButton65 As System.Windows.Forms.Button
    Friend WithEvents CommandButton66 As System.Windows.Forms.Button
    Friend WithEvents CaptionLabel67 As System.Windows.Forms.Label
    Friend WithEvents ResultsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents LogTabPage As System.Windows.Forms.TabPage
    Friend WithEvents HelpTabPage As System.Windows.Forms.TabPage
#End Region
End Class
