Option Strict On
Option Explicit On

''' <summary>
''' Farbtabelle für clsDesignRenderer: Menüs und Leisten in den Farben der Palette Farbe
''' </summary>
<System.ComponentModel.DesignerCategory("Code")>
Friend Class clsDesignFarbtabelle
   Inherits ProfessionalColorTable

   Public Sub New()
      ' Keine Systemfarben: die Tabelle gilt unabhängig vom Windows-Design.
      Me.UseSystemColors = False
   End Sub

   Public Overrides ReadOnly Property ToolStripBorder As Color
      Get
         Return Farbe.Linie
      End Get
   End Property
   Public Overrides ReadOnly Property ToolStripDropDownBackground As Color
      Get
         Return Farbe.Flaeche
      End Get
   End Property
   Public Overrides ReadOnly Property MenuBorder As Color
      Get
         Return Farbe.Linie
      End Get
   End Property
   Public Overrides ReadOnly Property MenuItemBorder As Color
      Get
         Return Farbe.Gedrueckt
      End Get
   End Property
   Public Overrides ReadOnly Property MenuItemSelected As Color
      Get
         Return Farbe.Hover
      End Get
   End Property
   Public Overrides ReadOnly Property ImageMarginGradientBegin As Color
      Get
         Return Farbe.Flaeche
      End Get
   End Property
   Public Overrides ReadOnly Property ImageMarginGradientMiddle As Color
      Get
         Return Farbe.Flaeche
      End Get
   End Property
   Public Overrides ReadOnly Property ImageMarginGradientEnd As Color
      Get
         Return Farbe.Flaeche
      End Get
   End Property
   Public Overrides ReadOnly Property SeparatorDark As Color
      Get
         Return Farbe.Linie
      End Get
   End Property
End Class
