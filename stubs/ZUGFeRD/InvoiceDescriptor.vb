' Ersatz für die Bibliothek s2industries.ZUGFeRD (NuGet ZUGFeRD-csharp), die hier keine
' Paketquelle anbietet: die Rechnungsbeschreibung mit den Mitgliedern, die ZugferdManager aufruft.
' Save schreibt daraus eine Cross Industry Invoice (CII) im Profil BASIC.
Imports System.Globalization
Imports System.Xml

Namespace s2industries.ZUGFeRD

    Public Class InvoiceDescriptor
        Public Property Type As InvoiceType = InvoiceType.Invoice
        Public Property BillingPeriodStart As Date?
        Public Property BillingPeriodEnd As Date?
        Public Property ActualDeliveryDate As Date?
        Public Property LineTotalAmount As Decimal
        Public Property ChargeTotalAmount As Decimal
        Public Property AllowanceTotalAmount As Decimal
        Public Property TaxBasisAmount As Decimal
        Public Property TaxTotalAmount As Decimal
        Public Property GrandTotalAmount As Decimal
        Public Property TotalPrepaidAmount As Decimal
        Public Property DuePayableAmount As Decimal

        ' Gesammelte Angaben
        Private strNummer As String = ""
        Private datRechnung As Date
        Private enmWaehrung As CurrencyCodes
        Private ReadOnly lstHinweise As New List(Of String)
        Private ReadOnly lstVorschussrechnungen As New List(Of KeyValuePair(Of String, Date?))
        Private ReadOnly objVerkaeufer As New Partei
        Private ReadOnly objKaeufer As New Partei
        Private strBestellzeichen As String = ""
        Private ReadOnly lstPositionen As New List(Of Position)
        Private ReadOnly lstSteuern As New List(Of Steuer)
        Private enmZahlungsart As PaymentMeansTypeCodes?
        Private strIban As String = "", strBic As String = "", strKontoinhaber As String = ""
        Private ReadOnly lstZahlungsbedingungen As New List(Of KeyValuePair(Of String, Date?))

        Private Class Partei
            Public Name As String = "", PLZ As String = "", Ort As String = "", Strasse As String = ""
            Public Land As CountryCodes
            Public Kontakt As String = ""
            Public ReadOnly Steuernummern As New List(Of KeyValuePair(Of String, TaxRegistrationSchemeID))
        End Class

        Private Class Position
            Public Name As String = "", Beschreibung As String
            Public NettoPreis As Decimal, BruttoPreis As Decimal, Menge As Decimal, Einheit As QuantityCodes
            Public Kategorie As TaxCategoryCodes, Satz As Decimal
        End Class

        Private Class Steuer
            Public Basis As Decimal, Satz As Decimal, Betrag As Decimal
            Public Kategorie As TaxCategoryCodes, Befreiungsgrund As String
        End Class

        Public Shared Function CreateInvoice(invoiceNo As String, invoiceDate As Date, currency As CurrencyCodes, invoiceNoAsReference As String) As InvoiceDescriptor
            Return New InvoiceDescriptor With {.strNummer = invoiceNo, .datRechnung = invoiceDate, .enmWaehrung = currency}
        End Function

        Public Sub AddNote(note As String)
            lstHinweise.Add(note)
        End Sub

        Public Sub AddInvoiceReferencedDocument(id As String, issueDateTime As Date?)
            lstVorschussrechnungen.Add(New KeyValuePair(Of String, Date?)(id, issueDateTime))
        End Sub

        Public Sub SetSeller(name As String, postcode As String, city As String, street As String, country As CountryCodes)
            Partei_setzen(objVerkaeufer, name, postcode, city, street, country)
        End Sub

        Public Sub AddSellerTaxRegistration(no As String, schemeID As TaxRegistrationSchemeID)
            objVerkaeufer.Steuernummern.Add(New KeyValuePair(Of String, TaxRegistrationSchemeID)(no, schemeID))
        End Sub

        Public Sub SetSellerContact(name As String)
            objVerkaeufer.Kontakt = name
        End Sub

        Public Sub SetBuyer(name As String, postcode As String, city As String, street As String, country As CountryCodes)
            Partei_setzen(objKaeufer, name, postcode, city, street, country)
        End Sub

        Public Sub SetBuyerOrderReferenceDocument(orderNo As String)
            strBestellzeichen = If(orderNo, "")
        End Sub

        Public Sub AddBuyerTaxRegistration(no As String, schemeID As TaxRegistrationSchemeID)
            objKaeufer.Steuernummern.Add(New KeyValuePair(Of String, TaxRegistrationSchemeID)(no, schemeID))
        End Sub

        Public Sub SetBuyerContact(name As String)
            objKaeufer.Kontakt = name
        End Sub

        Public Sub AddTradeLineItem(name As String, netUnitPrice As Decimal, unitCode As QuantityCodes, description As String, unitQuantity As Decimal, grossUnitPrice As Decimal, billedQuantity As Decimal, lineTotalAmount As Decimal?, taxType As TaxTypes, categoryCode As TaxCategoryCodes, taxPercent As Decimal)
            lstPositionen.Add(New Position With {.Name = If(name, ""), .Beschreibung = description, .NettoPreis = netUnitPrice, .BruttoPreis = grossUnitPrice,
                                                 .Menge = billedQuantity, .Einheit = unitCode, .Kategorie = categoryCode, .Satz = taxPercent})
        End Sub

        Public Sub AddApplicableTradeTax(basisAmount As Decimal, percent As Decimal, taxAmount As Decimal, taxType As TaxTypes, categoryCode As TaxCategoryCodes, exemptionReason As String)
            lstSteuern.Add(New Steuer With {.Basis = basisAmount, .Satz = percent, .Betrag = taxAmount, .Kategorie = categoryCode, .Befreiungsgrund = exemptionReason})
        End Sub

        Public Sub SetPaymentMeans(paymentCode As PaymentMeansTypeCodes)
            enmZahlungsart = paymentCode
        End Sub

        Public Sub AddCreditorFinancialAccount(iban As String, bic As String, id As String, bankleitzahl As String, bankName As String, name As String)
            strIban = If(iban, "") : strBic = If(bic, "") : strKontoinhaber = If(name, "")
        End Sub

        Public Sub AddTradePaymentTerms(description As String, Optional dueDate As Date? = Nothing)
            lstZahlungsbedingungen.Add(New KeyValuePair(Of String, Date?)(description, dueDate))
        End Sub

        Private Shared Sub Partei_setzen(p As Partei, name As String, postcode As String, city As String, street As String, country As CountryCodes)
            p.Name = If(name, "") : p.PLZ = If(postcode, "") : p.Ort = If(city, "") : p.Strasse = If(street, "") : p.Land = country
        End Sub

