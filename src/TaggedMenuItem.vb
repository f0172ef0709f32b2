' Extends the Windows Forms MenuItem with a public Tag field that carries any caller-supplied
' object alongside the item; each constructor forwards its arguments to the matching MenuItem
' constructor.
Option Explicit On 

Imports System.Windows.Forms

Public Class TaggedMenuItem
    Inherits System.Windows.Forms.MenuItem

    ''' <summary>
    ''' Stays Nothing unless one of the two tag-taking constructors sets it or a caller assigns it
    ''' later.
    ''' </summary>
    Public Tag As Object

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal text As String)
        MyBase.New(text)
    End Sub

    Public Sub New(ByVal text As String, ByVal rzTag As Object)
        MyBase.New(text)
        ' Set only after the base constructor has run, so the item text is already in place.
        Tag = rzTag
    End Sub

    Public Sub New(ByVal text As String, ByVal onClick As System.EventHandler)
        MyBase.New(text, onClick)
    End Sub

    Public Sub New(ByVal text As String, ByVal onClick As System.EventHandler, ByVal rzTag As Object)
        MyBase.New(text, onClick)
        Tag = rzTag
    End Sub

    Public Sub New(ByVal text As String, ByVal onClick As System.EventHandler, ByVal shortcut As Shortcut)
        MyBase.New(text, onClick, shortcut)
    End Sub

    Public Sub New(ByVal text As String, ByVal items() As System.Windows.Forms.MenuItem)
        MyBase.New(text, items)
    End Sub

    ''' <summary>
    ''' Sets merge behaviour, shortcut, text, all three event handlers and submenu items at once,
    ''' but leaves Tag unset.
    ''' </summary>
    Public Sub New(ByVal mergetype As System.Windows.Forms.MenuMerge, ByVal mergeOrder As Integer, ByVal shortcut As System.Windows.Forms.Shortcut, ByVal text As String, ByVal onClick As System.EventHandler, ByVal onPopup As System.EventHandler, ByVal onSelect As System.EventHandler, ByVal items() As System.Windows.Forms.MenuItem)
        MyBase.New(mergetype, mergeOrder, shortcut, text, onClick, onPopup, onSelect, items)
    End Sub

End Class
