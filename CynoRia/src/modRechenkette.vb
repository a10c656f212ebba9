''' <summary>
''' Computes fees for each matter of an invoice in two stages. Grundgebuehren loads the fee table
''' for the matter's RVG version and sets the position amounts, then Summen totals them and derives
''' the 7002 flat fee. Bezugsgebuehr positions copy another position's amount, so they are resolved
''' in a second pass once the other amounts are set. Umsatzsteuer computes VAT across all matters
''' and treats gross-entered fees separately; it reads the net amounts that Berechnen
''' back-calculates, so it belongs after it.
''' </summary>
Public Module modRechenkette
    ''' <summary>
    ''' Berechnet alle Angelegenheiten einer Rechnung (Grundgebühren, Pauschalen, Summen)
    ''' </summary>
    Public Sub Berechnen(objRechnung As clsRechnung)
        ' Each matter is computed independently and loads its own fee table.
        For Each objAngelegenheit In objRechnung.Angelegenheiten
            Berechnen(objRechnung, objAngelegenheit)
        Next
    End Sub

    ''' <summary>
    ''' Summen reads the Betrag values that Grundgebuehren has just set, so this order is required.
    ''' </summary>
    Public Sub Berechnen(objRechnung As clsRechnung, objAngelegenheit As clsAngelegenheit)
        Grundgebuehren(objRechnung, objAngelegenheit)
        Summen(objAngelegenheit)
    End Sub

    Private Sub Grundgebuehren(objRechnung As clsRechnung, objAngelegenheit As clsAngelegenheit)
        ' Tabelle für die RVG-Version der Angelegenheit
        Dim objTabelle As clsGebuehrentabelle = clsGebuehrentabelle.Laden(clsGebuehrentabelle.Pfad(objRechnung.Systemordner, objAngelegenheit.RVGVersion))

        ' Only Pflichtverteidiger mode replaces frame and fixed fees with their stored
        ' Pflichtverteidigerbetrag.
        Dim bolPflichtverteidigung As Boolean = (objAngelegenheit.Verguetungsart = CynoRia.Verguetungsart.Pflichtverteidiger)

        ' Positionsbeträge berechnen
        For Each objPosition As clsPosition In objAngelegenheit.Positionen
            Select Case objPosition.Art
                Case Positionsart.Wertgebuehr
                    objPosition.Betrag = Wertgebuehr(objTabelle, objAngelegenheit.RVGVersion, objPosition.Wert, objPosition.Satz, objPosition.Teil, objAngelegenheit.Verguetungsart, objPosition.Inkasso)

                ' Outside that mode, or without a stored amount, these positions keep the Betrag
                ' they already hold.
                Case Positionsart.Betragsrahmen, Positionsart.Festgebuehr
                    If bolPflichtverteidigung Then
                        If objPosition.Pflichtverteidigerbetrag.HasValue Then
                            objPosition.Betrag = objPosition.Pflichtverteidigerbetrag.Value
                        End If
                    End If

                Case Positionsart.Bruttogebuehr
                    ' Extracts the net amount from a gross one. For example, 119 gross at 19 %
                    ' gives 119 * 100 / 119 = 100.
                    objPosition.Betrag = Runden(objPosition.Bruttobetrag * 100 / (100 + objRechnung.Umsatzsteuersatz))

                Case Positionsart.Bezugsgebuehr
                    ' später

                Case Positionsart.Freibetrag
            End Select
        Next

        ' Bezugsgebühren berechnen

        For Each objPosition As clsPosition In objAngelegenheit.Positionen
            If objPosition.Art = Positionsart.Bezugsgebuehr Then
                ' Takes the amount of the first other position with the referenced VV number, or 0
                ' if there is none. A source that is itself a Bezugsgebuehr later in the list has
                ' not been resolved yet at this point.
                Dim objBezugsposition As clsPosition = objAngelegenheit.Positionen.Find(Function(q) q.VVNummer = objPosition.BezugNummer AndAlso Not q Is objPosition)
                objPosition.Betrag = If(objBezugsposition Is Nothing, 0, objBezugsposition.Betrag)
            End If
        Next
    End Sub

    Private Sub Summen(objAngelegenheit As clsAngelegenheit)
        Dim decSumme As Decimal = 0

        For Each objPosition As clsPosition In objAngelegenheit.Positionen
            decSumme += objPosition.Betrag
        Next

        objAngelegenheit.Gebuehrensumme = decSumme

        ' Pauschalenbasis is set to the same full sum as Gebuehrensumme.
        objAngelegenheit.Pauschalenbasis = decSumme

        objAngelegenheit.Pauschale7002 = Pauschale7002(decSumme)
    End Sub

    ''' <summary>
    ''' Pauschale Nr. 7002 VV: 20 % der Gebühren, höchstens 20 €
    ''' </summary>
    Public Function Pauschale7002(decSumme As Decimal) As Decimal
        ' 20 % of the sum after Runden, capped at 20. For example, a sum of 60 gives 12, and a sum
        ' of 250 gives 50, which is capped to 20.
        Return Math.Min(20, Runden(decSumme * 0.2D))
    End Function

    ''' <summary>
    ''' Returns the VAT on decSteuerpflichtig, where gross-entered fees contribute their exact
    ''' included VAT instead of a recomputed one.
    ''' </summary>
    Public Function Umsatzsteuer(objRechnung As clsRechnung, decSteuerpflichtig As Decimal) As Decimal
        Dim decBruttogebufrei As Decimal = 0
        Dim decBrutto As Decimal = 0

        ' aus Bruttogebühren
        For Each objAngelegenheit As clsAngelegenheit In objRechnung.Angelegenheiten
            For Each objPosition As clsPosition In objAngelegenheit.Positionen
                If objPosition.Art = Positionsart.Bruttogebuehr Then
                    decBruttogebufrei += objPosition.Betrag
                    decBrutto += objPosition.Bruttobetrag
                End If
            Next
        Next

        ' Removes the back-calculated net amounts from the taxable base, taxes the rest, and adds
        ' the gross-minus-net difference. For example, taxable 300 that includes a net 100 from
        ' 119 gross at 19 % gives Runden(200 * 0.19) = 38 plus 19, which is 57.
        Return Runden((decSteuerpflichtig - decBruttogebufrei) * objRechnung.Umsatzsteuersatz / 100) + (decBrutto - decBruttogebufrei)
    End Function
End Module
