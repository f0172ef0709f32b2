' Stand-in for the Infragistics.Win.Misc controls the forms use (UltraLabel, UltraButton,
' UltraGroupBox, UltraPanel), built on the Windows Forms controls; the Infragistics library can't
' be had here.

Namespace Infragistics.Win.Misc

    Public Class UltraLabel
        Inherits Label

        Public Property Appearance As Appearance
    End Class

    Public Class UltraButton
        Inherits Button

        Public Sub New()
            ' Mono draws no caption when a scaled-down button's text area is shorter than one line.
            Me.Padding = New Padding(0, -3, 0, -3)
        End Sub
    End Class

    Public Class UltraGroupBox
        Inherits GroupBox
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UltraPanel
        Inherits Panel

        ''' <summary>
        ''' The area that holds the panel's controls: here the panel itself, so AutoScroll scrolls them.
        ''' </summary>
        Public ReadOnly Property ClientArea As Panel
            Get
                Return Me
            End Get
        End Property
    End Class

End Namespace
