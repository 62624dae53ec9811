Public Class generalJournal
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class
