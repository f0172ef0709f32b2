' Stand-in for the Infragistics.Win.UltraWinEditors controls the forms use (UltraTextEditor,
' UltraComboEditor, UltraCheckEditor, UltraOptionSet), built on the Windows Forms controls; the
' Infragistics library can't be had here. Each editor raises ValueChanged when its value changes,
' whether by the user or by code.

Namespace Infragistics.Win.UltraWinEditors

    Public Class UltraTextEditor
        Inherits TextBox
        Implements ISupportInitialize

        Public Event ValueChanged As EventHandler

        Public Property AlwaysInEditMode As Boolean

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            RaiseEvent ValueChanged(Me, e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UltraComboEditor
        Inherits ComboBox
        Implements ISupportInitialize

        Private ReadOnly mzItems As ValueListItemsCollection
        Private meDropDownStyle As Win.DropDownStyle
        Private mblnReadOnly As Boolean
        Private mblnSyncing As Boolean

        Public Event ValueChanged As EventHandler

        Public Sub New()
            mzItems = New ValueListItemsCollection(AddressOf SyncItems)
        End Sub

        Public Shadows ReadOnly Property Items As ValueListItemsCollection
            Get
                Return mzItems
            End Get
        End Property

        Public Shadows ReadOnly Property SelectedItem As ValueListItem
            Get
                Return TryCast(MyBase.SelectedItem, ValueListItem)
            End Get
        End Property

        ''' <summary>
        ''' The selected item's DataValue. Setting it selects the item whose DataValue equals it;
        ''' a value no item has (Nothing too) clears the selection.
        ''' </summary>
        Public Property Value As Object
            Get
                Return SelectedItem?.DataValue
            End Get
            Set(ByVal value As Object)
                SelectedIndex = mzItems.IndexOf(mzItems.FirstOrDefault(Function(lzItem) Object.Equals(lzItem.DataValue, value)))
            End Set
        End Property

        Public Shadows Property DropDownStyle As Win.DropDownStyle
            Get
                Return meDropDownStyle
            End Get
            Set(ByVal value As Win.DropDownStyle)
                meDropDownStyle = value
                MyBase.DropDownStyle = If(value = Win.DropDownStyle.DropDownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property

        ''' <summary>
        ''' A read-only combo is disabled, so the user can't change it; code still can.
        ''' </summary>
        Public Property [ReadOnly] As Boolean
            Get
                Return mblnReadOnly
            End Get
            Set(ByVal value As Boolean)
                mblnReadOnly = value
                Enabled = Not value
            End Set
        End Property

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If Not mblnSyncing Then
                RaiseEvent ValueChanged(Me, e)
            End If
        End Sub

        ''' <summary>
        ''' Shows the items again, keeping the selected one if it is still there; ValueChanged is
        ''' raised once if the selection was lost.
        ''' </summary>
        Private Sub SyncItems()
            Dim lzSelected As ValueListItem = SelectedItem

            mblnSyncing = True
            MyBase.Items.Clear()
            MyBase.Items.AddRange(mzItems.ToArray())
            MyBase.SelectedIndex = mzItems.IndexOf(lzSelected)
            mblnSyncing = False

            If SelectedItem IsNot lzSelected Then
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End If
        End Sub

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

    ''' <summary>
    ''' A row of radio buttons, one per item; Value is the checked item's DataValue.
    ''' </summary>
    Public Class UltraOptionSet
        Inherits FlowLayoutPanel
        Implements ISupportInitialize

        Private ReadOnly mzItems As ValueListItemsCollection
        Private mzChecked As ValueListItem

        Public Event ValueChanged As EventHandler

        Public Property Appearance As Appearance
        Public Shadows Property BorderStyle As UIElementBorderStyle

        Public Sub New()
            mzItems = New ValueListItemsCollection(AddressOf SyncItems)
            WrapContents = False
        End Sub

        Public ReadOnly Property Items As ValueListItemsCollection
            Get
                Return mzItems
            End Get
        End Property

        ''' <summary>
        ''' Setting it checks the item whose DataValue equals it; a value no item has unchecks all.
        ''' </summary>
        Public Property Value As Object
            Get
                Return mzChecked?.DataValue
            End Get
            Set(ByVal value As Object)
                SetChecked(mzItems.FirstOrDefault(Function(lzItem) Object.Equals(lzItem.DataValue, value)))
            End Set
        End Property

        Private Sub SetChecked(ByVal rzItem As ValueListItem)
            If rzItem Is mzChecked Then
                Return
            End If
            mzChecked = rzItem
            For Each lzRadio As RadioButton In Controls
                lzRadio.Checked = lzRadio.Tag Is rzItem
            Next
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub Radio_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim lzRadio As RadioButton = DirectCast(sender, RadioButton)
            If lzRadio.Checked Then
                SetChecked(DirectCast(lzRadio.Tag, ValueListItem))
            End If
        End Sub

        Private Sub SyncItems()
            Controls.Clear()
            For Each lzItem As ValueListItem In mzItems
                Dim lzRadio As New RadioButton With {.Text = lzItem.DisplayText, .Tag = lzItem, .AutoSize = True,
                                                     .Margin = Padding.Empty, .Checked = lzItem Is mzChecked}
                AddHandler lzRadio.CheckedChanged, AddressOf Radio_CheckedChanged
                Controls.Add(lzRadio)
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
