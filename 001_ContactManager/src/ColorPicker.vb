''' <summary>
''' A drop-down list of the named colours. Picking one raises ColorSelected; SetColor picks a colour
''' as the user would, InitColor only shows it.
''' </summary>
Public Class ColorPicker
    Inherits System.Windows.Forms.ComboBox

    Public Event ColorSelected(ByVal SelectedColor As Color)
    Private _initializing As Boolean

    Public Sub New()
        DropDownStyle = ComboBoxStyle.DropDownList
        For Each kc As KnownColor In [Enum].GetValues(GetType(KnownColor))
            If Not Color.FromKnownColor(kc).IsSystemColor Then Items.Add(kc.ToString)
        Next
    End Sub

    Public Sub SetColor(ByVal NewColor As Color)
        SelectedItem = NewColor.Name
    End Sub

    Public Sub InitColor(ByVal NewColor As Color)
        _initializing = True
        SelectedItem = NewColor.Name
        _initializing = False
    End Sub

    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
        MyBase.OnSelectedIndexChanged(e)
        If Not _initializing AndAlso SelectedIndex >= 0 Then RaiseEvent ColorSelected(Color.FromName(CStr(SelectedItem)))
    End Sub
End Class
