Imports System.Globalization
Imports System.IO
Imports System.IO.Compression
Imports System.Security
Imports System.Text

''' <summary>
''' Export der abgeschlossenen Zeiteinträge als Excel-Datei (.xlsx)
''' </summary>
Module modExcelExport

    Private ReadOnly strKopfzeile As String() = {"Verfahren", "Mandant", "Datum", "Person", "Tätigkeit", "Minuten", "Abgerechnete Minuten", "Stundensatz", "Betrag", "Übertragen in"}

    ''' <summary>
    ''' Die abgeschlossenen Einträge der gewählten Verfahren als Tabellenzeilen
    ''' </summary>
    Friend Function Export_Eintraege(ByVal stand As clsZeitStand, ByVal lstVerfahren As List(Of clsZeitVerfahren)) As List(Of Object())
        Dim lstZeilen As New List(Of Object())
        For Each v In lstVerfahren
            ' Laufende Einträge sind noch nicht abgeschlossen
            For Each e In stand.Eintraege(v.Id).Where(Function(x) Not x.Laeuft)
                lstZeilen.Add(New Object() {v.Zeichen, v.Mandant, e.Datum.Date, e.Person, e.Taetigkeit, e.Minuten, e.AbrechenbareMinuten, e.Stundensatz, e.Betrag, e.UebertragenIn})
            Next
        Next
        Return lstZeilen
    End Function

    ''' <summary>
    ''' Die Tabellenzeilen als .xlsx-Datei schreiben: Kopfzeile, dann eine Zeile je Eintrag;  _
    ''' Datumswerte als Datum, Beträge als Zahl mit zwei Nachkommastellen
    ''' </summary>
    Friend Sub Xlsx_schreiben(ByVal strDatei As String, ByVal lstZeilen As List(Of Object()))
        Dim sbBlatt As New StringBuilder
        sbBlatt.Append("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>")
        sbBlatt.Append("<worksheet xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main""><sheetData>")
        Dim lstAlle As New List(Of Object()) From {strKopfzeile.Cast(Of Object).ToArray}
        lstAlle.AddRange(lstZeilen)
        For intZeile As Integer = 0 To lstAlle.Count - 1
            sbBlatt.Append("<row r=""").Append(intZeile + 1).Append(""">")
            For intSpalte As Integer = 0 To lstAlle(intZeile).Length - 1
                Dim strZelle As String = ChrW(AscW("A"c) + intSpalte) & (intZeile + 1).ToString(CultureInfo.InvariantCulture)
                Dim o As Object = lstAlle(intZeile)(intSpalte)
                Select Case True
                    Case TypeOf o Is Date
                        ' Stil 1: Datumsformat
                        sbBlatt.Append("<c r=""" & strZelle & """ s=""1""><v>" & DirectCast(o, Date).ToOADate.ToString(CultureInfo.InvariantCulture) & "</v></c>")
                    Case TypeOf o Is Decimal
                        ' Stil 2: Zahl mit zwei Nachkommastellen
                        sbBlatt.Append("<c r=""" & strZelle & """ s=""2""><v>" & DirectCast(o, Decimal).ToString(CultureInfo.InvariantCulture) & "</v></c>")
                    Case TypeOf o Is Integer
                        sbBlatt.Append("<c r=""" & strZelle & """><v>" & DirectCast(o, Integer).ToString(CultureInfo.InvariantCulture) & "</v></c>")
                    Case Else
                        sbBlatt.Append("<c r=""" & strZelle & """ t=""inlineStr""><is><t xml:space=""preserve"">" & SecurityElement.Escape(CStr(o)) & "</t></is></c>")
                End Select
            Next
            sbBlatt.Append("</row>")
        Next
        sbBlatt.Append("</sheetData></worksheet>")

        Const KOPF = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"
        Dim dicTeile As New Dictionary(Of String, String) From {
            {"[Content_Types].xml", KOPF & "<Types xmlns=""http://schemas.openxmlformats.org/package/2006/content-types"">" &
                "<Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/>" &
                "<Default Extension=""xml"" ContentType=""application/xml""/>" &
                "<Override PartName=""/xl/workbook.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml""/>" &
                "<Override PartName=""/xl/worksheets/sheet1.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml""/>" &
                "<Override PartName=""/xl/styles.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.styles+xml""/></Types>"},
            {"_rels/.rels", KOPF & "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships"">" &
                "<Relationship Id=""rId1"" Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument"" Target=""xl/workbook.xml""/></Relationships>"},
            {"xl/workbook.xml", KOPF & "<workbook xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main"" xmlns:r=""http://schemas.openxmlformats.org/officeDocument/2006/relationships"">" &
                "<sheets><sheet name=""Zeiterfassung"" sheetId=""1"" r:id=""rId1""/></sheets></workbook>"},
            {"xl/_rels/workbook.xml.rels", KOPF & "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships"">" &
                "<Relationship Id=""rId1"" Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/worksheet"" Target=""worksheets/sheet1.xml""/>" &
                "<Relationship Id=""rId2"" Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/styles"" Target=""styles.xml""/></Relationships>"},
            {"xl/styles.xml", KOPF & "<styleSheet xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main"">" &
                "<fonts count=""1""><font><sz val=""11""/><name val=""Calibri""/></font></fonts>" &
                "<fills count=""2""><fill><patternFill patternType=""none""/></fill><fill><patternFill patternType=""gray125""/></fill></fills>" &
                "<borders count=""1""><border><left/><right/><top/><bottom/><diagonal/></border></borders>" &
                "<cellStyleXfs count=""1""><xf numFmtId=""0"" fontId=""0"" fillId=""0"" borderId=""0""/></cellStyleXfs>" &
                "<cellXfs count=""3""><xf numFmtId=""0"" fontId=""0"" fillId=""0"" borderId=""0"" xfId=""0""/>" &
                "<xf numFmtId=""14"" fontId=""0"" fillId=""0"" borderId=""0"" xfId=""0"" applyNumberFormat=""1""/>" &
                "<xf numFmtId=""4"" fontId=""0"" fillId=""0"" borderId=""0"" xfId=""0"" applyNumberFormat=""1""/></cellXfs></styleSheet>"},
            {"xl/worksheets/sheet1.xml", sbBlatt.ToString}}

        Using fs As New FileStream(strDatei, FileMode.Create, FileAccess.Write)
            Using zip As New ZipArchive(fs, ZipArchiveMode.Create)
                For Each kv In dicTeile
                    Using sw As New StreamWriter(zip.CreateEntry(kv.Key).Open(), New UTF8Encoding(False))
                        sw.Write(kv.Value)
                    End Using
                Next
            End Using
        End Using
    End Sub

End Module
