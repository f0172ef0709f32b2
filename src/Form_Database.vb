Option Strict On
Option Explicit On
Option Infer Off

Imports System.ComponentModel
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Common.Utilities
Imports ZalvaRen.Cimera.Server
Imports ZalvaRen.Utilities

Partial Public Class Form_Database
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control field is WithEvents, so any Handles clause attaches when the field is assigned;
    ''' assigning a new control moves those handlers to it and detaches them from the old one.
    ''' </summary>
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtDBID As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cboConnType As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtConnString As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtQueryUserid As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtQueryPassword As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel7 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtPlugInsMaster As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel8 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtItemLibrary As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel9 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton

    Private meMode As Form_Database.DisplayMode
    Private mzCimeraDb As CimeraDb
    ''' <summary>
    ''' In Visual Basic, (6) is the upper bound, not the length, so this array has seven slots,
    ''' indices 0 to 6, as many as the seven day check boxes. Every slot is Nothing until code
    ''' assigns it.
    ''' </summary>
    Private mchkDayOfWeek(6) As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Private mFirstControlInError As Control

    ''' <summary>
    ''' InitializeComponent must run before anything touches a control. Until it runs, every
    ''' WithEvents field above is Nothing and no Handles clause is attached.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed members are released only when disposing is True. On the finalizer path they may
        ' already have been finalized and must not be touched. The container can be Nothing if the
        ' form holds no component that needs it.
        If disposing AndAlso components IsNot Nothing Then
            ' Disposing the container disposes every component added to it in one call.
            components.Dispose()
        End If
        ' The base call runs on both paths, even when disposing is False, so the form's own handle
        ' and control cleanup always happens. It comes last so the components are released while
        ' the form is still intact.
        MyBase.Dispose(disposing)
    End Sub
End Class
