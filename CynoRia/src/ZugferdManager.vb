' Turns invoice data and a position list into a ZUGFeRD invoice descriptor using the
' s2industries.ZUGFeRD library, then saves it either as a standalone CII XML file or embedded into
' an existing PDF. Both public methods call BaueDescriptor, which checks the input and fills in
' the header, parties, line items, tax breakdown, totals and payment terms. The version and
' profile come from two read-only fields. KategorieCode is used for both the line items and the
' tax table, so their category codes always match.
Imports System.Globalization
Imports s2industries.ZUGFeRD
Imports s2industries.ZUGFeRD.PDF

Public Class ZugferdManager

    ''' <summary>
    ''' Both output paths pass these same two fields, so the XML file and the embedded PDF always
    ''' use version 2.3 with the Basic profile.
    ''' </summary>
    Private ReadOnly _version As ZUGFeRDVersion = ZUGFeRDVersion.Version23
    Private ReadOnly _profil As Profile = Profile.Basic

    'XML erstellen
    Public Sub ErstelleXml(xmlPfad As String, daten As ZugferdRechnungsdaten, liste As ZugferdPositionsListe)

        Dim desc = BaueDescriptor(daten, liste)

        desc.Save(xmlPfad, _version, _profil, ZUGFeRDFormats.CII)

    End Sub

    'ZUGFeRD eines bestehenden PDFs erstellen
    Public Sub ErstelleZugferdPdf(eingabePdf As String, zielPdf As String, daten As ZugferdRechnungsdaten, liste As ZugferdPositionsListe)

        Dim desc = BaueDescriptor(daten, liste)

        ' The descriptor is built before the save call, so any validation exception is thrown
        ' before zielPdf is written.
        InvoicePdfProcessor.SaveToPdf(zielPdf, _version, _profil, ZUGFeRDFormats.CII, eingabePdf, desc)

    End Sub

    'ZUGFeRD-Profil-Descriptor
    Private Function BaueDescriptor(daten As ZugferdRechnungsdaten, liste As ZugferdPositionsListe) As InvoiceDescriptor

        ' An empty list ends here; since AddIntern drops zero amounts, a list whose inputs were
        ' all zero also ends here.
        If liste Is Nothing OrElse liste.Positionen.Count = 0 Then _
            Throw New InvalidOperationException("Die Zugferd-Positionsliste ist leer.")

        If String.IsNullOrWhiteSpace(daten.Rechnungsnummer) Then _
            Throw New InvalidOperationException("Rechnungsnummer fehlt.")

        Dim desc = InvoiceDescriptor.CreateInvoice(daten.Rechnungsnummer, daten.Rechnungsdatum, CurrencyCodes.EUR, "")

        If daten.IstVorschussrechnung Then desc.Type = InvoiceType.Prepayment

#Region "Rechnungsdatum"
        ' For a period, LeistungsdatumBis must have a value, because .Value throws otherwise; the
        ' delivery date is then the end of the period.
        If daten.IstZeitraum Then
            desc.BillingPeriodStart = daten.LeistungsdatumVon
            desc.BillingPeriodEnd = daten.LeistungsdatumBis
            desc.ActualDeliveryDate = daten.LeistungsdatumBis.Value
        Else
            desc.ActualDeliveryDate = daten.LeistungsdatumVon
        End If
#End Region

#Region "Freitext"
        For Each Hinweis In daten.Hinweise
            If Not String.IsNullOrWhiteSpace(Hinweis) Then desc.AddNote(Hinweis)
        Next
#End Region

#Region "Vorschussrechnungsnummer(n)"
        ' Blank keys are skipped, and each key is trimmed before it is referenced, with the
        ' entry's Value as the second argument.
        For Each VorschussDto In daten.Vorschussrechnungen
            If Not String.IsNullOrWhiteSpace(VorschussDto.Key) Then desc.AddInvoiceReferencedDocument(VorschussDto.Key.Trim, VorschussDto.Value)
        Next
#End Region

#Region "Verkäufer"
        With daten.Verkaeufer
            desc.SetSeller(.Name, .PLZ, .Ort, .Strasse, .Land)

            ' A registration is added only when its value is non-empty; VA carries the VAT ID and
            ' FC carries the tax number.
            If Not .UStId = "" Then desc.AddSellerTaxRegistration(.UStId, TaxRegistrationSchemeID.VA)
            If Not .Steuernummer = "" Then desc.AddSellerTaxRegistration(.Steuernummer, TaxRegistrationSchemeID.FC)

            If Not .Kontakt = "" Then
                desc.SetSellerContact(.Kontakt)
            End If
        End With
#End Region

#Region "Käufer"
        With daten.Kaeufer
            desc.SetBuyer(.Name, .PLZ, .Ort, .Strasse, .Land)

            desc.SetBuyerOrderReferenceDocument(daten.GeschaeftszeichenEmpfaenger)

            If Not .UStId = "" Then desc.AddBuyerTaxRegistration(.UStId, TaxRegistrationSchemeID.VA)

            If Not .Kontakt = "" Then desc.SetBuyerContact(.Kontakt)

        End With
