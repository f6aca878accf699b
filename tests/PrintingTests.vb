Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CommonUtility
Imports Xunit

Public Class PrintingTests

    ''' <summary>Counts the pages that the printing's document prints, and the margins they had.</summary>
    Private Class PageCounter
        ''' <summary>
        ''' These four fields are filled in by the document's events and by the closer's answer, and
        ''' are read after the preview or print has finished.
        ''' </summary>
        Public Pages As Integer
        Public Margins As Rectangle
        Public Ended As Boolean
        Public PreviewShown As Boolean

        Public Sub New(ByVal printing As Printing)
            ' The document is created with the Printing object; the dialogs hand it on.
            Dim document = CType(GetType(Printing).GetProperty("_printDoc", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(printing), PrintDocument)
            ' Each PrintPage event counts one page and keeps that page's MarginBounds. PagesFor
            ' and PagesDown use the last page's margins, so they assume every page has the same
            ' margins.
            AddHandler document.PrintPage, Sub(s, e)
                                               Pages += 1
                                               Margins = e.MarginBounds
                                           End Sub
            ' EndPrint shows that the print run reached its end rather than stopping partway.
            AddHandler document.EndPrint, Sub(s, e) Ended = True
        End Sub

        ''' <summary>Closes the preview once shown; the status box of the preview closes itself.</summary>
        Public Function ClosesThePreview() As DialogCloser
            ' Only the preview dialog is answered. Other new forms, such as the printing status
            ' box, are recorded and left to close on their own.
            Return New DialogCloser(Sub(dialog)
                                        If TypeOf dialog Is PrintPreviewDialog Then
                                            PreviewShown = True
                                            dialog.Close()
                                        End If
                                    End Sub)
        End Function

        ''' <summary>Tiles needed along a length: each next tile starts where the last ended.</summary>
        Public Function PagesFor(ByVal length As Integer, ByVal tile As Integer) As Integer
            ' Example: a 600-pixel-wide tree on a 500-pixel margin width needs Ceiling(1.2) = 2
            ' tiles.
            Return CInt(Math.Ceiling(length / tile))
        End Function

        ''' <summary>Pages down a tree of rows: a tile holds whole rows only.</summary>
        Public Function PagesDown(ByVal rows As Integer, ByVal rowHeight As Integer) As Integer
            ' The usable height is cut down to whole rows. With 969 pixels and 16-pixel rows: 969
            ' − 969 Mod 16 = 960, which is 60 rows. Then 121 rows × 16 = 1936 pixels, and 1936 /
            ' 960 rounds up to 3 pages.
            Return PagesFor(rows * rowHeight, Margins.Height - Margins.Height Mod rowHeight)
        End Function
    End Class

    ''' <summary>
    ''' The root node carries the given text, which sets the tree's width, and holds rows − 1
    ''' children. It is expanded so every row is visible and has bounds.
    ''' </summary>
    Private Shared Function TreeForm(ByVal rows As Integer, ByVal text As String) As Form
        Dim form As New Form With {.Width = 400, .Height = 300}
        Dim tree As New TreeView With {.Dock = DockStyle.Fill}
        form.Controls.Add(tree)
        Dim root = tree.Nodes.Add(text)
        For i = 2 To rows
            root.Nodes.Add("Row " & i)
        Next
        root.Expand()
        ' The form is shown and DoEvents is run so the tree gets its handle and node bounds before
        ' printing measures them.
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>Previews the tree with Printing, as a form does, and closes the preview.</summary>
    Private Shared Function PreviewOf(ByVal tree As TreeView, ByVal title As String) As PageCounter
        ' Each preview gets a new Printing, because PageCounter hooks the document that is created
        ' with that object.
        Dim printing As New Printing()
        Dim counter As New PageCounter(printing)
        ' The closer must be running before PrintPreviewTree is called, because the preview is
        ' modal and only returns once the closer shuts it.
        Using counter.ClosesThePreview()
            printing.PrintPreviewTree(tree, title)
        End Using
        ' Without a shown preview, the page counts below would mean nothing.
        Assert.True(counter.PreviewShown)
        Return counter
    End Function

    <Fact>
    Public Sub PrintPreviewTree_ShowsAsManyPagesAsTheTreeNeeds()
        ' With 16-pixel rows and a 969-pixel high page, 121 rows fill 3 pages of whole rows.
        Using form = TreeForm(121, "Compressors")
            Dim tree = CType(form.Controls(0), TreeView)
            Dim counter = PreviewOf(tree, "Selected compressors")
            ' The root node's bounds height serves as the row height for every row.
            Assert.Equal(counter.PagesDown(121, tree.Nodes(0).Bounds.Height), counter.Pages)
            Assert.True(counter.Pages > 1)
            Assert.True(counter.Ended)
        End Using
    End Sub

    <Fact>
    Public Sub PrintPreviewTree_PrintsFromThePreview_AndPreviewsAgain()
        Using form = TreeForm(121, "Compressors")
            Dim tree = CType(form.Controls(0), TreeView)
            Dim printing As New Printing()
            Dim counter As New PageCounter(printing)
            ' The answer runs inside the closer's timer tick. An exception there would not fail
            ' the test directly, so it is collected and asserted afterwards.
            Dim errors As New List(Of String)
            ' Windows' preview prints its document from its print button (Mono's button only
            ' logs); here into a preview controller, so that no printer is needed.
            Using New DialogCloser(Sub(dialog)
                                       If TypeOf dialog Is PrintPreviewDialog Then
                                           Dim document = CType(dialog, PrintPreviewDialog).Document
                                           ' PreviewPrintController renders pages to images
                                           ' instead of a printer, but it still raises PrintPage,
                                           ' so the counter sees each page.
                                           document.PrintController = New PreviewPrintController()
                                           Try
                                               document.Print()
                                           Catch ex As Exception
                                               errors.Add(ex.Message)
                                           End Try
                                           dialog.Close()
                                       End If
                                   End Sub)
                printing.PrintPreviewTree(tree, "Selected compressors")
            End Using
            Dim pages = counter.PagesDown(121, tree.Nodes(0).Bounds.Height)
            Assert.Empty(errors)
            ' Previewing renders the pages once and printing from the preview renders them again,
            ' so the count is two passes of the same page total.
            Assert.Equal(2 * pages, counter.Pages)
            Using counter.ClosesThePreview()
                printing.PrintPreviewTree(tree, "Selected compressors")
            End Using
            ' A second preview from the same Printing adds one more pass, so the document can be
            ' reused after it has been printed.
            Assert.Equal(3 * pages, counter.Pages)
        End Using
    End Sub

    <Fact>
    Public Sub PrintPreviewTree_TilesAWideTreeAcrossThenDown()
        ' The 60 "W"s make the root text wider than one page. The test expects the tree to span
        ' exactly two pages across.
        Using form = TreeForm(70, "Compressors " & New String("W"c, 60))
            Dim tree = CType(form.Controls(0), TreeView)
            Dim counter = PreviewOf(tree, "Wide")
            ' The width is taken from the root node's right edge, which is the widest point of
            ' this tree.
            Dim across = counter.PagesFor(tree.Nodes(0).Bounds.Right, counter.Margins.Width)
            Assert.Equal(2, across)
            ' The total is pages across times pages down: each band of rows is tiled across before
            ' the next band is started.
            Assert.Equal(across * counter.PagesDown(70, tree.Nodes(0).Bounds.Height), counter.Pages)
        End Using
    End Sub

    <Fact>
    Public Sub PrintPreviewPanel_ShowsOnePage()
        ' The panel is smaller than the form, and only one page is expected for it.
        Using form As New Form With {.Width = 400, .Height = 300}, panel As New Panel With {.Width = 380, .Height = 260}
            panel.Controls.Add(New Label With {.Text = "Report"})
            form.Controls.Add(panel)
            form.Show()
            Dim printing As New Printing()
            Dim counter As New PageCounter(printing)
            Using counter.ClosesThePreview()
                printing.PrintPreviewPanel(panel, "Report")
            End Using
            Assert.True(counter.PreviewShown)
            Assert.Equal(1, counter.Pages)
        End Using
    End Sub

    ''' <summary>
    ''' Runs a command-line tool and returns what it writes. Reading all output before WaitForExit
    ''' keeps a full output buffer from blocking the child.
    ''' </summary>
    Private Shared Function Run(ByVal program As String, ByVal arguments As String) As String
        Dim info As New ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using process = Diagnostics.Process.Start(info)
            Dim output = process.StandardOutput.ReadToEnd()
            process.WaitForExit()
            Return output
        End Using
    End Function

    <Fact>
    Public Sub PrintTree_PrintsToThePdfPrinterWhenTheDialogIsAnsweredOK()
        ' cups-pdf writes each job to PDF in the home folder.
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' The PDFs already in the folder are recorded, so that only the file from this job is
        ' picked up.
        Directory.CreateDirectory(folder)
        Dim before = Directory.GetFiles(folder, "*.pdf")
        Using form = TreeForm(121, "Compressors")
            Dim tree = CType(form.Controls(0), TreeView)
            Dim printing As New Printing()
            Dim counter As New PageCounter(printing)
            ' The print dialog is answered by clicking its accept button, which is the same as
            ' pressing OK.
            Using closer As New DialogCloser(Sub(dialog) dialog.AcceptButton.PerformClick())
                printing.PrintTree(tree, "Selected compressors")
                ' Exactly one form is expected: the print dialog, with caption "Print" and no
                ' message text.
                Assert.Equal("Print|", Assert.Single(closer.Texts))
            End Using
            Dim pdf As String = Nothing
            ' The PDF is written after PrintTree returns. The loop polls up to 60 times, 500 ms
            ' apart (30 s), until pdfinfo reports a page count, which means the file is complete.
            For i = 1 To 60
                pdf = Directory.GetFiles(folder, "*.pdf").Except(before).FirstOrDefault()
                If pdf IsNot Nothing AndAlso Run("pdfinfo", """" & pdf & """").Contains("Pages:") Then Exit For
                Threading.Thread.Sleep(500)
            Next
            Assert.NotNull(pdf)
            ' The PDF's page count must equal the pages that PrintPage counted.
            Assert.Matches("Pages:\s+" & counter.Pages & "\s", Run("pdfinfo", """" & pdf & """"))
            ' The title is expected on the first page only, not repeated on the following pages.
            Assert.Contains("Selected compressors", Run("pdftotext", "-f 1 -l 1 """ & pdf & """ -"))
            Assert.DoesNotContain("Selected compressors", Run("pdftotext", "-f 2 -l 2 """ & pdf & """ -"))
        End Using
    End Sub

End Class
