Option Explicit On
Option Strict On
Option Infer Off

''' <summary>
''' Regelvergütung (§§ 13, 50 RVG) neben der PKH-Vergütung (§ 49 RVG)
''' </summary>
Public Module modRegelverguetung

    ''' <summary>
    ''' Trägt in jede Zeile die Regelvergütung ein, also den Betrag nach der Tabelle des § 13 RVG  _
    ''' neben der PKH-Vergütung (Betrag, Tabelle des § 49 RVG):
    '''   Wertgebühren zum selben Satz und Wert, Erhöhungen nach Nr. 1008 VV aus ihrem Teilwert,  _
    '''   Kürzungen nach § 15 Abs. 3 RVG aus den Regelbeträgen; Fest- und Rahmengebühren bleiben gleich.
    ''' </summary>
    Public Sub Regelverguetung_berechnen(ByVal lstZeilen As List(Of clsRegelzeile), ByVal objTabelle As clsGebuehrentabelle, ByVal intRVG As Integer)
        Dim lstPositionen As New List(Of clsKuerzungsposition)
        Dim objPosition As clsKuerzungsposition = Nothing
        Dim decGrundsatz As Decimal = 0D

        For Each z As clsRegelzeile In lstZeilen
            Select Case z.Art
                Case Regelzeilenart.Gebuehr
                    If z.Satz > 0D AndAlso z.Wert > 0D Then
                        z.Regelbetrag = Wertgebuehr(objTabelle, intRVG, z.Wert, z.Satz, VVTeil(z.VVNummer), Verguetungsart.Wahlanwalt, False)
                    Else
                        z.Regelbetrag = z.Betrag
                    End If
                    ' Wertgebühren einer Gebührenart sind nach § 15 Abs. 3 RVG gemeinsam zu kürzen.
                    objPosition = Nothing
                    If z.Satz > 0D AndAlso z.Wert > 0D AndAlso z.Gebuehrenart <> "" Then
                        objPosition = New clsKuerzungsposition With {.Gebuehrenart = z.Gebuehrenart, .Satz = z.Satz, .Wert = z.Wert,
                                                                     .Betrag = z.Regelbetrag, .Teil = VVTeil(z.VVNummer)}
                        lstPositionen.Add(objPosition)
                        decGrundsatz = z.Satz
                    End If
                Case Regelzeilenart.Erhoehung
                    If z.Teilwert > 0D Then
                        z.Regelbetrag = Erhoehung1008Wert(objTabelle, intRVG, z.Teilwert, z.Weitere, 3, Verguetungsart.Wahlanwalt, False)
                        ' Die Erhöhung gehört zur Gebühr darüber (höchster Erhöhungssatz, Betrag addiert).
                        If objPosition IsNot Nothing Then
                            objPosition.Betrag += z.Regelbetrag
                            objPosition.Satz = Math.Max(objPosition.Satz, decGrundsatz + Erhoehungssatz1008(z.Weitere))
                        End If
                    Else
                        z.Regelbetrag = z.Betrag
                    End If
            End Select
        Next

        ' Kürzungen nach § 15 Abs. 3 RVG aus den Regelbeträgen
        Dim lstKuerzungen As List(Of clsKuerzung) = Kuerzungen_15_3(lstPositionen, objTabelle, intRVG, Verguetungsart.Wahlanwalt)
        For Each z As clsRegelzeile In lstZeilen
            If z.Art = Regelzeilenart.Kuerzung Then
                Dim objKuerzung As clsKuerzung = lstKuerzungen.Find(Function(k) k.Gebuehrenart = z.Gebuehrenart.Trim().ToUpperInvariant())
                z.Regelbetrag = If(objKuerzung Is Nothing, 0D, -objKuerzung.Kuerzung)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Summe der PKH-Beträge (bolRegel = False) oder der Regelbeträge (bolRegel = True)
    ''' </summary>
    Public Function Summe(ByVal lstZeilen As List(Of clsRegelzeile), ByVal bolRegel As Boolean) As Decimal
        Return lstZeilen.Sum(Function(z) If(bolRegel, z.Regelbetrag, z.Betrag))
    End Function

End Module
