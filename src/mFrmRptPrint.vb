''' <summary>Builds and runs the report, then shows, prints or writes it by gintPrintType.</summary>
Public Class mFrmRptPrint
    Inherits Form
End Class
