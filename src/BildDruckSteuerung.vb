Imports System.Drawing.Printing
''' <summary>
''' Prints each page through a picture. Under Mono (libgdiplus) a printer's Graphics places text in
''' points but lines and boxes in the page unit (Display, 1/100 inch), so every text of the prints
''' lands 100/72 too far right and down. The page is drawn on a bitmap instead, where both agree,
''' and the bitmap is put on the printer page. Used under Mono only (mw.Dateien.vb mw_Load).
''' </summary>
Public Class BildDruckSteuerung
    Inherits PrintController
    Private ReadOnly drucker As New StandardPrintController
    Private druckerGrafik As Graphics
    Private bild As Bitmap

    ''' <summary>
    ''' Prints doc through pictures. Mono's preview puts its own controller on the document and
    ''' leaves it there, so every print that does not come from the preview gets this one back.
    ''' </summary>
    Public Shared Sub Einrichten(ByVal doc As PrintDocument)
        AddHandler doc.BeginPrint, Sub()
                                       If Not New Diagnostics.StackTrace().GetFrames().Any(Function(f) f.GetMethod().DeclaringType Is GetType(PrintPreviewControl)) Then
                                           doc.PrintController = New BildDruckSteuerung
                                       End If
                                   End Sub
    End Sub

    Public Overrides Sub OnStartPrint(document As PrintDocument, e As PrintEventArgs)
        drucker.OnStartPrint(document, e)
    End Sub

    Public Overrides Function OnStartPage(document As PrintDocument, e As PrintPageEventArgs) As Graphics
        druckerGrafik = drucker.OnStartPage(document, e)
        ' One pixel per 1/100 inch: on a bitmap the Display unit is a pixel, and at 100 dpi a font
        ' keeps its size in points. The prints reset transforms and page scales themselves
        ' (mw.DruckArbeitsliste.vb, NG_TAB_KlassenListe.vb), so a finer bitmap could not be scaled to.
        bild = New Bitmap(e.PageBounds.Width, e.PageBounds.Height)
        bild.SetResolution(100, 100)
        Dim g As Graphics = Graphics.FromImage(bild)
        g.Clear(Color.White)
        Return g
    End Function

    Public Overrides Sub OnEndPage(document As PrintDocument, e As PrintPageEventArgs)
        e.Graphics.Dispose()
        druckerGrafik.PageUnit = GraphicsUnit.Display
        druckerGrafik.DrawImage(bild, e.PageBounds)
        bild.Dispose()
        drucker.OnEndPage(document, e)
    End Sub

    Public Overrides Sub OnEndPrint(document As PrintDocument, e As PrintEventArgs)
        drucker.OnEndPrint(document, e)
    End Sub
End Class
