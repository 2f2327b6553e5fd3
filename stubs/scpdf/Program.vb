' Stand-in for scpdf.exe, the PDF and print program that clsPdfTask (019_ZalteVex, 016_JustScan use
' it; 018_TorriMex has its own copy) starts as  scpdf.exe "<job folder>"  from beside the exe.
' It reads <job folder>\job.xml as clsPdfTask.Save writes it, does the Task for the files listed and
' writes Results (the files made) and ErrorCode / ErrorDescription back into job.xml, where
' clsPdfTask.Execute reloads them. ErrorCode "0" is success.
' Tasks:
'   multimergefromtiff          every page of every file (multi-page TIFF, JPEG, PNG, BMP) becomes one
'                               PDF page, written to <TargetFolder>\<TargetFilename>.
'   multimergefromtiffandprint  Options: printer, first page, last page, copies, then one resolution
'                               (dpi) per file. Pages first..last are written as the PDF above and,
'                               when the printer is installed, printed there; without that printer
'                               the PDF file is the printout.
' Error codes: 1 unknown task, 2 no files, 3 a file is missing, 4 no target, 9 anything else.
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text
Imports System.Xml
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Module Program

    Private Class JobError
        Inherits Exception
        Public ReadOnly Code As Integer
        Public Sub New(iCode As Integer, strMessage As String)
            MyBase.New(strMessage)
            Code = iCode
        End Sub
    End Class

    ''' <summary>One page to write: its image and the resolution it is laid out with.</summary>
    Private Class PageImage
        Public Image As Bitmap
        Public Dpi As Single
    End Class

    Function Main(args() As String) As Integer
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf ResolveBesideExe
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: scpdf.exe <job folder>")
            Return 2
        End If
        Dim strJob As String = Path.Combine(LocalPath(args(0)), "job.xml")
        Dim doc As New XmlDocument With {.XmlResolver = Nothing}
        Try
            doc.Load(strJob)
        Catch ex As Exception
            Console.Error.WriteLine("scpdf: cannot read " & strJob & ": " & ex.Message)
            Return 2
        End Try
        Dim job As XmlNode = doc.SelectSingleNode("/Job")
        Dim results As New List(Of String)
        Dim iCode As Integer = 0
        Dim strError As String = ""
        Try
            results = RunTask(job)
        Catch ex As JobError
            iCode = ex.Code
            strError = ex.Message
        Catch ex As Exception
            iCode = 9
            strError = ex.Message
        End Try

        Dim xResults As XmlNode = Child(job, "Results")
        CType(xResults, XmlElement).IsEmpty = True
        For Each strResult As String In results
            xResults.AppendChild(doc.CreateElement("Result")).InnerText = strResult
        Next
        Child(job, "ErrorCode").InnerText = CStr(iCode)
        Dim xError As XmlElement = CType(Child(job, "ErrorDescription"), XmlElement)
        xError.IsEmpty = True
        If strError <> "" Then xError.InnerText = strError
        Using writer As New StreamWriter(strJob, False, New UTF8Encoding(False))
            doc.Save(writer)
        End Using
        Return iCode
    End Function

    Private Function RunTask(job As XmlNode) As List(Of String)
        Dim strTask As String = Child(job, "Task").InnerText.Trim().ToLowerInvariant()
        Dim files As New List(Of String)
        For Each x As XmlNode In job.SelectNodes("Files/File")
            files.Add(LocalPath(x.InnerText))
        Next
        Dim options As New List(Of String)
        For Each x As XmlNode In job.SelectNodes("Options/Option")
            options.Add(x.InnerText)
        Next
        If strTask <> "multimergefromtiff" AndAlso strTask <> "multimergefromtiffandprint" Then
            Throw New JobError(1, "unknown task: " & strTask)
        End If
        If files.Count = 0 Then Throw New JobError(2, "no files in the job")
        For Each strFile As String In files
            If Not File.Exists(strFile) Then Throw New JobError(3, "file not found: " & strFile)
        Next
        Dim strFolder As String = LocalPath(Child(job, "TargetFolder").InnerText)
        Dim strName As String = Child(job, "TargetFilename").InnerText
        If strFolder = "" OrElse strName = "" Then Throw New JobError(4, "no target folder or filename")
        Dim strTarget As String = Path.Combine(strFolder, strName)

        Dim pages As New List(Of PageImage)
        Try
            For i As Integer = 0 To files.Count - 1
                Dim sDpi As Single = 0
                If strTask = "multimergefromtiffandprint" AndAlso options.Count > 4 + i Then
                    Single.TryParse(options(4 + i), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, sDpi)
                End If
                AddPages(pages, files(i), sDpi)
            Next

            Dim iFirst As Integer = 1, iLast As Integer = pages.Count, iCopies As Integer = 1
            Dim strPrinter As String = ""
            If strTask = "multimergefromtiffandprint" Then
                If options.Count > 0 Then strPrinter = options(0)
                If options.Count > 1 Then Integer.TryParse(options(1), iFirst)
                If options.Count > 2 Then Integer.TryParse(options(2), iLast)
                If options.Count > 3 Then Integer.TryParse(options(3), iCopies)
                iFirst = Math.Max(1, iFirst)
                iLast = Math.Min(pages.Count, iLast)
                If iLast < iFirst Then Throw New JobError(2, "no pages in the range " & iFirst & "-" & iLast)
            End If
            Dim selected As List(Of PageImage) = pages.GetRange(iFirst - 1, iLast - iFirst + 1)

            WritePdf(selected, strTarget)
            Dim results As New List(Of String) From {strTarget}
            If strPrinter <> "" AndAlso PrinterInstalled(strPrinter) Then
                Print(selected, strPrinter, Math.Max(1, iCopies))
                results.Add(strPrinter)
            End If
            Return results
        Finally
            For Each p As PageImage In pages
                p.Image.Dispose()
            Next
        End Try
    End Function

    ''' <summary>Adds every frame (page) of an image file.</summary>
    Private Sub AddPages(pages As List(Of PageImage), strFile As String, sDpi As Single)
        Using img As Image = Image.FromFile(strFile)
            Dim iCount As Integer = 1
            If img.FrameDimensionsList.Contains(FrameDimension.Page.Guid) Then
                iCount = img.GetFrameCount(FrameDimension.Page)
            End If
            For i As Integer = 0 To iCount - 1
                If iCount > 1 Then img.SelectActiveFrame(FrameDimension.Page, i)
                Dim bmp As New Bitmap(img.Width, img.Height, PixelFormat.Format24bppRgb)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    g.DrawImage(img, 0, 0, img.Width, img.Height)
                End Using
                Dim sPageDpi As Single = If(sDpi > 0, sDpi, img.HorizontalResolution)
                If sPageDpi <= 0 Then sPageDpi = 96
                pages.Add(New PageImage With {.Image = bmp, .Dpi = sPageDpi})
            Next
        End Using
    End Sub

    ''' <summary>One PDF page per image, sized from the image's resolution.</summary>
    Private Sub WritePdf(pages As List(Of PageImage), strTarget As String)
        Using pdf As New PdfDocument()
            For Each p As PageImage In pages
                Dim page As PdfPage = pdf.AddPage()
                page.Width = XUnit.FromPoint(p.Image.Width * 72.0 / p.Dpi)
                page.Height = XUnit.FromPoint(p.Image.Height * 72.0 / p.Dpi)
                Using ms As New MemoryStream()
                    p.Image.Save(ms, ImageFormat.Png)
                    ms.Position = 0
                    Using ximg As XImage = XImage.FromStream(ms), gfx As XGraphics = XGraphics.FromPdfPage(page)
                        gfx.DrawImage(ximg, 0, 0, page.Width.Point, page.Height.Point)
                    End Using
                End Using
            Next
            pdf.Save(strTarget)
        End Using
    End Sub

    Private Function PrinterInstalled(strPrinter As String) As Boolean
        Try
            For Each strName As String In PrinterSettings.InstalledPrinters
                If String.Equals(strName, strPrinter, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
        Catch ex As Exception
            ' no print system on this machine
        End Try
        Return False
    End Function

    ''' <summary>Prints the pages through the system's print path, each scaled into the margins.</summary>
    Private Sub Print(pages As List(Of PageImage), strPrinter As String, iCopies As Integer)
        Dim iNext As Integer = 0
        Using pd As New PrintDocument()
            pd.PrinterSettings.PrinterName = strPrinter
            pd.PrinterSettings.Copies = CShort(Math.Min(iCopies, Short.MaxValue))
            AddHandler pd.PrintPage,
                Sub(sender As Object, e As PrintPageEventArgs)
                    Dim bmp As Bitmap = pages(iNext).Image
                    Dim r As Rectangle = e.MarginBounds
                    Dim scale As Double = Math.Min(r.Width / bmp.Width, r.Height / bmp.Height)
                    e.Graphics.DrawImage(bmp, r.X, r.Y, CInt(bmp.Width * scale), CInt(bmp.Height * scale))
                    iNext += 1
                    e.HasMorePages = iNext < pages.Count
                End Sub
            pd.Print()
        End Using
    End Sub

    ''' <summary>
    ''' Started as "<appdir>\scpdf.exe" (clsPdfTask), Mono takes the folder above the backslash as the
    ''' application base: the libraries are loaded from beside the exe here.
    ''' </summary>
    Private Function ResolveBesideExe(sender As Object, e As ResolveEventArgs) As Reflection.Assembly
        Dim strDir As String = Path.GetDirectoryName(LocalPath(GetType(Program).Assembly.Location))
        Dim strFile As String = Path.Combine(strDir, New Reflection.AssemblyName(e.Name).Name & ".dll")
        Return If(File.Exists(strFile), Reflection.Assembly.LoadFrom(strFile), Nothing)
    End Function

    ''' <summary>The child element, made when job.xml lacks it.</summary>
    Private Function Child(job As XmlNode, strName As String) As XmlNode
        Dim x As XmlNode = job.SelectSingleNode(strName)
        If x Is Nothing Then x = job.AppendChild(job.OwnerDocument.CreateElement(strName))
        Return x
    End Function

    ''' <summary>The callers write Windows paths ("\"); here they name the same files.</summary>
    Private Function LocalPath(strPath As String) As String
        If Path.DirectorySeparatorChar = "\"c Then Return strPath
        Return strPath.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

End Module
