' Stand-in for the report engine and its .rpt report files, which can't be had here: "printing" a
' report shows (or prints) a page with the report's name and its selection.
Imports System.Drawing.Printing

Namespace Global.ReportEngineStandIn

    Public NotInheritable Class ReportEngine
        Private Sub New()
        End Sub

        ''' <summary>"PV" shows a print preview; anything else prints.</summary>
        Public Shared Sub Show(ByVal previewOrPrint As String, ByVal reportFile As String, ByVal selection As String)
            Dim doc As New PrintDocument
            doc.DocumentName = IO.Path.GetFileNameWithoutExtension(reportFile.Replace("\"c, "/"c))
            AddHandler doc.PrintPage, Sub(s As Object, e As PrintPageEventArgs)
                                          Using title As New Font("Arial", 14, FontStyle.Bold), body As New Font("Arial", 10)
                                              e.Graphics.DrawString(doc.DocumentName, title, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top)
                                              e.Graphics.DrawString("Selection: " & selection, body, Brushes.Black, New RectangleF(e.MarginBounds.Left, e.MarginBounds.Top + 40, e.MarginBounds.Width, 200))
                                          End Using
                                      End Sub
            If previewOrPrint = "PV" Then
                Using dlg As New PrintPreviewDialog With {.Document = doc, .Text = doc.DocumentName}
                    dlg.ShowDialog()
                End Using
            Else
                doc.Print()
            End If
        End Sub
    End Class

End Namespace
