' Holds a print job as a list of sheets, each a list of pages, and renders it either to bitmaps or
' through a PrintDocument. ImprimeInitialise must run first: it creates APages with room for every
' page of every sheet and hands the book to the delegate registered in ModImprime. Imprimer sends
' a page range to a printer or to a preview dialog. The PrintPage handler prints one page of
' APages per call and advances APageDébut toward APageFin, and the EndPrint handler rewinds that
' index.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports ElvaNor.ModImprime
Imports ElvaNor.ModSetup
Imports ElvaNor.ModSousProgrammes
Imports ElvaNor.ModTables
Imports ElvaNor.ModTableauxUnivers

Friend Class ClsImprimeCahier
  Inherits List(Of ClsImprimeFeuille)

  Public AFormat As Specialized.BitVector32
  Public ADocument As PrintDocument
  Public APages As ClsImprimeFeuille
  Public ADéfinitions As ClsImprimePositions

  ''' <summary>
  ''' Set when the requested range starts at 0; Imprimer then reports 0 instead of 1 after a
  ''' completed print.
  ''' </summary>
  Private ANbPage As Boolean
  Private APageDébut As Integer
  Private APageFin As Integer
  Private ACancel As Boolean
  Private APageDépart As Integer

  ''' <summary>
  ''' Mask 1 of the format selects landscape, in which case the usable page size is the paper's size
  ''' with width and height swapped. Relies on APaperSize and APageSize being set by
  ''' Initialisation_Imprime.
  ''' </summary>
  Public Sub New(vCapacity As Integer, vFormat As Integer, vDocumentName As String, ParamArray vDéfinitions As ClsImprimePosition())
    MyBase.New(vCapacity)
    AFormat = New Specialized.BitVector32(vFormat)

    ADocument = New PrintDocument With {.DocumentName = vDocumentName}
    AddHandler ADocument.PrintPage, AddressOf SP_Page_Handler
    AddHandler ADocument.EndPrint, AddressOf SP_End_Handler

    Dim LSize As Size
    With ADocument.DefaultPageSettings
      .Landscape = AFormat.Item(1)
      .Margins = New Margins(0, 0, 0, 0)
      If .PrinterSettings.IsValid Then
        .PaperSize = APaperSize
        LSize = If(AFormat.Item(1),
                  New Size(.PaperSize.Height, .PaperSize.Width),
                  New Size(.PaperSize.Width, .PaperSize.Height))
      Else
        ' Without a valid printer, the module's fallback paper is added to the printer's list and
        ' its page size is used.
        .PrinterSettings.PaperSizes.Add(APaperSize)
        LSize = If(AFormat.Item(1),
                  New Size(APageSize.Height, APageSize.Width),
                  APageSize)
      End If
    End With
    ADéfinitions = New ClsImprimePositions(vDéfinitions, LSize)
  End Sub
  Public Function NewFeuille(vCapacity As Integer) As ClsImprimeFeuille
    Dim LReturned As New ClsImprimeFeuille(vCapacity)
    Add(LReturned)
    Return LReturned
  End Function

  ''' <summary>
  ''' Lists the installed printers sorted by name, tinting names that contain PDF, and puts a
  ''' 'Prévisualisation' entry first whose empty value is what Imprimer treats as a preview request.
  ''' It returns the printer name only when it is the default one. With no usable printer, it
  ''' returns a single placeholder entry and False.
  ''' </summary>
  Public Function ListeCombos(ByRef vCombos As ClsCombos, ByRef vImprimante As String) As Boolean
    If ADocument.PrinterSettings.IsValid _
    AndAlso PrinterSettings.InstalledPrinters.Count Then
      vCombos = New ClsCombos(PrinterSettings.InstalledPrinters.Count + 1)
      For Each LItem As String In PrinterSettings.InstalledPrinters
        vCombos.Add(Nothing, LItem, vCombos.Count, If(LItem.ToUpper.Contains("PDF"), KnownColor.Wheat, KnownColor.Transparent),
        HorizontalAlignment.Left, LItem)
      Next
      vCombos.Texte_Sort()
      vCombos.Insert(0, New ClsCombo(Nothing, "Prévisualisation", vCombos.Count, KnownColor.Wheat, HorizontalAlignment.Left, String.Empty))
      vImprimante = If(ADocument.PrinterSettings.IsDefaultPrinter, ADocument.PrinterSettings.PrinterName, String.Empty)
      ListeCombos = True
    Else
      vCombos = New ClsCombos(1)
      vImprimante = String.Empty
      vCombos.Add(Nothing, "Pas d'imprimante installée", 0, KnownColor.Transparent, HorizontalAlignment.Left, String.Empty)
      ListeCombos = False
    End If
  End Function
  ''' <summary>
  ''' Returns the position at index vIndexDébut of definition vCourant, or the distance from it to
  ''' vIndexFin when that is given; positions 10 and 50 give 40. An unknown key gives 0.
  ''' </summary>
  Public Function PositionWidth(vCourant As Integer, vIndexDébut As Integer, Optional vIndexFin As Integer = -1) As Integer
    Dim LReturned As ClsImprimePosition = Nothing
    If ADéfinitions.TryGetValue(vCourant, LReturned) Then
      PositionWidth = LReturned.Item(vIndexDébut)
      If vIndexFin <> -1 Then
        PositionWidth = LReturned.Item(vIndexFin) - PositionWidth
      End If
    Else
      PositionWidth = 0
    End If
  End Function

  Public Sub ImprimeInitialise()
    Dim LNbListe As Integer
    For Each LFeuille As ClsImprimeFeuille In ToArray()
      LNbListe += LFeuille.Count
    Next
    APages = New ClsImprimeFeuille(LNbListe)
    ADelegateImprimer(Me)
    APageDébut = 0
    APageFin = 0
  End Sub

  ''' <summary>
  ''' Renders the 1-based pages vPageDe to vPageA of APages, each on a new bitmap of the page size,
  ''' with an optional grid and a blue frame. The caller receives the bitmaps and must dispose of
  ''' them.
  ''' </summary>
  Public Function BitMap(vPageDe As Integer, vPageA As Integer,
                         vGrille As Boolean, vFond As Boolean) As List(Of Bitmap)
    Dim LPen As New Pen(Color.Gray, 0.5)
    Dim LPen2 As New Pen(Color.Blue, 0.5)
    Dim LBitmap As Bitmap
    Dim LGraphics As Graphics

    Dim LPointOrigine As Point = Point.Empty
    Dim LPageListe As Integer = 1
    Dim LReturned As New List(Of Bitmap)(vPageA - vPageDe + 1)

    ADéfinitions.ASizePage = If(AFormat.Item(1),
      New Size(APageSize.Height, APageSize.Width),
      New Size(APageSize.Width, APageSize.Height))

    Dim LRect As Rectangle

    For Each LPage As ClsImprimePage In APages
      If LPageListe >= vPageDe AndAlso LPageListe <= vPageA Then
        LBitmap = New Bitmap(ADéfinitions.ASizePage.Width, ADéfinitions.ASizePage.Height)
        LGraphics = Graphics.FromImage(LBitmap)
        LGraphics.SmoothingMode = SmoothingMode.AntiAlias
        LGraphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        LGraphics.InterpolationMode = InterpolationMode.HighQualityBicubic

        If vGrille Then
          SPC_Grille(LGraphics, LPointOrigine, ADéfinitions.ASizePage, 3.937008F, Nothing)
        End If
        ADéfinitions.MarginsHards = Point.Empty
        LRect = New Rectangle(ADéfinitions.AMarginHard, ADéfinitions.ASizePage - New Size(1, 1))
        LGraphics.DrawRectangle(LPen2, LRect)
        ' In test mode a gray frame inset by 16 pixels is drawn as well.
        If CTest Then
          LRect.Inflate(-16, -16)
          LGraphics.DrawRectangle(LPen, LRect)
        End If
        Call LPage.Imprime(LGraphics, ADéfinitions, vFond)
        LReturned.Add(LBitmap)
        LGraphics.Dispose()
      End If
      LPageListe += 1
    Next
    LPen.Dispose()
    LPen2.Dispose()
    Return LReturned
  End Function

  ''' <summary>
  ''' vPage holds the first and last page. A nonzero start is made 0-based while the end stays as
  ''' given, because the handler stops once the advanced index reaches it; pages 2 to 4 print
  ''' indices 1, 2 and 3. Returns 0 or 1 for a completed print, 2 when an exception is thrown, and 3
  ''' when printing was cancelled.
  ''' </summary>
  Public Function Imprimer(vMe As Form, vPrinterName As String,
                           vRectoVerso As Duplex, vCopie As Integer, vPage() As Integer) As Integer
    APageDébut = vPage(0)
    APageFin = vPage(1)
    ANbPage = APageDébut = 0
    If Not ANbPage Then APageDébut -= 1
    APageDépart = APageDébut
    If String.IsNullOrEmpty(vPrinterName) Then
      ADéfinitions.MarginsHards = Point.Empty
      Dim LPrintPreviewDialog As New PrintPreviewDialog With {.WindowState = FormWindowState.Maximized}
      ' Mono leaves the preview's controller on the document: it is put back after the preview.
      Dim LController As PrintController = ADocument.PrintController

      With LPrintPreviewDialog
        .Document = ADocument
        ' The preview opens with the origin form's bounds and minimum size.
        .Bounds = CFormBounds.AFormOrigine.Bounds
        .MinimumSize = CFormBounds.AFormOrigine.MinimumSize
        .UseAntiAlias = True

        .WindowState = FormWindowState.Normal
        Try
          Call .ShowDialog(vMe)
          Imprimer = 1
        Catch ex As Exception
          Imprimer = 2
        End Try
        .Dispose()
      End With
      ADocument.PrintController = LController
      LPrintPreviewDialog = Nothing
    Else
      With ADocument.PrinterSettings
        .PrinterName = vPrinterName
        If .CanDuplex Then
          .Duplex = vRectoVerso
        End If
        ' Copies are clamped to MaximumCopies, and never below 1 (Mono reports a maximum of 0).
        .Copies = CShort(Math.Max(1, Math.Min(.MaximumCopies, vCopie)))
        .Collate = True
        ' Hard margins are stored negated, so page drawing is shifted back by them.
        ADéfinitions.MarginsHards = New Point(-CType(.DefaultPageSettings.HardMarginX, Integer), -CType(.DefaultPageSettings.HardMarginY, Integer))
      End With
      Try
        Call ADocument.Print()
        Imprimer = If(ACancel, 3, If(ANbPage, 0, 1))
      Catch ex As Exception
        Imprimer = 2
      End Try
    End If
  End Function

  ''' <summary>
  ''' Prints the page at APageDébut, then asks for another page while APageFin is still beyond the
  ''' advanced index. An index past the end of APages prints nothing but still advances. Only real
  ''' printers, not previews, get their hard margins reapplied.
  ''' </summary>
  Private Sub SP_Page_Handler(sender As Object, e As PrintPageEventArgs)
    Dim LGraphics As Graphics = e.Graphics
    LGraphics.SmoothingMode = SmoothingMode.AntiAlias
    LGraphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
    LGraphics.InterpolationMode = InterpolationMode.HighQualityBicubic
    If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Not ADocument.PrintController.IsPreview Then
      ' Mono's printer Graphics puts text in points and lines in 1/100 inch: both in 1/100 inch.
      LGraphics.PageUnit = GraphicsUnit.Point
      LGraphics.ResetTransform()
      LGraphics.ScaleTransform(0.72F, 0.72F)
    End If
    If Not ADocument.PrintController.IsPreview Then
      With ADocument.PrinterSettings.DefaultPageSettings
        ADéfinitions.MarginsHards = New Point(-CInt(.HardMarginX), -CInt(.HardMarginY))
      End With
    End If
    If APages.Count > APageDébut Then
      APages.Item(APageDébut).Imprime(LGraphics, ADéfinitions, False)
    End If
    APageDébut += 1
    e.HasMorePages = APageFin > APageDébut
  End Sub

  ''' <summary>
  ''' Records a cancellation for Imprimer's result and rewinds the page index so that the preview
  ''' can print the same range again.
  ''' </summary>
  Private Sub SP_End_Handler(sender As Object, e As PrintEventArgs)
    ACancel = e.Cancel
    APageDébut = APageDépart
  End Sub


End Class
