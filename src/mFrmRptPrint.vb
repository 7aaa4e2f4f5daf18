Imports DataDynamics.ActiveReports.Export.Pdf

''' <summary>Builds and runs the report, then shows, prints or writes it by gintPrintType.</summary>
Public Class mFrmRptPrint

    ''' <summary>
    ''' Runs RptSK5106_Out with its progress on the range form's function panel. gintPrintType 1
    ''' previews it in this window, 2 prints it to gstrPrinterNm and 3 writes the PDF file chosen in
    ''' gobjCommDB; 2 and 3 close the window when done (through DialogResult: Close inside Load
    ''' disposes the form before ShowDialog's loop starts under Mono).
    ''' </summary>
    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim rpt As RptSK5106_Out

        gcntFP = gFrmプリント範囲.CntFP
        rpt = New RptSK5106_Out
        rpt.Run()

        Select Case gintPrintType
            Case 1
                Me.Viewer.Document = rpt.Document
            Case 2
                rpt.Document.Print(gstrPrinterNm)
                Me.DialogResult = DialogResult.OK
            Case 3
                Dim objPdf As New PdfExport
                objPdf.Export(rpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
                Me.DialogResult = DialogResult.OK
        End Select
    End Sub

    ''' <summary>Esc closes the preview.</summary>
    Private Sub mFrmRptPrint_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
End Class
