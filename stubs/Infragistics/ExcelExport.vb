' Stand-in for the Infragistics WinForms controls (the vendor's library can't be had here):
' the grid's Excel exporter. It writes the rows as the grid shows them (visible columns, their
' captions) as an Excel 2003 XML workbook, which Excel opens.
Imports System.Xml

Namespace Global.Infragistics.Win.UltraWinGrid.ExcelExport

    Public Class UltraGridExcelExporter
        Inherits System.ComponentModel.Component

        ''' <summary>
        ''' Only band 0's visible columns and rows are written, as bare values; the Infragistics
        ''' exporter writes a binary Excel workbook and carries child bands and cell formatting.
        ''' </summary>
        Public Sub Export(ByVal grid As UltraGrid, ByVal fileName As String)
            Dim columns As New List(Of UltraGridColumn)(grid.DisplayLayout.Bands(0).Columns.FindAll(Function(c) Not c.Hidden))
            columns.Sort(Function(a, b) a.Header.VisiblePosition.CompareTo(b.Header.VisiblePosition))
            Const ss As String = "urn:schemas-microsoft-com:office:spreadsheet"
            Using w As XmlWriter = XmlWriter.Create(fileName, New XmlWriterSettings With {.Indent = True})
                w.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                w.WriteStartElement("Workbook", ss)
                w.WriteAttributeString("xmlns", "ss", Nothing, ss)
                w.WriteStartElement("Worksheet", ss)
                w.WriteAttributeString("Name", ss, If(String.IsNullOrEmpty(grid.Name), "Sheet1", grid.Name))
                w.WriteStartElement("Table", ss)
                WriteRow(w, ss, columns.ConvertAll(Function(c) CObj(c.Header.Caption)))
                For i As Integer = 0 To grid.Rows.Count - 1
                    Dim row As UltraGridRow = grid.Rows(i)
                    WriteRow(w, ss, columns.ConvertAll(Function(c) row.Cells(c.Key).Value))
                Next
                w.WriteEndElement()
                w.WriteEndElement()
                w.WriteEndElement()
            End Using
        End Sub

        Private Shared Sub WriteRow(ByVal w As XmlWriter, ByVal ss As String, ByVal values As List(Of Object))
            w.WriteStartElement("Row", ss)
            For Each v As Object In values
                w.WriteStartElement("Cell", ss)
                w.WriteStartElement("Data", ss)
                Dim number As Boolean = v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso Not TypeOf v Is String AndAlso Not TypeOf v Is Boolean AndAlso IsNumeric(v)
                w.WriteAttributeString("Type", ss, If(number, "Number", "String"))
                w.WriteString(If(number, Convert.ToString(v, Globalization.CultureInfo.InvariantCulture), Convert.ToString(v)))
                w.WriteEndElement()
                w.WriteEndElement()
            Next
            w.WriteEndElement()
        End Sub
    End Class

End Namespace
