' 精算票 (only what the build needs until the report issue fills it)
Public Class RptH2276SABA_Out
    Inherits GrapeCity.ActiveReports.SectionReport
End Class