#Region "XML"

        Private Const RSM = "urn:un:unece:uncefact:data:standard:CrossIndustryInvoice:100"
        Private Const RAM = "urn:un:unece:uncefact:data:standard:ReusableAggregateBusinessInformationEntity:100"
        Private Const UDT = "urn:un:unece:uncefact:data:standard:UnqualifiedDataType:100"
        Private Const QDT = "urn:un:unece:uncefact:data:standard:QualifiedDataType:100"
        Private Const BASIC = "urn:cen.eu:en16931:2017#compliant#urn:factur-x.eu:1p0:basic"

        ''' <summary>
        ''' Die Rechnung als CII-XML (ZUGFeRD 2.3 / Factur-X, Profil BASIC) schreiben
        ''' </summary>
        Public Sub Save(fileName As String, version As ZUGFeRDVersion, profile As Profile, format As ZUGFeRDFormats)
            Using fs As New IO.FileStream(fileName, IO.FileMode.Create)
                Save(fs)
            End Using
        End Sub

        Friend Sub Save(stream As IO.Stream)
            Using w = XmlWriter.Create(stream, New XmlWriterSettings With {.Indent = True, .Encoding = New Text.UTF8Encoding(False), .CloseOutput = False})
                Schreiben(w)
            End Using
        End Sub

        Private Sub Schreiben(w As XmlWriter)
            w.WriteStartDocument()
            w.WriteStartElement("rsm", "CrossIndustryInvoice", RSM)
            w.WriteAttributeString("xmlns", "ram", Nothing, RAM)
            w.WriteAttributeString("xmlns", "udt", Nothing, UDT)
            w.WriteAttributeString("xmlns", "qdt", Nothing, QDT)

            w.WriteStartElement("rsm", "ExchangedDocumentContext", RSM)
            w.WriteStartElement("ram", "GuidelineSpecifiedDocumentContextParameter", RAM)
            Text(w, "ID", BASIC)
            w.WriteEndElement()
            w.WriteEndElement()

            w.WriteStartElement("rsm", "ExchangedDocument", RSM)
            Text(w, "ID", strNummer)
            ' 380 Rechnung, 386 Vorauszahlungsrechnung (UNTDID 1001)
            Text(w, "TypeCode", If(Type = InvoiceType.Prepayment, "386", "380"))
            Datum(w, "IssueDateTime", datRechnung, UDT)
            For Each strHinweis In lstHinweise
                w.WriteStartElement("ram", "IncludedNote", RAM)
                Text(w, "Content", strHinweis)
                w.WriteEndElement()
            Next
            w.WriteEndElement()

            w.WriteStartElement("rsm", "SupplyChainTradeTransaction", RSM)
            For i As Integer = 0 To lstPositionen.Count - 1
                Position_schreiben(w, i + 1, lstPositionen(i))
            Next

            w.WriteStartElement("ram", "ApplicableHeaderTradeAgreement", RAM)
            Partei_schreiben(w, "SellerTradeParty", objVerkaeufer)
            Partei_schreiben(w, "BuyerTradeParty", objKaeufer)
            If strBestellzeichen <> "" Then
                w.WriteStartElement("ram", "BuyerOrderReferencedDocument", RAM)
                Text(w, "IssuerAssignedID", strBestellzeichen)
                w.WriteEndElement()
            End If
            w.WriteEndElement()

            w.WriteStartElement("ram", "ApplicableHeaderTradeDelivery", RAM)
            If ActualDeliveryDate.HasValue Then
                w.WriteStartElement("ram", "ActualDeliverySupplyChainEvent", RAM)
                Datum(w, "OccurrenceDateTime", ActualDeliveryDate.Value, UDT)
                w.WriteEndElement()
            End If
            w.WriteEndElement()

            w.WriteStartElement("ram", "ApplicableHeaderTradeSettlement", RAM)
            Text(w, "InvoiceCurrencyCode", enmWaehrung.ToString)
            If enmZahlungsart.HasValue Then
                w.WriteStartElement("ram", "SpecifiedTradeSettlementPaymentMeans", RAM)
                ' 58 SEPA-Überweisung (UNTDID 4461)
                Text(w, "TypeCode", "58")
                w.WriteStartElement("ram", "PayeePartyCreditorFinancialAccount", RAM)
                Text(w, "IBANID", strIban)
                If strKontoinhaber <> "" Then Text(w, "AccountName", strKontoinhaber)
                w.WriteEndElement()
                If strBic <> "" Then
                    w.WriteStartElement("ram", "PayeeSpecifiedCreditorFinancialInstitution", RAM)
                    Text(w, "BICID", strBic)
                    w.WriteEndElement()
                End If
                w.WriteEndElement()
            End If
            For Each s In lstSteuern
                w.WriteStartElement("ram", "ApplicableTradeTax", RAM)
                Text(w, "CalculatedAmount", Betrag(s.Betrag))
                Text(w, "TypeCode", "VAT")
                If Not String.IsNullOrEmpty(s.Befreiungsgrund) Then Text(w, "ExemptionReason", s.Befreiungsgrund)
                Text(w, "BasisAmount", Betrag(s.Basis))
                Text(w, "CategoryCode", s.Kategorie.ToString)
                Text(w, "RateApplicablePercent", Betrag(s.Satz))
                w.WriteEndElement()
            Next
            If BillingPeriodStart.HasValue OrElse BillingPeriodEnd.HasValue Then
                w.WriteStartElement("ram", "BillingSpecifiedPeriod", RAM)
                If BillingPeriodStart.HasValue Then Datum(w, "StartDateTime", BillingPeriodStart.Value, UDT)
                If BillingPeriodEnd.HasValue Then Datum(w, "EndDateTime", BillingPeriodEnd.Value, UDT)
                w.WriteEndElement()
            End If
            For Each b In lstZahlungsbedingungen
                w.WriteStartElement("ram", "SpecifiedTradePaymentTerms", RAM)
                Text(w, "Description", b.Key)
                If b.Value.HasValue Then Datum(w, "DueDateDateTime", b.Value.Value, UDT)
                w.WriteEndElement()
            Next
            w.WriteStartElement("ram", "SpecifiedTradeSettlementHeaderMonetarySummation", RAM)
            Text(w, "LineTotalAmount", Betrag(LineTotalAmount))
            Text(w, "ChargeTotalAmount", Betrag(ChargeTotalAmount))
            Text(w, "AllowanceTotalAmount", Betrag(AllowanceTotalAmount))
            Text(w, "TaxBasisTotalAmount", Betrag(TaxBasisAmount))
            w.WriteStartElement("ram", "TaxTotalAmount", RAM)
            w.WriteAttributeString("currencyID", enmWaehrung.ToString)
            w.WriteString(Betrag(TaxTotalAmount))
            w.WriteEndElement()
            Text(w, "GrandTotalAmount", Betrag(GrandTotalAmount))
            Text(w, "TotalPrepaidAmount", Betrag(TotalPrepaidAmount))
            Text(w, "DuePayableAmount", Betrag(DuePayableAmount))
            w.WriteEndElement()
            For Each v In lstVorschussrechnungen
                w.WriteStartElement("ram", "InvoiceReferencedDocument", RAM)
                Text(w, "IssuerAssignedID", v.Key)
                If v.Value.HasValue Then Datum(w, "FormattedIssueDateTime", v.Value.Value, QDT)
                w.WriteEndElement()
            Next
            w.WriteEndElement()

            w.WriteEndElement()
            w.WriteEndElement()
            w.WriteEndDocument()
        End Sub

        Private Shared Sub Position_schreiben(w As XmlWriter, intNr As Integer, p As Position)
            w.WriteStartElement("ram", "IncludedSupplyChainTradeLineItem", RAM)
            w.WriteStartElement("ram", "AssociatedDocumentLineDocument", RAM)
            Text(w, "LineID", intNr.ToString(CultureInfo.InvariantCulture))
            w.WriteEndElement()
            w.WriteStartElement("ram", "SpecifiedTradeProduct", RAM)
            Text(w, "Name", p.Name)
            If Not String.IsNullOrEmpty(p.Beschreibung) Then Text(w, "Description", p.Beschreibung)
            w.WriteEndElement()
            w.WriteStartElement("ram", "SpecifiedLineTradeAgreement", RAM)
            w.WriteStartElement("ram", "GrossPriceProductTradePrice", RAM)
            Text(w, "ChargeAmount", Betrag(p.BruttoPreis))
            w.WriteEndElement()
            w.WriteStartElement("ram", "NetPriceProductTradePrice", RAM)
            Text(w, "ChargeAmount", Betrag(p.NettoPreis))
            w.WriteEndElement()
            w.WriteEndElement()
            w.WriteStartElement("ram", "SpecifiedLineTradeDelivery", RAM)
            w.WriteStartElement("ram", "BilledQuantity", RAM)
            w.WriteAttributeString("unitCode", p.Einheit.ToString)
            w.WriteString(Betrag(p.Menge))
            w.WriteEndElement()
            w.WriteEndElement()
            w.WriteStartElement("ram", "SpecifiedLineTradeSettlement", RAM)
            w.WriteStartElement("ram", "ApplicableTradeTax", RAM)
            Text(w, "TypeCode", "VAT")
            Text(w, "CategoryCode", p.Kategorie.ToString)
            Text(w, "RateApplicablePercent", Betrag(p.Satz))
            w.WriteEndElement()
            w.WriteStartElement("ram", "SpecifiedTradeSettlementLineMonetarySummation", RAM)
            Text(w, "LineTotalAmount", Betrag(Math.Round(p.NettoPreis * p.Menge, 2, MidpointRounding.AwayFromZero)))
            w.WriteEndElement()
            w.WriteEndElement()
            w.WriteEndElement()
        End Sub

        Private Shared Sub Partei_schreiben(w As XmlWriter, strElement As String, p As Partei)
            w.WriteStartElement("ram", strElement, RAM)
            Text(w, "Name", p.Name)
            If p.Kontakt <> "" Then
                w.WriteStartElement("ram", "DefinedTradeContact", RAM)
                Text(w, "PersonName", p.Kontakt)
                w.WriteEndElement()
            End If
            w.WriteStartElement("ram", "PostalTradeAddress", RAM)
            Text(w, "PostcodeCode", p.PLZ)
            Text(w, "LineOne", p.Strasse)
            Text(w, "CityName", p.Ort)
            Text(w, "CountryID", p.Land.ToString)
            w.WriteEndElement()
            For Each n In p.Steuernummern
                w.WriteStartElement("ram", "SpecifiedTaxRegistration", RAM)
                w.WriteStartElement("ram", "ID", RAM)
                w.WriteAttributeString("schemeID", n.Value.ToString)
                w.WriteString(n.Key)
                w.WriteEndElement()
                w.WriteEndElement()
            Next
            w.WriteEndElement()
        End Sub

        Private Shared Sub Text(w As XmlWriter, strElement As String, strWert As String)
            w.WriteElementString("ram", strElement, RAM, If(strWert, ""))
        End Sub

        Private Shared Sub Datum(w As XmlWriter, strElement As String, dat As Date, strNamensraum As String)
            ' Format 102: JJJJMMTT
            w.WriteStartElement("ram", strElement, RAM)
            w.WriteStartElement(If(strNamensraum = QDT, "qdt", "udt"), "DateTimeString", strNamensraum)
            w.WriteAttributeString("format", "102")
            w.WriteString(dat.ToString("yyyyMMdd", CultureInfo.InvariantCulture))
            w.WriteEndElement()
            w.WriteEndElement()
        End Sub

        Private Shared Function Betrag(d As Decimal) As String
            Return d.ToString("0.00##", CultureInfo.InvariantCulture)
        End Function

#End Region
    End Class

End Namespace
