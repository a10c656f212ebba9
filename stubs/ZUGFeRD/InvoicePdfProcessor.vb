' Ersatz für die Bibliothek s2industries.ZUGFeRD.PDF (NuGet ZUGFeRD.PDF-csharp), die hier keine
' Paketquelle anbietet: das Einbetten der Rechnungs-XML in ein PDF.
Namespace s2industries.ZUGFeRD.PDF

    Public Class InvoicePdfProcessor
        Public Shared Sub SaveToPdf(targetPath As String, version As ZUGFeRDVersion, profile As Profile, format As ZUGFeRDFormats, sourcePdf As String, descriptor As InvoiceDescriptor)
            Throw New NotImplementedException("[9/10]")
        End Sub
    End Class

End Namespace
