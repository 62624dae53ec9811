Public Class trialBalance
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class
