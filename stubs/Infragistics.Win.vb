' Stand-in for the Infragistics.Win types the forms' designer code uses (Appearance, ValueListItem,
' DropDownStyle, UIElementBorderStyle); the Infragistics library can't be had here.

Namespace Infragistics.Win

    ''' <summary>
    ''' Look of a control; only the setting the designers write is kept, and it has no effect.
    ''' </summary>
    Public Class Appearance
        Public Property TextVAlignAsString As String
    End Class

    ''' <summary>
    ''' An entry of a combo or option set: the value it stands for and the text shown.
    ''' </summary>
    Public Class ValueListItem
        Public Property DataValue As Object
        Public Property DisplayText As String

        Public Overrides Function ToString() As String
            Return DisplayText
        End Function
    End Class

    Public Enum DropDownStyle
        DropDown
        DropDownList
    End Enum

    Public Enum UIElementBorderStyle
        None
    End Enum

    ''' <summary>
    ''' The items of a combo or option set; after every change its owner is called back to show them.
    ''' </summary>
    Public Class ValueListItemsCollection
        Inherits ObjectModel.ReadOnlyCollection(Of ValueListItem)

        Private ReadOnly mzChanged As Action

        Friend Sub New(ByVal rzChanged As Action)
            MyBase.New(New List(Of ValueListItem))
            mzChanged = rzChanged
        End Sub

        Public Function Add(ByVal robjDataValue As Object, ByVal rstrDisplayText As String) As ValueListItem
            Dim lzItem As New ValueListItem With {.DataValue = robjDataValue, .DisplayText = rstrDisplayText}
            AddRange({lzItem})
            Return lzItem
        End Function

        Public Sub AddRange(ByVal rzItems() As ValueListItem)
            DirectCast(Items, List(Of ValueListItem)).AddRange(rzItems)
            mzChanged()
        End Sub

        Public Sub Clear()
            Items.Clear()
            mzChanged()
        End Sub
    End Class

End Namespace
