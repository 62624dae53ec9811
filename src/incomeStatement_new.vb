Public Class incomeStatement_new
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class
