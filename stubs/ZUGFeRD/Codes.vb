' Ersatz für die Bibliothek s2industries.ZUGFeRD (NuGet ZUGFeRD-csharp), die hier keine
' Paketquelle anbietet: nur die Codes, die ZugferdManager und ZugferdRechnungsdaten verwenden.
Namespace s2industries.ZUGFeRD

    Public Enum ZUGFeRDVersion
        Version23
    End Enum

    Public Enum Profile
        Basic
    End Enum

    Public Enum ZUGFeRDFormats
        CII
    End Enum

    Public Enum CurrencyCodes
        EUR
    End Enum

    Public Enum InvoiceType
        Invoice
        Prepayment
    End Enum

    Public Enum TaxRegistrationSchemeID
        VA
        FC
    End Enum

    Public Enum QuantityCodes
        C62
    End Enum

    Public Enum TaxTypes
        VAT
    End Enum

    Public Enum TaxCategoryCodes
        S
        E
        Z
    End Enum

    Public Enum PaymentMeansTypeCodes
        SEPACreditTransfer
    End Enum

    Public Enum CountryCodes
        DE
    End Enum

End Namespace
