' Stand-in for Microsoft.WindowsCE.Forms.InputPanel, the device's soft keyboard, which a desktop
' does not have: a plain component whose Enabled can be set, and nothing more.
Namespace Microsoft.WindowsCE.Forms

    Public Class InputPanel
        Inherits System.ComponentModel.Component

        Public Property Enabled() As Boolean
    End Class

End Namespace
