''' <summary>
''' Runs RptMT2124_Out on gdtbMain: gintPrintType 1 shows it in the viewer, 2 prints it to
''' gstrPrinterNm, 3 writes it as PDF to gobjCommDB.mstrCSV_Write_File_Name.
''' </summary>
Public Class mFrmRptPrint
    Inherits Form

    Private mrpt As RptMT2124_Out

    Public Sub New()
        Me.Text = gHeaderTitle
        Me.Size = New Size(1200, 850)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
    End Sub

    ''' <summary>
    ''' Runs the report on every load, then acts on gintPrintType; any value other than 1 to 3
    ''' builds the pages but neither shows, prints nor exports them.
    ''' </summary>
    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        mrpt = New RptMT2124_Out
        mrpt.Run()
        Select Case gintPrintType
            Case 1
                Me.Controls.Add(New DataDynamics.ActiveReports.Viewer.Viewer With {.Dock = DockStyle.Fill, .Document = mrpt.Document})
            Case 2
                mrpt.Document.Print(gstrPrinterNm)
            Case 3
                Call New DataDynamics.ActiveReports.Export.Pdf.PdfExport().Export(mrpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
        End Select
    End Sub

    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' Printing and PDF export finish inside Load, so only the viewer case keeps the form open;
        ' every other type closes it as soon as it is first shown.
        If gintPrintType <> 1 Then
            Me.Close()
        End If
    End Sub

End Class
