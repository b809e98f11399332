' Stand-in for the MSMask ActiveX masked edit box (AxMSMask.AxMaskEdBox), which this machine
' cannot host. It is WinForms' MaskedTextBox with the members the program calls: Mask, CtlText
' (the text with its literals and "_" prompts), ClipText (only what was typed) and Change.
Namespace Global.AxMSMask

    Public Class AxMaskEdBox
        Inherits System.Windows.Forms.MaskedTextBox

        Public Event Change As System.EventHandler

        Public Sub New()
            PromptChar = "_"c
        End Sub

        Public Property CtlText() As String
            Get
                TextMaskFormat = MaskFormat.IncludePromptAndLiterals
                Return Text
            End Get
            Set(ByVal Value As String)
                Text = Value
            End Set
        End Property

        Public ReadOnly Property ClipText() As String
            Get
                TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
                Return Text
            End Get
        End Property

        Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
            MyBase.OnTextChanged(e)
            RaiseEvent Change(Me, e)
        End Sub
    End Class

End Namespace
