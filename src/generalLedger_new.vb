Public Class generalLedger_new
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class
