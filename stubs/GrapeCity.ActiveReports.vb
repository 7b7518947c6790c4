' Stand-in for the report engine (GrapeCity.ActiveReports), which can't be had: a section
' report whose page header and detail sections hold text boxes, laid out into pages of text
' items (units of 1/100 inch), drawn with System.Drawing for the viewer and the printer, and
' handed to the PDFsharp package for PDF export.
Imports System.Drawing.Printing
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports.SectionReportModel

Namespace GrapeCity.ActiveReports.SectionReportModel

    Public Class TextBox
        Public Name As String
        Public Text As String = ""
        Public Left As Single, Top As Single, Width As Single, Height As Single
        Public Alignment As StringAlignment = StringAlignment.Near
        Public FontSize As Single = 9
        Public Bold As Boolean

        Public Sub New(ByVal strName As String, ByVal sngLeft As Single, ByVal sngTop As Single, ByVal sngWidth As Single, ByVal sngHeight As Single)
            Name = strName : Left = sngLeft : Top = sngTop : Width = sngWidth : Height = sngHeight
        End Sub
    End Class

    ''' <summary>
    ''' Text box positions and section heights are in 1/100 inch in this stub. ActiveReports
    ''' measures section controls and heights in inches.
    ''' </summary>
    Public Class Section
        Public Height As Single
        Public ReadOnly Controls As New List(Of TextBox)
        ''' <summary>Raised before the section is laid out, so the report can fill its text boxes.</summary>
        Public Event Format As EventHandler

        Friend Sub subFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace

Namespace GrapeCity.ActiveReports

    ''' <summary>
    ''' This stub has only a page header and a detail section. ActiveReports also offers report
    ''' header and footer, page footer and group header and footer sections, and nothing here lays
    ''' those out.
    ''' </summary>
    Public Class SectionReport
        Public ReadOnly PageHeader As New SectionReportModel.Section
        Public ReadOnly Detail As New SectionReportModel.Section
        Public DataSource As DataTable
        ''' <summary>A4 landscape with its margin, in 1/100 inch.</summary>
        Public PageWidth As Single = 1169, PageHeight As Single = 827, Margin As Single = 40
        Public ReadOnly Document As New SectionDocument
        ''' <summary>The row being laid out, and the page being laid out (from 1).</summary>
        Public CurrentRow As DataRow
        Public PageNumber As Integer

        ''' <summary>Lays every row of DataSource out into Document.Pages, with the page header atop each page.</summary>
        Public Sub Run()
            Document.Pages.Clear()
            PageNumber = 0
            Dim page As Page = Nothing
            Dim sngY As Single
            For Each row As DataRow In DataSource.Rows
                If page Is Nothing OrElse sngY + Detail.Height > PageHeight - Margin Then
                    PageNumber += 1
                    page = New Page With {.Width = PageWidth, .Height = PageHeight}
                    Document.Pages.Add(page)
                    sngY = subLay(page, PageHeader, Margin)
                End If
                CurrentRow = row
                sngY = subLay(page, Detail, sngY)
            Next
        End Sub

        Private Function subLay(ByVal page As Page, ByVal sec As SectionReportModel.Section, ByVal sngY As Single) As Single
            sec.subFormat()
            For Each txt As SectionReportModel.TextBox In sec.Controls
                If txt.Text <> "" Then
                    page.Items.Add(New PageItem With {.Text = txt.Text, .Bounds = New RectangleF(Margin + txt.Left, sngY + txt.Top, txt.Width, txt.Height),
                                                      .Alignment = txt.Alignment, .FontSize = txt.FontSize, .Bold = txt.Bold})
                End If
            Next
            Return sngY + sec.Height
        End Function
    End Class

End Namespace

Namespace GrapeCity.ActiveReports.Document.Section

    Public Class PageItem
        Public Text As String
        Public Bounds As RectangleF
        Public Alignment As StringAlignment
        Public FontSize As Single
        Public Bold As Boolean
    End Class

    Public Class Page
        Public Const FONT_NAME As String = "IPAGothic"
        Public Width As Single, Height As Single
        Public ReadOnly Items As New List(Of PageItem)

        ''' <summary>The page drawn on a white bitmap of intDpi dots an inch.</summary>
        Public Function ToBitmap(ByVal intDpi As Integer) As Bitmap
            Dim bmp As New Bitmap(CInt(Width * intDpi / 100), CInt(Height * intDpi / 100))
            ' Drawn at 100 dots an inch, one dot to the unit, then scaled up (Mono takes the unit Display as one dot).
            bmp.SetResolution(100, 100)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.PageUnit = GraphicsUnit.Pixel
                g.ScaleTransform(intDpi / 100.0F, intDpi / 100.0F)
                Draw(g)
            End Using
            bmp.SetResolution(intDpi, intDpi)
            Return bmp
        End Function

        ''' <summary>Draws the page on g, whose unit is 1/100 inch.</summary>
        Public Sub Draw(ByVal g As Graphics)
            Using fmt As New StringFormat With {.LineAlignment = StringAlignment.Center, .FormatFlags = StringFormatFlags.NoWrap}
                For Each item As PageItem In Items
                    Using fnt As New Font(FONT_NAME, item.FontSize, If(item.Bold, FontStyle.Bold, FontStyle.Regular))
                        fmt.Alignment = item.Alignment
                        g.DrawString(item.Text, fnt, Brushes.Black, item.Bounds, fmt)
                    End Using
                Next
            End Using
        End Sub
    End Class

End Namespace

Namespace GrapeCity.ActiveReports.Document

    Public Class SectionDocument
        Public ReadOnly Pages As New List(Of Page)

        ''' <summary>Prints every page on strPrinterName (the default printer when empty).</summary>
        Public Sub Print(ByVal strPrinterName As String)
            Dim intPage As Integer = 0
            Using pd As New PrintDocument
                If strPrinterName <> "" Then pd.PrinterSettings.PrinterName = strPrinterName
                pd.DefaultPageSettings.Landscape = Pages.Count > 0 AndAlso Pages(0).Width > Pages(0).Height
                AddHandler pd.PrintPage,
                    Sub(sender As Object, e As PrintPageEventArgs)
                        Using bmp As Bitmap = Pages(intPage).ToBitmap(200)
                            e.Graphics.PageUnit = GraphicsUnit.Display
                            e.Graphics.DrawImage(bmp, 0, 0, Pages(intPage).Width, Pages(intPage).Height)
                        End Using
                        intPage += 1
                        e.HasMorePages = intPage < Pages.Count
                    End Sub
                pd.Print()
            End Using
        End Sub
    End Class

