' Holds the shared printing settings. Initialisation_Imprime must run before any ClsImprimeCahier
' is built, because it stores the logo and print delegates and picks the paper size that every
' book then uses.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports ElvaNor.ModEnumération
Imports ElvaNor.ModTableauxUnivers

Friend Module ModImprime
  Public Const C_Séparateur2 As Integer = 2
  Public Const C_Interligne3 As Integer = 3
  Public Const C_Interligne6 As Integer = 6
  Public Const C_InterligneVertical As Integer = 10
  Public Const C_InterligneHorizontal As Integer = 15
  Public Const CReducPapier As Integer = EFormatPage.Landscape
  Public Const CCartouche As Integer = EFormatPage.Pied

  Public APaperSize As PaperSize
  Public APageSize As Size

  Public Delegate Function DelegateLogos(vSens As ELogoSens, vTransparent As ELogoTransparent, vIndex As ELogo) As Bitmap
  ''' <summary>
  ''' Fonction de pointeur dont <see cref="ADelegateLogos"/> pointe sur <see cref="ModLOGOS.Logo"/>
  ''' </summary>
  Public ADelegateLogos As DelegateLogos

  ''' <summary>
  ''' Selects the first A4 paper listed by the default printer; if none is listed, the page size
  ''' comes from the paper already selected. Without a valid printer, an A4 paper of 827 by 1169
  ''' hundredths of an inch is created instead.
  ''' </summary>
  Public Sub Initialisation_Imprime(vDelegateLogos As DelegateLogos, vDelegateImprimer As DelegateImprimer)
    ADelegateImprimer = vDelegateImprimer
    ADelegateLogos = vDelegateLogos
    Dim LDocument As PrintDocument = New PrintDocument
    With LDocument.DefaultPageSettings
      If .PrinterSettings.IsValid Then
        For Each On_Paper As PaperSize In .PrinterSettings.PaperSizes
          If On_Paper.Kind = PaperKind.A4 Then
            .PaperSize = On_Paper
            APaperSize = On_Paper
            Exit For
          End If
        Next
        APageSize = New Size(.PaperSize.Width, .PaperSize.Height)
      Else
        APageSize = New Size(827, 1169)
        APaperSize = New PaperSize("A4", 827, 1169)
      End If
    End With
    LDocument.Dispose()
    LDocument = Nothing
  End Sub

  Public Delegate Sub DelegateGraphique(vGraphics As Graphics, GI As Graphics, vRectangle As Rectangle, vCadre As Boolean)
  Public Delegate Sub DelegateAffichage(vGraphics As Graphics, vPoint As Point, vFond As Boolean, vStrucImpParam As ClsImprimeDessin)
  ''' <summary>
  ''' Called by ImprimeInitialise with the book whose pages are about to be printed.
  ''' </summary>
  Public Delegate Sub DelegateImprimer(vCahier As ClsImprimeCahier)
  ''' <summary>
  ''' Pointeur vers la <see cref="ModImpressions.Feuilles_Imprime"/>
  ''' </summary>
  Public ADelegateImprimer As DelegateImprimer

  Public Delegate Sub DelegateSizeChanged(sender As Object, e As LayoutEventArgs)
End Module
