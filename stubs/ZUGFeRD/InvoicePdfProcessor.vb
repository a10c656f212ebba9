' Ersatz für die Bibliothek s2industries.ZUGFeRD.PDF (NuGet ZUGFeRD.PDF-csharp), die hier keine
' Paketquelle anbietet: das Einbetten der Rechnungs-XML in ein PDF. Die PDF-Arbeit macht PDFsharp.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

Namespace s2industries.ZUGFeRD.PDF

    Public Class InvoicePdfProcessor

        ''' <summary>Name der eingebetteten Datei nach ZUGFeRD 2.3 / Factur-X</summary>
        Private Const DATEINAME = "factur-x.xml"

        ''' <summary>
        ''' Das PDF sourcePdf mit der Rechnungs-XML als zugeordneter Datei (PDF/A-3, AFRelationship "Alternative")  _
        ''' und den XMP-Metadaten einer Factur-X-Rechnung nach targetPath schreiben
        ''' </summary>
        Public Shared Sub SaveToPdf(targetPath As String, version As ZUGFeRDVersion, profile As Profile, format As ZUGFeRDFormats, sourcePdf As String, descriptor As InvoiceDescriptor)
            Dim bytXml As Byte()
            Using ms As New MemoryStream
                descriptor.Save(ms)
                bytXml = ms.ToArray
            End Using

            Using doc As PdfDocument = PdfReader.Open(sourcePdf, PdfDocumentOpenMode.Modify)
                ' die eingebettete Datei
                Dim dicDatei As New PdfDictionary(doc)
                dicDatei.Elements.Add("/Type", New PdfName("/EmbeddedFile"))
                dicDatei.Elements.Add("/Subtype", New PdfName("/text/xml"))
                Dim dicParameter As New PdfDictionary(doc)
                dicParameter.Elements.Add("/Size", New PdfInteger(bytXml.Length))
                dicParameter.Elements.Add("/ModDate", New PdfDate(Date.Now))
                dicDatei.Elements.Add("/Params", dicParameter)
                dicDatei.CreateStream(bytXml)
                doc.Internals.AddObject(dicDatei)

                ' die Dateibeschreibung
                Dim dicEF As New PdfDictionary(doc)
                dicEF.Elements.SetReference("/F", dicDatei)
                dicEF.Elements.SetReference("/UF", dicDatei)
                Dim dicSpez As New PdfDictionary(doc)
                dicSpez.Elements.Add("/Type", New PdfName("/Filespec"))
                dicSpez.Elements.Add("/F", New PdfString(DATEINAME))
                dicSpez.Elements.Add("/UF", New PdfString(DATEINAME))
                dicSpez.Elements.Add("/Desc", New PdfString("Factur-X/ZUGFeRD-Rechnung"))
                dicSpez.Elements.Add("/AFRelationship", New PdfName("/Alternative"))
                dicSpez.Elements.Add("/EF", dicEF)
                doc.Internals.AddObject(dicSpez)

                ' im Katalog: zugeordnete Dateien (/AF) und der Namensbaum der eingebetteten Dateien
                Dim arrAF As New PdfArray(doc)
                arrAF.Elements.Add(dicSpez.Reference)
                doc.Internals.Catalog.Elements("/AF") = arrAF
                Dim arrNamen As New PdfArray(doc)
                arrNamen.Elements.Add(New PdfString(DATEINAME))
                arrNamen.Elements.Add(dicSpez.Reference)
                Dim dicEingebettet As New PdfDictionary(doc)
                dicEingebettet.Elements.Add("/Names", arrNamen)
                Dim dicNamen As New PdfDictionary(doc)
                dicNamen.Elements.Add("/EmbeddedFiles", dicEingebettet)
                doc.Internals.Catalog.Elements("/Names") = dicNamen

                doc.Save(targetPath)
            End Using
            ' XMP-Metadaten: PDF/A-3b und die Factur-X-Angaben
            Metadaten_anfuegen(targetPath, Encoding.UTF8.GetBytes(Xmp(profile)))
        End Sub

        ''' <summary>
        ''' PDFsharp schreibt beim Speichern stets eigene XMP-Metadaten. Die Metadaten der E-Rechnung kommen deshalb  _
        ''' als inkrementelle Aktualisierung hinzu: ein neuer Metadaten-Strom und der Katalog, der auf ihn verweist.
        ''' </summary>
        Private Shared Sub Metadaten_anfuegen(strDatei As String, bytXmp As Byte())
            Dim enc As Encoding = Encoding.GetEncoding("ISO-8859-1")
            Dim strPdf As String = enc.GetString(File.ReadAllBytes(strDatei))
            Dim mTrailer As Match = Regex.Matches(strPdf, "trailer\s*<<(.*?)>>[^\n]*\s*startxref\s*(\d+)", RegexOptions.Singleline).Cast(Of Match).Last
            Dim strTrailer As String = mTrailer.Groups(1).Value
            Dim intGroesse As Integer = CInt(Regex.Match(strTrailer, "/Size\s*(\d+)").Groups(1).Value)
            Dim mWurzel As Match = Regex.Match(strTrailer, "/Root\s*(\d+)\s+(\d+)\s+R")
            Dim strWurzel As String = mWurzel.Groups(1).Value, strGeneration As String = mWurzel.Groups(2).Value
            Dim mKatalog As Match = Regex.Matches(strPdf, "(?<!\d)" & strWurzel & "\s+" & strGeneration & "\s+obj\s*(.*?)\s*endobj", RegexOptions.Singleline).Cast(Of Match).Last
            Dim strKatalog As String = Regex.Replace(mKatalog.Groups(1).Value, "/Metadata\s*\d+\s+\d+\s+R", "")
            strKatalog = strKatalog.Substring(0, strKatalog.LastIndexOf(">>", StringComparison.Ordinal)) & "/Metadata " & intGroesse & " 0 R>>"

            Dim sb As New StringBuilder(vbLf)
            Dim intMeta As Integer = strPdf.Length + sb.Length
            sb.Append(intGroesse & " 0 obj" & vbLf & "<</Type/Metadata/Subtype/XML/Length " & bytXmp.Length & ">>" & vbLf & "stream" & vbLf)
            sb.Append(enc.GetString(bytXmp)).Append(vbLf & "endstream" & vbLf & "endobj" & vbLf)
            Dim intKatalog As Integer = strPdf.Length + sb.Length
            sb.Append(strWurzel & " " & strGeneration & " obj" & vbLf & strKatalog & vbLf & "endobj" & vbLf)
            Dim intXref As Integer = strPdf.Length + sb.Length
            sb.Append("xref" & vbLf & strWurzel & " 1" & vbLf & intKatalog.ToString("0000000000") & " " & CInt(strGeneration).ToString("00000") & " n " & vbLf)
            sb.Append(intGroesse & " 1" & vbLf & intMeta.ToString("0000000000") & " 00000 n " & vbLf)
            strTrailer = Regex.Replace(Regex.Replace(strTrailer, "/Prev\s*\d+", ""), "/Size\s*\d+", "/Size " & (intGroesse + 1)) & "/Prev " & mTrailer.Groups(2).Value
            sb.Append("trailer" & vbLf & "<<" & strTrailer & ">>" & vbLf & "startxref" & vbLf & intXref & vbLf & "%%EOF" & vbLf)
            Using fs As New FileStream(strDatei, FileMode.Append)
                Dim bytAnhang As Byte() = enc.GetBytes(sb.ToString)
                fs.Write(bytAnhang, 0, bytAnhang.Length)
            End Using
        End Sub

        Private Shared Function Xmp(profile As Profile) As String
            Return "<?xpacket begin="""" id=""W5M0MpCehiHzreSzNTczkc9d""?>" &
                "<x:xmpmeta xmlns:x=""adobe:ns:meta/""><rdf:RDF xmlns:rdf=""http://www.w3.org/1999/02/22-rdf-syntax-ns#"">" &
                "<rdf:Description rdf:about="""" xmlns:pdfaid=""http://www.aiim.org/pdfa/ns/id/""><pdfaid:part>3</pdfaid:part><pdfaid:conformance>B</pdfaid:conformance></rdf:Description>" &
                "<rdf:Description rdf:about="""" xmlns:fx=""urn:factur-x:pdfa:CrossIndustryDocument:invoice:1p0#"">" &
                "<fx:DocumentType>INVOICE</fx:DocumentType><fx:DocumentFileName>" & DATEINAME & "</fx:DocumentFileName>" &
                "<fx:Version>1.0</fx:Version><fx:ConformanceLevel>" & profile.ToString.ToUpperInvariant & "</fx:ConformanceLevel></rdf:Description>" &
                "</rdf:RDF></x:xmpmeta><?xpacket end=""w""?>"
        End Function
    End Class

End Namespace
