''' <summary>
''' Holds the entries of one application form and converts them to and from a list of "key=value"
''' text lines. Zeilen writes each field as one line, masking the free-text fields and formatting
''' numbers with the shared culture from clsPKHAntrag. Aus_Zeilen reads such lines back into a new
''' instance. Three amounts are split into a V and a G part, and a read-only total adds the two.
''' Dates are written as yyyy-MM-dd, and an empty string stands for an unset date.
''' </summary>
Public Class clsPVAntrag
    Property Taetigkeit As String = ""
    Property Haft As Boolean
    Property HaftVon As Date = Nothing
    Property HaftBis As Date = Nothing
    Property Versicherung7001 As Boolean

    Property Zahlungen58V As Decimal
    Property Zahlungen58G As Decimal
    ReadOnly Property Zahlungen58 As Decimal
        Get
            Return Zahlungen58V + Zahlungen58G
        End Get
    End Property
    Property Vorschuesse47V As Decimal
    Property Vorschuesse47G As Decimal
    ReadOnly Property Vorschuesse47 As Decimal
        Get
            Return Vorschuesse47V + Vorschuesse47G
        End Get
    End Property
    Property BeratungshilfeV As Decimal
    Property BeratungshilfeG As Decimal
    ReadOnly Property Beratungshilfe As Decimal
        Get
            Return BeratungshilfeV + BeratungshilfeG
        End Get
    End Property
    Property Vorverfahren As Integer
    Property VorverfahrenBetrag As Decimal
    Property Begruendung As String = ""

    Property Erfasst As Boolean

    ''' <summary>
    ''' MemberwiseClone gives a shallow copy. Every field here is a value type or an immutable
    ''' string, so changing the copy leaves the original unchanged.
    ''' </summary>
    Public Function Kopie() As clsPVAntrag
        Return DirectCast(MemberwiseClone(), clsPVAntrag)
    End Function


    Public Function Zeilen() As List(Of String)
        Dim k = clsPKHAntrag.Kultur
        Return New List(Of String) From {
            "Erfasst=" & If(Erfasst, "1", "0"),
            "Taetigkeit=" & clsPKHAntrag.Maskieren(Taetigkeit),
            "Haft=" & If(Haft, "1", "0"),
            "HaftVon=" & Datum(HaftVon),
            "HaftBis=" & Datum(HaftBis),
            "Versicherung7001=" & If(Versicherung7001, "1", "0"),
            "Zahlungen58V=" & Zahlungen58V.ToString(k),
            "Zahlungen58G=" & Zahlungen58G.ToString(k),
            "Vorschuesse47V=" & Vorschuesse47V.ToString(k),
            "Vorschuesse47G=" & Vorschuesse47G.ToString(k),
            "BeratungshilfeV=" & BeratungshilfeV.ToString(k),
            "BeratungshilfeG=" & BeratungshilfeG.ToString(k),
            "Vorverfahren=" & Vorverfahren.ToString(k),
            "VorverfahrenBetrag=" & VorverfahrenBetrag.ToString(k),
            "Begruendung=" & clsPKHAntrag.Maskieren(Begruendung)
        }
    End Function

    ''' <summary>
    ''' Only the first "=" splits a line, so a value may itself contain "=". Lines with no "=" or a
    ''' leading "=" (p = 0) are skipped, as are unknown keys. Keys that are absent keep the defaults
    ''' of a new instance.
    ''' </summary>
    Public Shared Function Aus_Zeilen(z As IEnumerable(Of String)) As clsPVAntrag
        Dim a As New clsPVAntrag
        For Each s In z
            Dim p = s.IndexOf("="c)
            If p > 0 Then
                Dim f = s.Substring(p + 1)
                Select Case s.Substring(0, p)
                    Case "Erfasst" : a.Erfasst = (f = "1")
                    Case "Taetigkeit" : a.Taetigkeit = clsPKHAntrag.Demaskieren(f)
                    Case "Haft" : a.Haft = (f = "1")
                    Case "HaftVon" : a.HaftVon = Datum(f)
                    Case "HaftBis" : a.HaftBis = Datum(f)
                    Case "Versicherung7001" : a.Versicherung7001 = (f = "1")
                    Case "Zahlungen58V" : a.Zahlungen58V = clsPKHAntrag.Zahl(f)
                    ' A line keyed only "Zahlungen58", without the V or G suffix, fills the G
                    ' part. V then stays 0, so the read-only total equals the value that was read.
                    Case "Zahlungen58G", "Zahlungen58" : a.Zahlungen58G = clsPKHAntrag.Zahl(f)
                    Case "Vorschuesse47V" : a.Vorschuesse47V = clsPKHAntrag.Zahl(f)
                    Case "Vorschuesse47G", "Vorschuesse47" : a.Vorschuesse47G = clsPKHAntrag.Zahl(f)
                    Case "BeratungshilfeV" : a.BeratungshilfeV = clsPKHAntrag.Zahl(f)
                    Case "BeratungshilfeG", "Beratungshilfe" : a.BeratungshilfeG = clsPKHAntrag.Zahl(f)
                    ' The count is parsed as a decimal first. Convert.ToInt32 then rounds half to
                    ' even, so 2.5 becomes 2 and 3.5 becomes 4.
                    Case "Vorverfahren" : a.Vorverfahren = Convert.ToInt32(clsPKHAntrag.Zahl(f))
                    Case "VorverfahrenBetrag" : a.VorverfahrenBetrag = clsPKHAntrag.Zahl(f)
                    Case "Begruendung" : a.Begruendung = clsPKHAntrag.Demaskieren(f)
                End Select
            End If
        Next

        Return a
    End Function

    Private Shared Function Datum(d As Date) As String
        ' Nothing for a Date is its minimum value, so an unset date is written as "" rather than
        ' 0001-01-01.
        Return If(d <> Nothing, d.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture), "")
    End Function

    Private Shared Function Datum(s As String) As Date
        Dim d As Date
        ' Empty or malformed text fails the exact parse and returns Nothing. This way an unset
        ' date written as "" reads back as unset.
        If Date.TryParseExact(s, "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Return d
        Return Nothing
    End Function
End Class