#End Region

#Region "Positionen"


        For Each pos In liste.Positionen

            ' A negative amount becomes quantity -1 with a positive unit price, e.g. NettoBetrag
            ' -50.00 gives price 50.00 and quantity -1, so the line still totals -50.00.
            Dim menge As Decimal = If(pos.NettoBetrag < 0, -1, 1)
            Dim stueckPreis As Decimal = Math.Abs(pos.NettoBetrag)

            ' An empty Langtext is passed as Nothing, so no long description is written; the base
            ' quantity is always 1.
            desc.AddTradeLineItem(pos.Beschreibung, stueckPreis, QuantityCodes.C62, If(pos.Langtext = "", Nothing, pos.Langtext), 1D, stueckPreis, menge, Nothing, TaxTypes.VAT, KategorieCode(pos.SteuerKategorie, daten.Befreiungsgrund), pos.MwStSatz)

        Next
#End Region

#Region "Steuertabelle"

        ' Header tax comes from these per-group sums, not from adding up each position's
        ' SteuerBetrag.
        Dim steuerSummen As List(Of ZugferdSteuerSumme) = liste.BerechneSteuerSummen()

        For Each s As ZugferdSteuerSumme In steuerSummen
            ' An exemption reason is written only for Z rows that have a non-empty
            ' Befreiungsgrund, which KategorieCode then maps to E.
            desc.AddApplicableTradeTax(
            basisAmount:=s.Basisbetrag,
            percent:=s.MwStSatz,
            taxAmount:=s.Steuerbetrag,
            taxType:=TaxTypes.VAT,
            categoryCode:=KategorieCode(s.SteuerKategorie, daten.Befreiungsgrund),
            exemptionReason:=If(s.SteuerKategorie = "Z" AndAlso daten.Befreiungsgrund <> "", daten.Befreiungsgrund, Nothing))
        Next

#End Region

#Region "Summen"
        '###############################################################################################
        Dim nettoSumme As Decimal = liste.Positionen.Sum(Function(p) p.NettoBetrag)
        Dim steuerSumme As Decimal = steuerSummen.Sum(Function(s) s.Steuerbetrag)

        desc.LineTotalAmount = nettoSumme
        ' No charges or allowances are modelled, so the tax basis equals the line total.
        desc.ChargeTotalAmount = 0
        desc.AllowanceTotalAmount = 0
        desc.TaxBasisAmount = nettoSumme
        desc.TaxTotalAmount = steuerSumme
        desc.GrandTotalAmount = nettoSumme + steuerSumme
        desc.TotalPrepaidAmount = daten.Vorschuss

        ' Example: net 1000.00, tax 190.00 and Vorschuss 500.00 give a grand total of 1190.00 and
        ' 690.00 due; a Vorschuss above the grand total makes this negative.
        Dim zahllast As Decimal = nettoSumme + steuerSumme - daten.Vorschuss
        desc.DuePayableAmount = zahllast

        '###############################################################################################
#End Region

#Region "Zahlungsinfos"

        ' Bank details and SEPA credit transfer are set only when an IBAN is present.
        If daten.Iban <> "" Then
            desc.SetPaymentMeans(PaymentMeansTypeCodes.SEPACreditTransfer)
            desc.AddCreditorFinancialAccount(daten.Iban, daten.Bic, Nothing, Nothing, Nothing, daten.KontoInhaber)
        End If

        ' At most one payment term is added, e.g. -25.50 gives "Überzahlung von 25,50 € wird
        ' erstattet"; a positive amount due with no Faelligkeit adds none.
        If zahllast < 0 Then
            desc.AddTradePaymentTerms($"Überzahlung von {(-zahllast).ToString("#,##0.00 €", CultureInfo.GetCultureInfo("de-DE"))} wird erstattet")

        ElseIf zahllast = 0 Then
            desc.AddTradePaymentTerms("Durch Vorschüsse vollständig ausgeglichen")

        ElseIf daten.Faelligkeit.HasValue Then
            desc.AddTradePaymentTerms($"Zahlbar bis {daten.Faelligkeit.Value.ToString("dd.MM.yyyy")}", New Date?(daten.Faelligkeit.Value))
        End If
#End Region

        Return desc

    End Function

    ''' <summary>
    ''' Liefert die Steuerkategorie: "S" (Standardsatz), "E" (steuerbefreit, mit Befreiungsgrund) oder "Z" (Nullsatz)
    ''' </summary>
    Private Shared Function KategorieCode(kategorie As String, befreiungsgrund As String) As TaxCategoryCodes
        ' Every category other than "Z" maps to S; "Z" maps to E when a Befreiungsgrund is given,
        ' otherwise to Z, so one reason covers all zero-rate lines.
        Return If(kategorie <> "Z", TaxCategoryCodes.S, If(befreiungsgrund <> "", TaxCategoryCodes.E, TaxCategoryCodes.Z))
    End Function

End Class
