Imports System.Management
Imports ADODB
Imports ADOX
Imports System.Data.OleDb
Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


    ''' <summary>
    ''' Friend makes both pickers reachable from other code in the same assembly, not only from this
    ''' form.
    ''' </summary>
    Friend WithEvents DefaultForeColorPicker As ColorPicker
    Friend WithEvents DefaultBackColorPicker As ColorPicker
#End Region


End Class
