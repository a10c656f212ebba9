'''<summary>Zentrale Farbpalette der Oberfläche.</summary>
<System.ComponentModel.DesignerCategory("Code")>
Friend NotInheritable Class Farbe

    ' Akzent / Marke
    Public Shared ReadOnly Akzent As Color = Color.FromArgb(29, 95, 128)
    ''' <summary>
    ''' Summen is a darker shade of Akzent: each channel is about 74 percent of Akzent's, for
    ''' example 128 times 0.74 gives about 95.
    ''' </summary>
    Public Shared ReadOnly Summen As Color = Color.FromArgb(22, 71, 95)
    Public Shared ReadOnly Gruen As Color = Color.FromArgb(46, 125, 79)
    Public Shared ReadOnly Rot As Color = Color.FromArgb(162, 59, 59)

    ' Flaechen und Linien
    Public Shared ReadOnly Grund As Color = Color.FromArgb(243, 244, 246)
    ''' <summary>
    ''' Color.White is 255,255,255, which is lighter than Grund, so Flaeche stands out against
    ''' Grund.
    ''' </summary>
    Public Shared ReadOnly Flaeche As Color = Color.White
    Public Shared ReadOnly Linie As Color = Color.FromArgb(227, 230, 234)

    ' Text
    Public Shared ReadOnly Schrift As Color = Color.FromArgb(31, 41, 51)
    Public Shared ReadOnly Nebentext As Color = Color.FromArgb(91, 101, 115)

    ' Toene
    Public Shared ReadOnly TonAkzent As Color = Color.FromArgb(233, 241, 245)
    Public Shared ReadOnly TonGruen As Color = Color.FromArgb(231, 243, 236)
    Public Shared ReadOnly TonRot As Color = Color.FromArgb(247, 236, 236)

    ' Interaktion / Bänder
    Public Shared ReadOnly Hover As Color = Color.FromArgb(230, 239, 244)
    ''' <summary>
    ''' Gedrueckt is darker in every channel than Hover (211 against 230 red), so the pressed shade
    ''' reads stronger than the hover shade.
    ''' </summary>
    Public Shared ReadOnly Gedrueckt As Color = Color.FromArgb(211, 227, 236)
    Public Shared ReadOnly WertBand As Color = Color.FromArgb(234, 242, 246)
    Public Shared ReadOnly Feldbeschriftung As Color = Color.FromArgb(238, 242, 245)
    Public Shared ReadOnly Zeile2 As Color = Color.FromArgb(221, 232, 239)

    ' Muster (gelbbraune Variante)
    Public Shared ReadOnly Muster As Color = Color.FromArgb(138, 90, 20)
    Public Shared ReadOnly TonMuster As Color = Color.FromArgb(247, 238, 223)

    ' Markierung und Magenta
    Public Shared ReadOnly Markierung As Color = Color.FromArgb(42, 122, 160)
    Public Shared ReadOnly Magenta As Color = Color.FromArgb(224, 23, 122)

    ' Bereichsfarben – Flächen (#F2F7FA/#FBF6EE) und Ränder
    Public Shared ReadOnly BereichRechnung As Color = Color.FromArgb(242, 247, 250)
    ''' <summary>
    ''' Each border is darker than its area fill, for example 217,230,238 against 242,247,250.
    ''' </summary>
    Public Shared ReadOnly BereichRechnungRand As Color = Color.FromArgb(217, 230, 238)
    ''' <summary>
    ''' 251,246,238 is the #FBF6EE given above.
    ''' </summary>
    Public Shared ReadOnly BereichMuster As Color = Color.FromArgb(251, 246, 238)
    Public Shared ReadOnly BereichMusterRand As Color = Color.FromArgb(234, 219, 195)

    ''' <summary>
    ''' The private constructor and NotInheritable leave the Shared fields as the only way to use
    ''' the class.
    ''' </summary>
    Private Sub New()
    End Sub

End Class
