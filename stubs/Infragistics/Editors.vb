' Stands in for Infragistics' editor, label, button and calendar-combo controls, built on the WinForms ones.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Infragistics.Win.UltraWinEditors
    Public Class UltraTextEditor
        Inherits TextBox
        Implements ISupportInitialize
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UltraCheckEditor
        Inherits CheckBox
        Implements ISupportInitialize
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace Infragistics.Win.Misc
    Public Class UltraLabel
        Inherits Label
        Private mAppearance As New Appearance
        Public Property Appearance As Appearance
            Get
                Return mAppearance
            End Get
            Set(v As Appearance)
                mAppearance = v
                v.ApplyTo(Me)
                TextAlign = v.Alignment
            End Set
        End Property
    End Class

    Public Class UltraButton
        Inherits Button
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinSchedule.CalendarCombo
    Public Class DateButton
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinSchedule
    Public Class UltraCalendarCombo
        Inherits DateTimePicker
        Implements ISupportInitialize
        Private mAppearance As New Appearance
        Public ReadOnly Property DateButtons As New List(Of CalendarCombo.DateButton)
        Public Property NonAutoSizeHeight As Integer

        Public Sub New()
            Format = DateTimePickerFormat.Short
        End Sub

        Public Property Appearance As Appearance
            Get
                Return mAppearance
            End Get
            Set(v As Appearance)
                mAppearance = v
                v.ApplyTo(Me)
            End Set
        End Property

        Public Shadows Property Value As Object
            Get
                Return MyBase.Value
            End Get
            Set(v As Object)
                If v IsNot Nothing AndAlso Not IsDBNull(v) Then MyBase.Value = CDate(v)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
