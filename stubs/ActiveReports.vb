' Stand-in for the DataDynamics.ActiveReports report engine (commercial, not served by any
' registry): loads a layout, runs the report's events and renders its pages.
' Layout: XML (src/RptSK5106_Out.rpx); positions and sizes in inches, font sizes in points.
' A control with DataField "=PageNumber" shows the page number; a TextBox with SummaryRunning.All
' shows the page count of the whole report.
' Printing is a device stand-in: Document.Print(printer) saves each page as a PNG file in
' Path.Combine(Path.GetTempPath(), "SK5106_print", <printer name or "default">).
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Xml

Namespace DataDynamics.ActiveReports

    Public Enum SummaryRunning
        None = 0
        Group = 1
        All = 2
    End Enum

    Public Enum TextAlignment
        Left = 0
        Center = 1
        Right = 2
    End Enum

    ''' <summary>A layout control; positions and sizes in inches, FontSize in points.</summary>
    Public Class ARControl
        Public Name As String = ""
        Public Text As String = ""
        Public Visible As Boolean = True
        Public Left As Single
        Public Top As Single
        Public Width As Single
        Public Height As Single
        Public DataField As String = ""
        Public FontSize As Single = 9
        Public FontBold As Boolean
        Public Alignment As TextAlignment = TextAlignment.Left

        Friend Function Clone() As ARControl
            Return CType(MemberwiseClone(), ARControl)
        End Function
    End Class
    Public Class Label
        Inherits ARControl
    End Class
    Public Class TextBox
        Inherits ARControl
        Public SummaryRunning As SummaryRunning
    End Class
    ''' <summary>A line from (Left, Top) to (Left + Width, Top + Height).</summary>
    Public Class Line
        Inherits ARControl
    End Class

    Public Class Section
        Public Name As String = ""
        Public Height As Single
        Public BackColor As Color = Color.White
        Public Controls As New List(Of ARControl)
    End Class
    Public Class ReportHeader
        Inherits Section
    End Class
    Public Class PageHeader
        Inherits Section
    End Class
    Public Class Detail
        Inherits Section
        Public Event Format As EventHandler
        Friend Sub OnFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class
    Public Class PageFooter
        Inherits Section
    End Class
    Public Class ReportFooter
        Inherits Section
    End Class

    Public Class Field
        Public Name As String
        Public Value As Object
    End Class
    Public Class FieldCollection
        Private ReadOnly mdic As New Dictionary(Of String, Field)(StringComparer.OrdinalIgnoreCase)
        Public Sub Add(ByVal strName As String)
            mdic(strName) = New Field With {.Name = strName}
        End Sub
        Default Public ReadOnly Property Item(ByVal strName As String) As Field
            Get
                Return mdic(strName)
            End Get
        End Property
        Friend Function Contains(ByVal strName As String) As Boolean
            Return mdic.ContainsKey(strName)
        End Function
    End Class

    ''' <summary>A section as it stood when placed on a page: its colour, place and control copies.</summary>
    Friend Class PlacedSection
        Public BackColor As Color
        Public Top As Single
        Public Height As Single
        Public Controls As New List(Of ARControl)
    End Class

    ''' <summary>The rendered pages of a run report.</summary>
    Public Class Document
        Public ReadOnly Pages As New List(Of Bitmap)

        ''' <summary>Device stand-in: saves each page as a PNG in the printer's folder (see top of file).</summary>
        Public Sub Print(ByVal strPrinterName As String)
            Dim strName As String = If(String.IsNullOrWhiteSpace(strPrinterName), "default", strPrinterName.Trim)
            For Each ch As Char In Path.GetInvalidFileNameChars
                strName = strName.Replace(ch, "_"c)
            Next
            Dim strDir As String = Path.Combine(Path.GetTempPath(), "SK5106_print", strName)
            Directory.CreateDirectory(strDir)
            Dim strStamp As String = Now.ToString("yyyyMMdd_HHmmss_fff")
            For i As Integer = 0 To Pages.Count - 1
                Pages(i).Save(Path.Combine(strDir, strStamp & "_p" & (i + 1).ToString("000") & ".png"), ImageFormat.Png)
            Next
        End Sub
    End Class

    Public Class ActiveReport
        Public Class FetchEventArgs
            Inherits EventArgs
            Public EOF As Boolean = True
        End Class
        Public Delegate Sub FetchEventHandler(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public Event DataInitialize As EventHandler
        Public Event FetchData As FetchEventHandler

        Private Const DPI As Single = 150
        Public Fields As New FieldCollection
        Private ReadOnly mdicSections As New Dictionary(Of String, Section)
        Private mobjDocument As New Global.DataDynamics.ActiveReports.Document
        Private msngPageWidth As Single = 11.69
        Private msngPageHeight As Single = 8.27
        Private msngMargin As Single = 0.4
        Private mobjFont As FontFamily = FontFamily.GenericSansSerif
        Private mlstPages As List(Of List(Of PlacedSection))
        Private mlstPage As List(Of PlacedSection)
        Private msngY As Single

        Public ReadOnly Property Document As Global.DataDynamics.ActiveReports.Document
            Get
                Return mobjDocument
            End Get
        End Property

        Public ReadOnly Property Sections(ByVal strName As String) As Section
            Get
                Return mdicSections(strName)
            End Get
        End Property

        ''' <summary>Reads the XML layout embedded in typ's assembly under strResource.</summary>
        Public Sub LoadLayout(ByVal typ As Type, ByVal strResource As String)
            Dim xml As New XmlDocument
            Using s As Stream = typ.Assembly.GetManifestResourceStream(strResource)
                If s Is Nothing Then Throw New IOException("Layout resource not found: " & strResource)
                xml.Load(s)
            End Using
            Dim root As XmlElement = xml.DocumentElement
            If root.HasAttribute("PageWidth") Then msngPageWidth = fncSingle(root.GetAttribute("PageWidth"))
            If root.HasAttribute("PageHeight") Then msngPageHeight = fncSingle(root.GetAttribute("PageHeight"))
            If root.HasAttribute("Margin") Then msngMargin = fncSingle(root.GetAttribute("Margin"))
            If root.HasAttribute("FontName") Then
                Try
                    mobjFont = New FontFamily(root.GetAttribute("FontName"))
                Catch ex As ArgumentException
                    mobjFont = FontFamily.GenericSansSerif
                End Try
            End If
            mdicSections.Clear()
            For Each el As XmlElement In root.SelectNodes("Section")
                Dim sec As Section
                Select Case el.GetAttribute("Type")
                    Case "ReportHeader" : sec = New ReportHeader
                    Case "PageHeader" : sec = New PageHeader
                    Case "Detail" : sec = New Detail
                    Case "PageFooter" : sec = New PageFooter
                    Case "ReportFooter" : sec = New ReportFooter
                    ' Any other section type, such as a group header or footer, becomes a plain
                    ' Section that Run never places, whereas ActiveReports prints group sections
                    ' around their groups.
                    Case Else : sec = New Section
                End Select
                sec.Name = el.GetAttribute("Name")
                sec.Height = fncSingle(el.GetAttribute("Height"))
                If el.HasAttribute("BackColor") Then sec.BackColor = Color.FromName(el.GetAttribute("BackColor"))
                For Each ctlEl As XmlElement In el.ChildNodes.OfType(Of XmlElement)()
                    sec.Controls.Add(fncControl(ctlEl))
                Next
                mdicSections(sec.Name) = sec
            Next
        End Sub

        Private Shared Function fncSingle(ByVal strValue As String) As Single
            If strValue = "" Then Return 0
            Return Single.Parse(strValue, CultureInfo.InvariantCulture)
        End Function

        Private Shared Function fncControl(ByVal el As XmlElement) As ARControl
            Dim ctl As ARControl
            Select Case el.Name
                Case "Label" : ctl = New Label
                Case "TextBox" : ctl = New TextBox
                Case "Line" : ctl = New Line
                Case Else : Throw New XmlException("Unknown control type: " & el.Name)
            End Select
            For Each att As XmlAttribute In el.Attributes
                Select Case att.Name
                    Case "Name" : ctl.Name = att.Value
                    Case "Text" : ctl.Text = att.Value
                    Case "DataField" : ctl.DataField = att.Value
                    Case "Visible" : ctl.Visible = Boolean.Parse(att.Value)
                    Case "Left" : ctl.Left = fncSingle(att.Value)
                    Case "Top" : ctl.Top = fncSingle(att.Value)
                    Case "Width" : ctl.Width = fncSingle(att.Value)
                    Case "Height" : ctl.Height = fncSingle(att.Value)
                    Case "FontSize" : ctl.FontSize = fncSingle(att.Value)
                    Case "Bold" : ctl.FontBold = Boolean.Parse(att.Value)
                    Case "Align" : ctl.Alignment = CType([Enum].Parse(GetType(TextAlignment), att.Value), TextAlignment)
                    Case "SummaryRunning"
                        CType(ctl, TextBox).SummaryRunning = CType([Enum].Parse(GetType(SummaryRunning), att.Value), SummaryRunning)
                End Select
            Next
            Return ctl
        End Function

        ''' <summary>
        ''' Raises DataInitialize, then FetchData until EOF; each row binds the Fields to the Detail
        ''' controls, raises Detail.Format and is placed under the page header. Renders Document.Pages.
        ''' </summary>
        Public Sub Run()
            mlstPages = New List(Of List(Of PlacedSection))
            mlstPage = Nothing
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            ' Run, subPlace, subNewPage and subEndPage look sections up by the exact names Detail,
            ' ReportFooter, PageFooter, ReportHeader and PageHeader, so a layout named otherwise
            ' throws KeyNotFoundException; ActiveReports handles sections by type whatever they
            ' are named.
            Dim secDetail As Detail = CType(mdicSections("Detail"), Detail)
            Do
                Dim e As New FetchEventArgs
                RaiseEvent FetchData(Me, e)
                If e.EOF Then Exit Do
                subBind(secDetail)
                secDetail.OnFormat()
                subPlace(secDetail)
            Loop
            Dim secFooter As Section = mdicSections("ReportFooter")
            subBind(secFooter)
            subPlace(secFooter)
            subEndPage()

            mobjDocument.Pages.Clear()
            For i As Integer = 0 To mlstPages.Count - 1
                mobjDocument.Pages.Add(fncRender(mlstPages(i), i + 1, mlstPages.Count))
            Next
        End Sub

        Private Sub subBind(ByVal sec As Section)
            For Each ctl As ARControl In sec.Controls
                If ctl.DataField <> "" AndAlso Fields.Contains(ctl.DataField) Then
                    Dim obj As Object = Fields(ctl.DataField).Value
                    ctl.Text = If(obj Is Nothing OrElse IsDBNull(obj), "", obj.ToString)
                End If
            Next
        End Sub

        Private Sub subPlace(ByVal sec As Section)
            Dim sngBottom As Single = msngPageHeight - msngMargin - mdicSections("PageFooter").Height
            If mlstPage Is Nothing OrElse msngY + sec.Height > sngBottom Then subNewPage()
            subAdd(sec, msngY)
            ' Each section keeps the fixed height from the layout and never grows or shrinks to
            ' fit its text, which ActiveReports sections do when CanGrow or CanShrink is set.
            msngY += sec.Height
        End Sub

        Private Sub subAdd(ByVal sec As Section, ByVal sngTop As Single)
            Dim ps As New PlacedSection With {.BackColor = sec.BackColor, .Top = sngTop, .Height = sec.Height}
            For Each ctl As ARControl In sec.Controls
                ps.Controls.Add(ctl.Clone)
            Next
            mlstPage.Add(ps)
        End Sub

        Private Sub subNewPage()
            subEndPage()
            mlstPage = New List(Of PlacedSection)
            mlstPages.Add(mlstPage)
            msngY = msngMargin
            If mlstPages.Count = 1 Then
                subBind(mdicSections("ReportHeader"))
                subAdd(mdicSections("ReportHeader"), msngY)
                msngY += mdicSections("ReportHeader").Height
            End If
            subBind(mdicSections("PageHeader"))
            subAdd(mdicSections("PageHeader"), msngY)
            msngY += mdicSections("PageHeader").Height
        End Sub

        Private Sub subEndPage()
            If mlstPage Is Nothing Then Exit Sub
            Dim sec As Section = mdicSections("PageFooter")
            subBind(sec)
            subAdd(sec, msngPageHeight - msngMargin - sec.Height)
        End Sub

        Private Function fncRender(ByVal lstPage As List(Of PlacedSection), ByVal intPage As Integer, ByVal intCount As Integer) As Bitmap
            Dim bmp As New Bitmap(CInt(msngPageWidth * DPI), CInt(msngPageHeight * DPI), PixelFormat.Format24bppRgb)
            bmp.SetResolution(DPI, DPI)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.TextRenderingHint = TextRenderingHint.AntiAlias
                For Each ps As PlacedSection In lstPage
                    Using br As New SolidBrush(ps.BackColor)
                        g.FillRectangle(br, msngMargin * DPI, ps.Top * DPI, (msngPageWidth - 2 * msngMargin) * DPI, ps.Height * DPI)
                    End Using
                    For Each ctl As ARControl In ps.Controls
                        If ctl.Visible Then subDraw(g, ctl, ps.Top, intPage, intCount)
                    Next
                Next
            End Using
            Return bmp
        End Function

        Private Sub subDraw(ByVal g As Graphics, ByVal ctl As ARControl, ByVal sngTop As Single, ByVal intPage As Integer, ByVal intCount As Integer)
            Dim rect As New RectangleF((msngMargin + ctl.Left) * DPI, (sngTop + ctl.Top) * DPI, ctl.Width * DPI, ctl.Height * DPI)
            If TypeOf ctl Is Line Then
                Using pen As New Pen(Color.Black, 2)
                    ' Every line is drawn black and two pixels wide at 150 DPI, because the layout
                    ' holds no colour or weight for it, while ActiveReports lines carry both.
                    g.DrawLine(pen, rect.Left, rect.Top, rect.Right, rect.Bottom)
                End Using
                Exit Sub
            End If
            Dim strText As String = ctl.Text
            If ctl.DataField = "=PageNumber" Then strText = intPage.ToString
            ' Any TextBox with SummaryRunning.All prints the page count here, whatever its field,
            ' and Group acts like None; in ActiveReports these settings give running totals of the
            ' field unless the summary type is a page count.
            If TypeOf ctl Is TextBox AndAlso CType(ctl, TextBox).SummaryRunning = SummaryRunning.All Then strText = intCount.ToString
            Using fnt As New Font(mobjFont, ctl.FontSize * DPI / 72, If(ctl.FontBold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel),
                  sf As New StringFormat(StringFormatFlags.NoWrap)
                sf.Alignment = CType(ctl.Alignment, StringAlignment)
                sf.LineAlignment = StringAlignment.Center
                g.DrawString(strText, fnt, Brushes.Black, rect, sf)
            End Using
        End Sub
    End Class

    ''' <summary>Preview control: the document's pages one under another, scaled to its width.</summary>
    Public Class Viewer
        Inherits Panel
        Private mobjDocument As Global.DataDynamics.ActiveReports.Document

        ''' <summary>
        ''' This preview only scrolls through the page images, without the toolbar for zoom, paging
        ''' or printing that the ActiveReports viewer has.
        ''' </summary>
        Public Sub New()
            AutoScroll = True
            BackColor = Color.DimGray
        End Sub

        Public Property Document As Global.DataDynamics.ActiveReports.Document
            Get
                Return mobjDocument
            End Get
            Set(ByVal value As Global.DataDynamics.ActiveReports.Document)
                mobjDocument = value
                Controls.Clear()
                If value IsNot Nothing Then
                    For Each bmp As Bitmap In value.Pages
                        Controls.Add(New PictureBox With {.Image = bmp, .SizeMode = PictureBoxSizeMode.Zoom, .BackColor = Color.White})
                    Next
                End If
                subArrange()
            End Set
        End Property

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            subArrange()
        End Sub

        Private Sub subArrange()
            Dim intW As Integer = Math.Max(100, ClientSize.Width - 40)
            Dim intY As Integer = 10 + AutoScrollPosition.Y
            For Each pic As PictureBox In Controls
                pic.SetBounds(15 + AutoScrollPosition.X, intY, intW, CInt(intW * pic.Image.Height / pic.Image.Width))
                intY += pic.Height + 10
            Next
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Export.Pdf

    ''' <summary>Writes a document's pages into a PDF file, each page as a JPEG image.</summary>
    Public Class PdfExport
        Public Sub Export(ByVal objDocument As DataDynamics.ActiveReports.Document, ByVal strFileName As String)
            Dim lstOffset As New List(Of Long)
            Dim intCount As Integer = objDocument.Pages.Count
            Using fs As New FileStream(strFileName, FileMode.Create)
                Dim subWrite = Sub(strText As String)
                                   Dim byt As Byte() = Text.Encoding.ASCII.GetBytes(strText)
                                   fs.Write(byt, 0, byt.Length)
                               End Sub
                Dim subObj = Sub(strText As String)
                                 lstOffset.Add(fs.Position)
                                 subWrite(lstOffset.Count & " 0 obj" & vbLf & strText & vbLf & "endobj" & vbLf)
                             End Sub
                subWrite("%PDF-1.4" & vbLf)
                subObj("<< /Type /Catalog /Pages 2 0 R >>")
                Dim strKids As String = ""
                For i As Integer = 0 To intCount - 1
                    strKids &= (3 + i * 3) & " 0 R "
                Next
                subObj("<< /Type /Pages /Kids [" & strKids & "] /Count " & intCount & " >>")
                For i As Integer = 0 To intCount - 1
                    Dim bmp As Bitmap = objDocument.Pages(i)
                    Dim strW As String = (bmp.Width / bmp.HorizontalResolution * 72).ToString("0.##", CultureInfo.InvariantCulture)
                    Dim strH As String = (bmp.Height / bmp.VerticalResolution * 72).ToString("0.##", CultureInfo.InvariantCulture)
                    Dim intObj As Integer = 3 + i * 3
                    subObj("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & strW & " " & strH & "] /Resources << /XObject << /Im0 " &
                           (intObj + 1) & " 0 R >> >> /Contents " & (intObj + 2) & " 0 R >>")
                    Dim bytJpeg As Byte() = fncJpeg(bmp)
                    lstOffset.Add(fs.Position)
                    subWrite((intObj + 1) & " 0 obj" & vbLf & "<< /Type /XObject /Subtype /Image /Width " & bmp.Width & " /Height " & bmp.Height &
                             " /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length " & bytJpeg.Length & " >>" & vbLf & "stream" & vbLf)
                    fs.Write(bytJpeg, 0, bytJpeg.Length)
                    subWrite(vbLf & "endstream" & vbLf & "endobj" & vbLf)
                    Dim strContent As String = "q " & strW & " 0 0 " & strH & " 0 0 cm /Im0 Do Q"
                    subObj("<< /Length " & strContent.Length & " >>" & vbLf & "stream" & vbLf & strContent & vbLf & "endstream")
                Next
                Dim lngXref As Long = fs.Position
                subWrite("xref" & vbLf & "0 " & (lstOffset.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
                For Each lng As Long In lstOffset
                    subWrite(lng.ToString("0000000000") & " 00000 n " & vbLf)
                Next
                subWrite("trailer" & vbLf & "<< /Size " & (lstOffset.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & lngXref & vbLf & "%%EOF" & vbLf)
            End Using
        End Sub

        Private Shared Function fncJpeg(ByVal bmp As Bitmap) As Byte()
            Dim codec As ImageCodecInfo = ImageCodecInfo.GetImageEncoders.First(Function(c) c.FormatID = ImageFormat.Jpeg.Guid)
            Using ms As New MemoryStream, prm As New EncoderParameters(1)
                prm.Param(0) = New EncoderParameter(Encoder.Quality, 90L)
                bmp.Save(ms, codec, prm)
                Return ms.ToArray
            End Using
        End Function
    End Class

End Namespace
