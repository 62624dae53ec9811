Public Class balanceSheet_new
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class
