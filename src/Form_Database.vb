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
    ''' WithEvents lets methods in this class handle these controls' events through Handles clauses,
    ''' without wiring handlers by hand.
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

    ''' <summary>
    ''' Holds a value of the DisplayMode type nested in this class.
    ''' </summary>
    Private meMode As Form_Database.DisplayMode
    Private mzCimeraDb As CimeraDb
    ''' <summary>
    ''' The bound 6 is inclusive in Visual Basic, so this array has seven slots, indexes 0 through
    ''' 6, each Nothing until assigned.
    ''' </summary>
    Private mchkDayOfWeek(6) As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Private mFirstControlInError As Control

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only on an explicit Dispose call, when disposing is
        ' True. The IsNot Nothing check covers the case where no container was ever created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on every path, including when disposing is False, so the Form's own
        ' cleanup always happens.
        MyBase.Dispose(disposing)
    End Sub
End Class
