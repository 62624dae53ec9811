Public Class chartofaccounts
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class