End Namespace

Namespace GrapeCity.ActiveReports.Viewer.Win

    ''' <summary>Shows the document's pages one under another.</summary>
    Public Class Viewer
        Inherits FlowLayoutPanel

        ''' <summary>
        ''' This stub only stacks page images in a scrolling panel, with no toolbar, zoom or page
        ''' navigation like the ActiveReports viewer has.
        ''' </summary>
        Public Sub New()
            AutoScroll = True
            FlowDirection = FlowDirection.TopDown
            WrapContents = False
            BackColor = Color.DimGray
        End Sub

        Public Sub LoadDocument(ByVal doc As SectionDocument)
            Controls.Clear()
            For Each page As Page In doc.Pages
                Dim bmp As Bitmap = page.ToBitmap(100)
                Controls.Add(New PictureBox With {.Image = bmp, .Size = bmp.Size, .Margin = New Padding(8)})
            Next
            AutoScrollPosition = Point.Empty
        End Sub
    End Class

End Namespace

Namespace GrapeCity.ActiveReports.Export.Pdf

    ''' <summary>Writes a document's pages as PDF through PDFsharp, with the IPA Gothic font.</summary>
    Public Class PdfExport

        Private Shared mblnFontSet As Boolean

        Private Class IpaFontResolver
            Implements PdfSharp.Fonts.IFontResolver

            Public Function ResolveTypeface(ByVal familyName As String, ByVal isBold As Boolean, ByVal isItalic As Boolean) As PdfSharp.Fonts.FontResolverInfo Implements PdfSharp.Fonts.IFontResolver.ResolveTypeface
                Return New PdfSharp.Fonts.FontResolverInfo(Page.FONT_NAME, isBold, isItalic)
            End Function

            Public Function GetFont(ByVal faceName As String) As Byte() Implements PdfSharp.Fonts.IFontResolver.GetFont
                For Each strDir As String In {"/usr/share/fonts", Environment.GetFolderPath(Environment.SpecialFolder.Fonts)}
                    If strDir <> "" AndAlso IO.Directory.Exists(strDir) Then
                        For Each strFile As String In IO.Directory.GetFiles(strDir, "ipag.ttf", IO.SearchOption.AllDirectories)
                            Return IO.File.ReadAllBytes(strFile)
                        Next
                    End If
                Next
                Throw New IO.FileNotFoundException("ipag.ttf (fonts-ipafont-gothic)")
            End Function
        End Class

        Public Sub Export(ByVal doc As SectionDocument, ByVal strFileName As String)
            If Not mblnFontSet Then
                PdfSharp.Fonts.GlobalFontSettings.FontResolver = New IpaFontResolver
                mblnFontSet = True
            End If
            Using pdf As New PdfSharp.Pdf.PdfDocument
                For Each page As Page In doc.Pages
                    Dim pg As PdfSharp.Pdf.PdfPage = pdf.AddPage()
                    pg.Width = PdfSharp.Drawing.XUnit.FromInch(page.Width / 100)
                    pg.Height = PdfSharp.Drawing.XUnit.FromInch(page.Height / 100)
                    Using gfx As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(pg)
                        For Each item As PageItem In page.Items
                            Dim fnt As New PdfSharp.Drawing.XFont(Page.FONT_NAME, item.FontSize, If(item.Bold, PdfSharp.Drawing.XFontStyleEx.Bold, PdfSharp.Drawing.XFontStyleEx.Regular))
                            Dim rect As New PdfSharp.Drawing.XRect(item.Bounds.X * 0.72, item.Bounds.Y * 0.72, item.Bounds.Width * 0.72, item.Bounds.Height * 0.72)
                            Dim fmt As PdfSharp.Drawing.XStringFormat = If(item.Alignment = StringAlignment.Far, PdfSharp.Drawing.XStringFormats.CenterRight,
                                If(item.Alignment = StringAlignment.Center, PdfSharp.Drawing.XStringFormats.Center, PdfSharp.Drawing.XStringFormats.CenterLeft))
                            gfx.DrawString(item.Text, fnt, PdfSharp.Drawing.XBrushes.Black, rect, fmt)
                        Next
                    End Using
                Next
                pdf.Save(strFileName)
            End Using
        End Sub
    End Class

End Namespace
