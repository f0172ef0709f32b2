Partial Class Form_Database

    Inherits System.Windows.Forms.Form

    Friend WithEvents txtReportingUpdatePassword As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel34 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtReportingQueryUserid As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel35 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtReportingQueryPassword As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel36 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraGroupBox3 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents pnlScrolling As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents pnlDetails As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents UltraLabel29 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkReportingUnicode As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents UltraLabel30 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtWebUrl As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtHolidayDates As Infragistics.Win.UltraWinEditors.UltraTextEditor

End Class
