' Stand-in for the grid control's shared library (namespace Infragistics.Win), which no registry
' serves here: only the types and members that src/ uses. The appearance settings are held as
' plain properties; this stand-in is no renderer.
Namespace Infragistics.Win

    Public Class Appearance
        Public Property BackColor As Color
        Public Property BackColor2 As Color
        Public Property BackGradientAlignment As GradientAlignment
        Public Property BackGradientStyle As GradientStyle
        Public Property BorderColor As Color
        Public Property ForeColor As Color
        Public Property TextHAlignAsString As String
        Public Property TextTrimming As TextTrimming
    End Class

    ''' <summary>
    ''' A part of a control on screen. GetContext gives the object that the part shows, such as a
    ''' grid cell, or Nothing when it shows none of the type asked for.
    ''' </summary>
    Public Class UIElement
        Private ReadOnly context As Object

        Public Sub New(ByVal context As Object)
            Me.context = context
        End Sub

        ''' <summary>The element under the mouse pointer, set by the control that owns this element.</summary>
        Public Property LastElementEntered As UIElement

        Public Function GetContext(ByVal type As Type) As Object
            If type.IsInstanceOfType(Me.context) Then Return Me.context
            Return Nothing
        End Function
    End Class

    Public Enum DefaultableBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Enum GradientAlignment
        Element
    End Enum

    Public Enum GradientStyle
        Vertical
        Horizontal
    End Enum

    Public Enum HeaderStyle
        WindowsXPCommand
    End Enum

    Public Enum TextTrimming
        EllipsisCharacter
    End Enum

    Public Enum UIElementBorderStyle
        Solid
        Dotted
    End Enum

End Namespace
