' Stand-in for the handheld's soft input panel (Microsoft.WindowsCE.Forms), which exists only on
' Windows CE: the members that ccmartRF calls. It offers one input method and shows nothing.
Namespace Microsoft.WindowsCE.Forms

    Public Class InputMethod
        Public Property Name As String
    End Class

    Public Class InputPanel
        Inherits System.ComponentModel.Component
        Public Property Enabled As Boolean
        Public ReadOnly Property InputMethods As New System.Collections.Generic.List(Of InputMethod) From {New InputMethod With {.Name = "Keyboard"}}
        Public Property CurrentInputMethod As InputMethod = InputMethods(0)

        Public Sub New(ByVal container As System.ComponentModel.IContainer)
            container.Add(Me)
        End Sub
    End Class

End Namespace
