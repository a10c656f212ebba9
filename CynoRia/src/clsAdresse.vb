' Holds one address-book entry as a plain XML-serializable object whose text fields start empty
' and whose identifier is a fresh hex GUID. The display name and letter salutation are computed on
' demand rather than stored, and both join name parts through Verbinden. Kopie returns a shallow
' copy.
Option Explicit On
Option Strict On

Imports System.Xml.Serialization

''' <summary>
''' Datenmodell für einen Adressbucheintrag.
''' </summary>
<XmlType("Adresse")>
Public Class clsAdresse

    ''' <summary>
    ''' Interne, stabile ID der Adresse.
    ''' </summary>
    Public Property Id As String = Guid.NewGuid().ToString("N")

    Public Property Rolle As String = ""
    ''' <summary>
    ''' "Firma" marks a company in Ist_Person, while "Herr" and "Frau" choose a gendered salutation;
    ''' any other value falls back to the generic salutation.
    ''' </summary>
    Public Property Anrede As String = "Herr"
    Public Property Titel As String = ""
    Public Property Vorname As String = ""
    Public Property Name As String = ""
    Public Property Zusatz As String = ""
    Public Property Strasse As String = ""
    Public Property PLZ As String = ""
    Public Property Ort As String = ""
    Public Property Briefanrede As String = ""
    ''' <summary>
    ''' The stored Briefanrede text is used only while this flag is True and the text is not blank;
    ''' otherwise the standard salutation is rebuilt from the current fields.
    ''' </summary>
    Public Property BriefanredeAngepasst As Boolean
    Public Property Telefon As String = ""
    Public Property Mobil As String = ""
    Public Property Fax As String = ""
    Public Property EMail As String = ""
    Public Property Internet As String = ""
    Public Property Bank As String = ""
    Public Property IBAN As String = ""
    Public Property BIC As String = ""
    Public Property Notiz As String = ""
    Public Property Geaendert As Date = Date.Now

    ''' <summary><c>True</c>, wenn die Anrede nicht "Firma" ist (natürliche Person).</summary>
    Public Function Ist_Person() As Boolean
        Return Anrede <> "Firma"
    End Function

    ''' <summary>Anzeigename für Listen/Auswahllisten: "Titel Name, Vorname"</summary>
    Public Function Anzeigename() As String
        If Ist_Person() AndAlso Vorname.Trim() <> "" Then
            ' Example: Titel "Dr.", Name "Meier", Vorname " Anna " gives "Dr. Meier, Anna"; a
            ' company or a blank first name gives just "Dr. Meier".
            Return Verbinden(Titel, Name) & ", " & Vorname.Trim()
        End If
        Return Verbinden(Titel, Name)
    End Function

    ''' <summary>
    ''' Standard-Briefanrede aus Anrede/Titel/Name.
    ''' </summary>
    Public Shared Function Standard_Briefanrede(strAnrede As String, strTitel As String, strName As String) As String
        Dim anLang = Verbinden(strTitel, strName)
        ' A blank name yields the generic salutation even for Herr or Frau; Herr, "Dr.", "Meier"
        ' yields "Sehr geehrter Herr Dr. Meier,".
        If Not strName.Trim() = "" Then
            If strAnrede = "Herr" Then Return "Sehr geehrter Herr " & anLang & ","
            If strAnrede = "Frau" Then Return "Sehr geehrte Frau " & anLang & ","
        End If
        Return "Sehr geehrte Damen und Herren,"
    End Function

    ''' <summary>
    ''' Die zu verwendende Briefanrede: die angepasste, sofern vorhanden, sonst die
    ''' Standard-Briefanrede.
    ''' </summary>
    Public Function Briefanrede_ermitteln() As String
        If BriefanredeAngepasst AndAlso Briefanrede.Trim() <> "" Then
            Return Briefanrede
        End If
        Return Standard_Briefanrede(Anrede, Titel, Name)
    End Function

    ''' <summary>
    ''' Fügt nichtleere Namensbestandteile zu einem Anzeigenamen zusammen.
    ''' </summary>
    Public Shared Function Verbinden(ParamArray teile() As String) As String
        Dim lst As New List(Of String)()
        For Each t As String In teile
            ' Nothing and whitespace-only parts are skipped, so no double spaces appear; all-blank
            ' input returns an empty string.
            If t IsNot Nothing AndAlso Not t.Trim() = "" Then lst.Add(t.Trim())
        Next
        Return String.Join(" ", lst)
    End Function

    Public Function Kopie() As clsAdresse
        ' The copy keeps the same Id, so saving it through Adresse_speichern replaces the original
        ' entry.
        Return CType(MemberwiseClone(), clsAdresse)
    End Function
End Class
