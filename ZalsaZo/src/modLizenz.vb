''' <summary>
''' Computes a license key from three strings and returns it as a decimal string, which Programm
''' compares with the stored line. Each character code is weighted by its position and by a factor
''' based on the string length. Two pairs of bits of the resulting sum are then swapped.
''' </summary>
Module modLizenz
    ' Produkt für das Lizenz-Tool
    Public Const LIZENZ_PRODUKT As String = "QuanoBex - RVG premium 3.1"

    Public Function Lizenz_erzeugen(ByRef strHersteller As String, ByRef strProdukt As String, ByRef strName As String) As String

        Dim i As Integer, j As Integer, k As Integer
        Dim lngKey As Integer = 0
        Dim strBuchstaben As String, strSchluessel As String
        If strHersteller = "" And strProdukt = "" And strName = "" Then
            Return "0"
        Else
            strBuchstaben = strName & strProdukt & strHersteller
            i = strBuchstaben.Length
            ' i*(i+1)/2 is the sum of the weights 1..i. Dividing half of Integer.MaxValue by 255
            ' and by that sum keeps the total below it for codes up to 255; for example, i=3 gives
            ' a block size of 6 and a factor of 701792.
            j = Math.Floor(i * (i + 1) / 2) ' Blockgroesse
            j = Math.Floor(Integer.MaxValue / 2 / 255 / j) ' Faktor
            For k = 0 To i - 1
                ' Asc of Substring(k) reads the first character of the rest, which is character k.
                Dim intAsc As Integer = Asc(strBuchstaben.Substring(k))
                lngKey += j * (k + 1) * intAsc
            Next
            lngKey = BitsTauschen(lngKey, 0, 4)
            lngKey = BitsTauschen(lngKey, 5, 13)
            strSchluessel = lngKey
            Return strSchluessel
        End If

    End Function

    ''' <summary>
    ''' Returns the value with bits intBitNr1 and intBitNr2 exchanged; every other bit stays
    ''' unchanged.
    ''' </summary>
    Private Function BitsTauschen(ByVal intSchluesselAlt As Integer, ByVal intBitNr1 As Integer, ByVal intBitNr2 As Integer) As Integer
        ' Bits tauschen, damit Länge des Keys aus dem Bereich bleibt

        Dim i As Integer
        Dim intBitPositionAlt1 As Integer, intBitPositionAlt2 As Integer

        intBitPositionAlt1 = 1 << intBitNr1
        intBitPositionAlt2 = 1 << intBitNr2

        ' Die beiden Bitstellen löschen
        i = intSchluesselAlt And (Not intBitPositionAlt1) And (Not intBitPositionAlt2)
        ' Die beiden Bitstellen wieder einfügen (vertauschen)
        If (intSchluesselAlt And intBitPositionAlt1) Then i = i Or intBitPositionAlt2
        If (intSchluesselAlt And intBitPositionAlt2) Then i = i Or intBitPositionAlt1

        Return i
    End Function

End Module
