''' <summary>
''' Tells a printer's default page orientation, which ProcessACADFile matches the plot rotation to.
''' </summary>
Class CPrinterInfo

    Public Enum PageOrientation
        Portrait
        Landscape
    End Enum

    Public Function GetPaperOrientation(ByVal sPrinterName As String) As PageOrientation
        Dim prnSettings As New Drawing.Printing.PrinterSettings
        prnSettings.PrinterName = sPrinterName
        Return If(prnSettings.DefaultPageSettings.Landscape, PageOrientation.Landscape, PageOrientation.Portrait)
    End Function

End Class
