' Holds the data for a ZUGFeRD electronic invoice as plain objects with ready defaults: invoice
' number and dates, the seller and buyer parties, bank details, notes, advance payments, an
' exemption reason and the service period. Only IstZeitraum computes anything.
Imports System
Imports s2industries.ZUGFeRD

Public Class ZugferdPartei
    Property Name As String = ""
    Property Strasse As String = ""
    Property PLZ As String = ""
    Property Ort As String = ""
    ''' <summary>
    ''' The country defaults to Germany, so a party whose country is never set is treated as German.
    ''' </summary>
    Property Land As CountryCodes = CountryCodes.DE
    Property UStId As String = ""
    Property Steuernummer As String = ""
    Property Kontakt As String = ""
End Class
Public Class ZugferdRechnungsdaten
    Property Rechnungsnummer As String = ""
    Property Rechnungsdatum As Date = Date.Today
    Property GeschaeftszeichenEmpfaenger As String = ""
    Property Faelligkeit As Date? = Nothing

    Property Verkaeufer As ZugferdPartei = New ZugferdPartei
    Property Kaeufer As ZugferdPartei = New ZugferdPartei

    Property Iban As String = ""
    Property Bic As String = ""
    Property KontoInhaber As String = ""

    Property Hinweise As List(Of String) = New List(Of String)
    Property Vorschuss As Decimal = 0D
    ''' <summary>
    ''' Each entry pairs an earlier advance invoice number with its date, which may be missing.
    ''' </summary>
    Property Vorschussrechnungen As List(Of KeyValuePair(Of String, Date?)) = New List(Of KeyValuePair(Of String, Date?))
    Property IstVorschussrechnung As Boolean
    Property Befreiungsgrund As String = ""
    Property LeistungsdatumVon As Date = Date.Today
    Property LeistungsdatumBis As Date? = Nothing


    ''' <summary>
    ''' True only when an end date exists and is not earlier than the start, comparing dates without
    ''' time. For example, start 1 March and end 1 March gives True, while an end of 28 February
    ''' gives False.
    ''' </summary>
    ReadOnly Property IstZeitraum As Boolean
        Get
            If LeistungsdatumBis.HasValue Then
                Return LeistungsdatumBis.Value.Date >= LeistungsdatumVon.Date
            End If
            Return False
        End Get
    End Property
End Class
