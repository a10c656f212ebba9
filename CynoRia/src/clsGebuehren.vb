' Reads the fee table for the current intRVG from a semicolon-separated file into a 501-by-9
' array, and steps a fee up or down by decSchrittweite within a given bound. GebuehrenLesen fills
' rows in file order and returns the array even if nothing was read. The two step functions share
' no state with it; they clamp to the bound passed in and show a message when they do.
Imports Microsoft.VisualBasic.FileIO

Public Class clsGebuehren
    'öffentliche Eigenschaften:
    Public ReadOnly Property GebuehrenLesen()
        Get
            Dim clsGrundeinst As New clsGrundeinstellungen
            Dim MeinParser As TextFieldParser
            ' Bounds are inclusive, so rows run 0 to 500 and columns 0 to 8; the array is untyped,
            ' as is the property's return.
            Dim strArrays(500, 8) 'Index 0:VV, Index 1: Bezeichnung, Index 2: 1,0, Index 3: 1,3, Index 4: 1,5, Index 5: Kommentar 1, Index 6: Kommentar 2, Index 7: Tags, Index 8: Hinweis zur aktuellen Änderung
            Dim intZaehler As Integer
            Dim strZeilenfeld As String()

            'Datei mit Gebühren öffnen:
            Dim DateiGebuehren As String = clsGrundeinst("RVG_" & CStr(intRVG) & "\Gebuehren.txt")
            If DateiGebuehren <> "" Then 'Wenn sie da ist wird eingelesen:
                MeinParser = My.Computer.FileSystem.OpenTextFieldParser(DateiGebuehren)
                Try
                    MeinParser.TextFieldType = FieldType.Delimited
                    MeinParser.Delimiters = New String() {";"}

                    intZaehler = 0
                    While Not MeinParser.EndOfData
                        Try
                            ' Checked before reading, so exactly 501 lines fill rows 0 to 500
                            ' silently; only a 502nd line raises the message and leaves the rest
                            ' unread.
                            If intZaehler > UBound(strArrays) Then
                                MsgBox("Die Datei 'Gebuehren.txt' enthält mehr als " & CStr(UBound(strArrays) + 1) & " Gebühren." & vbCrLf &
                                       "Die weiteren Gebühren werden nicht eingelesen.", MsgBoxStyle.Critical, "QuanoBex RVG premium: Gebühren einlesen")
                                Exit While
                            End If
                            ' Fields 0 to 4 are copied unconditionally, while fields 5 to 8 stay
                            ' Nothing when the line is shorter.
                            strZeilenfeld = MeinParser.ReadFields
                            strArrays(intZaehler, 0) = strZeilenfeld(0) 'VV
                            strArrays(intZaehler, 1) = strZeilenfeld(1) 'Bezeichnung
                            strArrays(intZaehler, 2) = strZeilenfeld(2) 'Gebu. 1,0
                            strArrays(intZaehler, 3) = strZeilenfeld(3) 'Gebu. 1,3
                            strArrays(intZaehler, 4) = strZeilenfeld(4) 'Gebu. 1,5
                            If strZeilenfeld.Length > 5 Then
                                strArrays(intZaehler, 5) = strZeilenfeld(5) 'Kommentar1
                            End If
                            If strZeilenfeld.Length > 6 Then
                                strArrays(intZaehler, 6) = strZeilenfeld(6) 'Kommentar 2
                            End If
                            If strZeilenfeld.Length > 7 Then
                                strArrays(intZaehler, 7) = strZeilenfeld(7) 'Tag
                            End If
                            If strZeilenfeld.Length > 8 Then
                                strArrays(intZaehler, 8) = strZeilenfeld(8) ' Hinweis zur aktuellen Änderung
                            End If
                            intZaehler = intZaehler + 1
                        Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                            ' intZaehler is not advanced here, so the next valid line takes the
                            ' skipped line's row.
                            MsgBox("Die Zeile " & ex.Message & "ist nicht valide und wird übersprungen.")
                        End Try
                    End While
                Finally
                    ' Runs however the loop ends, so the file is released on every path.
                    MeinParser.Close()
                End Try
            Else
                MsgBox("Die Datei 'Gebuehren.txt' wurde im Einstellungspfad nicht gefunden.", MsgBoxStyle.Critical, "QuanoBex RVG premium: Datei Programmdatei nicht gefunden")
            End If

            ' Also returned after the not-found message, then with every cell still Nothing.
            Return strArrays
        End Get
    End Property

    'öffentliche Prozeduren:
    Public Function Gebuehr_erhoehen(dblBetrag_aktuell As Double, ByRef dblObergrenze As Double) As Double
        ' Example: current 100, step 10, bound 105 gives 110 > 105, so 105 is returned with the
        ' message; with bound 110 the sum equals it and 110 comes back silently.
        If dblBetrag_aktuell + CDbl(decSchrittweite) <= dblObergrenze Then
            Gebuehr_erhoehen = dblBetrag_aktuell + decSchrittweite
        Else
            Gebuehr_erhoehen = dblObergrenze
            MsgBox("Die Gebühr wurde auf die Höchstgebühr gesetzt." & vbCrLf &
                   "Eine weitere Erhöhung führt zu einer Überschreitung der Höchstgebühr.", MsgBoxStyle.Information, "RVG-Strafkosten")
        End If
    End Function

    Public Function Gebuehr_erniedrigen(dblBetrag_aktuell As Double, ByRef dblUntergrenze As Double) As Double
        ' Mirror case: current 100, step 10, bound 95 gives 90 < 95, so 95 is returned with the
        ' message; the ByRef bound is never changed.
        If dblBetrag_aktuell - CDbl(decSchrittweite) >= dblUntergrenze Then
            Gebuehr_erniedrigen = dblBetrag_aktuell - decSchrittweite
        Else
            Gebuehr_erniedrigen = dblUntergrenze
            MsgBox("Die Gebühr wurde auf die Mindestgebühr gesetzt." & vbCrLf &
                   "Eine weitere Reduzierung führt zu einer Unterschreitung der Mindestgebühr.", MsgBoxStyle.Information, "QuanoBex RVG premium: Gebühr reduzieren")
        End If
    End Function
End Class
