' Stands in for Infragistics.Win (Infragistics' shared appearance object and enums), for the forms' designers.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Infragistics.Win
    Public Enum DefaultableBoolean
        [Default]
        [True]
        [False]
    End Enum
    Public Enum UIElementBorderStyle
        [Default]
        Solid
        Dotted
        Rounded1Etched
        RoundedSoft
    End Enum
    Public Enum GradientStyle
        [Default]
        Vertical
        Horizontal
        VerticalBump
    End Enum
    Public Enum GradientAlignment
        [Default]
        Element
    End Enum
    Public Enum HeaderStyle
        [Default]
        WindowsXPCommand
    End Enum
    Public Enum TextTrimming
        [Default]
        EllipsisCharacter
    End Enum

    Public Class FontData
        Public Property SizeInPoints As Single
    End Class

    Public Class Appearance
        Public Property BackColor As Color
        Public Property BackColor2 As Color
        Public Property BorderColor As Color
        Public Property ForeColor As Color
        Public Property BackGradientStyle As GradientStyle
        Public Property BackGradientAlignment As GradientAlignment
        Public Property TextHAlignAsString As String
        Public Property TextVAlignAsString As String
        Public Property TextTrimming As TextTrimming
        Public ReadOnly Property FontData As New FontData

        Friend Sub ApplyTo(c As Control)
            If Not BackColor.IsEmpty Then c.BackColor = BackColor
            If Not ForeColor.IsEmpty Then c.ForeColor = ForeColor
            If FontData.SizeInPoints > 0 Then c.Font = New Font(c.Font.FontFamily, FontData.SizeInPoints, c.Font.Style)
        End Sub

        Friend ReadOnly Property Alignment As ContentAlignment
            Get
                Dim h = Math.Max(0, Array.IndexOf({"Left", "Center", "Right"}, TextHAlignAsString))
                Dim v = Math.Max(0, Array.IndexOf({"Top", "Middle", "Bottom"}, TextVAlignAsString))
                Return CType((1 << h) << (4 * v), ContentAlignment)
            End Get
        End Property
    End Class
End Namespace
