' Ersatz für die Bibliothek s2industries.ZUGFeRD (NuGet ZUGFeRD-csharp), die hier keine
' Paketquelle anbietet: die Rechnungsbeschreibung mit den Mitgliedern, die ZugferdManager aufruft.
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

        Public Shared Function CreateInvoice(invoiceNo As String, invoiceDate As Date, currency As CurrencyCodes, invoiceNoAsReference As String) As InvoiceDescriptor
            Throw New NotImplementedException("[9/10]")
        End Function

        Public Sub Save(fileName As String, version As ZUGFeRDVersion, profile As Profile, format As ZUGFeRDFormats)
            Throw New NotImplementedException("[9/10]")
        End Sub

        Public Sub AddNote(note As String)
            Throw New NotImplementedException("[9/10]")
        End Sub

        Public Sub AddInvoiceReferencedDocument(id As String, issueDateTime As Date?)
            Throw New NotImplementedException("[9/10]")
        End Sub

        Public Sub SetSeller(name As String, postcode As String, city As String, street As String, country As CountryCodes)
            Throw New NotImplementedException("[9/10]")
        End Sub

        Public Sub AddSellerTaxRegistration(no As String, schemeID As TaxRegistrationSchemeID)
            Throw New NotImplementedException("[9/10]")
        End Sub

        Public Sub SetSellerContact(name As String)
            Throw New NotImplementedException("[9/10]")
        End Sub

        Public Sub SetBuyer(name As String, postcode As String, city As String, street As String, country As CountryCodes)
            Throw New NotImplementedException("[9/10]")
        End Sub

        Public Sub SetBuyerOrderReferenceDocument(orderNo As String)
            Throw New NotImplementedException("[9/10]")
        End Sub

        Public Sub AddBuyerTaxRegistration(no As String, schemeID As TaxRegistrationSchemeID)
            Throw New NotImplementedException("[9/10]")
        End Sub

        Public Sub SetBuyerContact(name As String)
            Throw New NotImplementedException("[9/10]")
        End Sub

        Public Sub AddTradeLineItem(name As String, netUnitPrice As Decimal, unitCode As QuantityCodes, description As String, unitQuantity As Decimal, grossUnitPrice As Decimal, billedQuantity As Decimal, lineTotalAmount As Decimal?, taxType As TaxTypes, categoryCode As TaxCategoryCodes, taxPercent As Decimal)
            Throw New NotImplementedException("[9/10]")
        End Sub

        Public Sub AddApplicableTradeTax(basisAmount As Decimal, percent As Decimal, taxAmount As Decimal, taxType As TaxTypes, categoryCode As TaxCategoryCodes, exemptionReason As String)
            Throw New NotImplementedException("[9/10]")
        End Sub

        Public Sub SetPaymentMeans(paymentCode As PaymentMeansTypeCodes)
            Throw New NotImplementedException("[9/10]")
        End Sub

        Public Sub AddCreditorFinancialAccount(iban As String, bic As String, id As String, bankleitzahl As String, bankName As String, name As String)
            Throw New NotImplementedException("[9/10]")
        End Sub

        Public Sub AddTradePaymentTerms(description As String, Optional dueDate As Date? = Nothing)
            Throw New NotImplementedException("[9/10]")
        End Sub
    End Class

End Namespace
