' Renders a snapshot of a TreeView or Panel onto printed or previewed pages. PrintTree,
' PrintPreviewTree and PrintPreviewPanel first capture the control into _controlImage through
' GetImage and attach one PrintPage handler to the shared _printDoc. They then show a print or
' preview dialog and dispose the image when it closes. The tree handler walks the image in
' margin-sized tiles, keeping the next tile origin in _lastPrintPosition and _currentDir between
' pages, and EndPrint rewinds that state along with _pageNumber. Both handlers also draw a centred
' page number, a title on page 1 and a frame in the margins.
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Public Class Printing

    ''' <summary>
    ''' WithEvents lets EndPrint bind through Handles, while the PrintPage handlers are attached and
    ''' swapped at run time by the Prepare methods.
    ''' </summary>
    Private WithEvents _printDoc As New PrintDocument
    ''' <summary>
    ''' Top-left source pixel of the next tile to print; it starts at the origin and is advanced by
    ''' the tree page handler.
    ''' </summary>
    Private _lastPrintPosition As Point
    Private _controlImage As Image = Nothing
    ''' <summary>
    ''' Height of one tree row in pixels, taken from the first node. Page tiles are cut to whole
    ''' multiples of it, so it must be non-zero before printDoc_PrintPage runs, because it is used
    ''' as a Mod divisor.
    ''' </summary>
    Private _nodeHeight As Integer = 0
    Private _currentDir As PrintDirection
    ''' <summary>
    ''' Outer size minus client size of the captured tree. The tree handler leaves this strip at the
    ''' right and bottom out when deciding whether more pages remain.
    ''' </summary>
    Private _scrollBarHeight As Integer = 0
    Private _scrollBarWidth As Integer = 0
    Private _pageNumber As Integer = 0
    Private _date As DateTime
    Private _title As String = String.Empty
    Private _Velledextitle As String = String.Empty
    Private Enum PrintDirection
        Horizontal
        Vertical
    End Enum

    <DllImport("user32.dll")> _
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wPAram As IntPtr, ByVal lParam As Integer) As IntPtr
    End Function
    'The GetDC function retrieves a handle to a display device context (DC) 
    <DllImport("user32.dll")> _
    Private Shared Function GetDC(ByVal hWnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll")> _
    Private Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    End Function

    <DllImport("gdi32.dll")> _
    Private Shared Function CreateCompatibleBitmap(ByVal hDC As IntPtr, ByVal width As Integer, ByVal height As Integer) As IntPtr
    End Function

    <DllImport("gdi32.dll")> _
    Private Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Sets the calling thread's culture to en-US, which also governs the
    ''' NumberFormatInfo.CurrentInfo used for page numbers. Any failure is ignored and the culture
    ''' stays as it was.
    ''' </summary>
    Public Sub New()
        Try
            Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.CreateSpecificCulture("en-US")
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' After the last page the next print starts again at page 1 and the first tile, so the
    ''' image can be printed again, as from the preview window. The image is disposed when its
    ''' print or preview is done.
    ''' </summary>
    Public Sub _printDoc_EndPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles _printDoc.EndPrint
        _pageNumber = 0
        _lastPrintPosition = Point.Empty
        _currentDir = PrintDirection.Horizontal
    End Sub
    ''' <summary>
    ''' Prints one tile of the tree image per call, moves the tile origin for the next call, and
    ''' sets HasMorePages while image remains below or to the right of the current tile.
    ''' </summary>
    Public Sub printDoc_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        _pageNumber += 1

        Dim page As Graphics = e.Graphics

        Dim nextPrintPosition As New Rectangle(_lastPrintPosition, e.MarginBounds.Size)
        Dim drawArea = e.MarginBounds
        ' Trims the tile to whole rows so no node is split across pages. For example, a 1000-pixel
        ' margin height with 18-pixel rows leaves 1000 Mod 18 = 10, so 990 pixels (55 rows) are
        ' printed.
        If nextPrintPosition.Height Mod _nodeHeight > 0 Then
            nextPrintPosition.Height -= nextPrintPosition.Height Mod _nodeHeight
        End If
        ' The source rectangle is in image pixels and is scaled into the margin area.
        page.DrawImage(_controlImage, drawArea, nextPrintPosition, GraphicsUnit.Pixel)

        ' Because the test uses Or, image left over in either direction asks for another page. The
        ' scroll bar strip does not count, so a remainder made only of that strip ends the job.
        If _controlImage.Height - _scrollBarHeight > nextPrintPosition.Bottom Or _controlImage.Width - _scrollBarWidth > nextPrintPosition.Right Then
            e.HasMorePages = True
        End If

        ' Tiles go left to right across a row, then back to X = 0 and down one tile. Each step
        ' adds the tile size, so with 800-wide tiles X goes 0, 800, 1600.
        If _currentDir = PrintDirection.Horizontal Then
            If nextPrintPosition.Right < _controlImage.Width - _scrollBarWidth Then
                _lastPrintPosition.X += nextPrintPosition.Width
            Else
                _lastPrintPosition.X = 0
                _lastPrintPosition.Y += nextPrintPosition.Height
                _currentDir = PrintDirection.Vertical
            End If
        Else
            ' After a row wraps, X is 0. If the image is wider than one tile, the next page goes
            ' back to stepping right; otherwise it keeps going down. With a 600-wide image and
            ' 800-wide tiles, every page lands at X = 0 and Y grows by the tile height.
            If _currentDir = PrintDirection.Vertical And nextPrintPosition.Right < _controlImage.Width - _scrollBarWidth Then
                _currentDir = PrintDirection.Horizontal
                _lastPrintPosition.X += nextPrintPosition.Width
            Else
                _lastPrintPosition.Y += nextPrintPosition.Height
            End If
        End If

        Dim brsh As Brush

        brsh = New SolidBrush(Color.Black)
        ' Formatted with the current culture, which the constructor sets to en-US.
        Dim pageString As String = _pageNumber.ToString(System.Globalization.NumberFormatInfo.CurrentInfo)
        Dim f As New Font(FontFamily.GenericSansSerif, 10.0F)
        Dim pageStringSize As SizeF = page.MeasureString(pageString, f)

        ' Centre point of the page number: halfway across the page and halfway into the bottom
        ' margin. The next line shifts it by half the measured text size.
        Dim pageStringPoint As New PointF((e.PageBounds.Width / 2), e.MarginBounds.Bottom + (e.PageBounds.Bottom - e.MarginBounds.Bottom) / 2)
        Dim pageStringDrawPoint As New PointF(pageStringPoint.X - (pageStringSize.Width / 2), pageStringPoint.Y - (pageStringSize.Height / 2))
        page.DrawString(pageString, f, brsh, pageStringDrawPoint)

        ' The title is drawn only on the first page, aligned to the left margin and vertically
        ' centred in the top margin.
        If _pageNumber = 1 And _title.Length > 0 Then
            Dim f1 As New Font(FontFamily.GenericSansSerif, 15.0F, FontStyle.Bold, GraphicsUnit.Point)
            Dim titleStringSize As SizeF = page.MeasureString(_title, f1)
            Dim titleDrawPoint As New PointF(e.MarginBounds.Left, ((e.MarginBounds.Top - e.PageBounds.Top) / 2) - (titleStringSize.Height / 2))
            page.DrawString(_title, f1, brsh, titleDrawPoint)
            f1.Dispose()

        End If

        Dim pn As New Pen(brsh, 2)
        ' The frame's corners sit halfway into the side margins plus 5 pixels outward. Its top is
        ' 20 pixels above the middle of the top margin, and its bottom sits just below the page
        ' number.
        Dim pt As New PointF((e.MarginBounds.Left - e.PageBounds.Left) / 2 - 5, ((e.MarginBounds.Top - e.PageBounds.Top) / 2 - 20)) '------ Page rectangle top left corner
        Dim pt1 As New PointF((e.MarginBounds.Right + (e.PageBounds.Right - e.MarginBounds.Right) / 2 + 5), ((e.MarginBounds.Top - e.PageBounds.Top) / 2 - 20)) '------ Page rectangle top right corner
        Dim pt2 As New PointF((e.MarginBounds.Left - e.PageBounds.Left) / 2 - 5, (e.MarginBounds.Bottom + (e.PageBounds.Bottom - e.MarginBounds.Bottom) / 2 + pageStringSize.Height + 5)) '------ Page rectangle bottom left corner
        Dim pt3 As New PointF((e.MarginBounds.Right + (e.PageBounds.Right - e.MarginBounds.Right) / 2 + 5), (e.MarginBounds.Bottom + (e.PageBounds.Bottom - e.MarginBounds.Bottom) / 2 + pageStringSize.Height + 5)) '------ Page rectangle bottom right corner
        pn.LineJoin = Drawing2D.LineJoin.Miter
        ' Width and height are taken from the top-right and bottom-left corners.
        page.DrawRectangle(pn, pt.X, pt.Y, pt1.X - pt.X, pt2.Y - pt.Y)
        ' The pen, fonts and brush are created on every page and disposed here.
        pn.Dispose()
        f.Dispose()
        brsh.Dispose()


    End Sub
    ''' <summary>
    ''' Captures the whole tree, including rows hidden by scrolling, by temporarily sizing the
    ''' control to fit every visible node, and makes printDoc_PrintPage the page handler. The tree
    ''' needs at least one root node, since Nodes(0) is read.
    ''' </summary>
    Private Sub PrepareTreeImage(ByVal tree As TreeView)

        ' Set scroll bar width and height
        _scrollBarWidth = (tree.Width - tree.ClientSize.Width)
        _scrollBarHeight = (tree.Height - tree.ClientSize.Height)

        ' Brings the first root node into view so node bounds are measured from the top of the
        ' tree.
        tree.Nodes(0).EnsureVisible()
        Dim treeHeight As Integer = tree.Nodes(0).Bounds.Height
        _nodeHeight = treeHeight

        Dim treeWidth As Integer = tree.Nodes(0).Bounds.Right

        ' Only nodes reachable through NextVisibleNode are summed, so collapsed children are not
        ' part of the image. The width becomes the furthest right edge of any such node.
        Dim node As TreeNode = tree.Nodes(0).NextVisibleNode

        ' Get the tree height and width
        Do While Not node Is Nothing
            treeHeight += node.Bounds.Height
            If node.Bounds.Right > treeWidth Then
                treeWidth = node.Bounds.Right
            End If
            node = node.NextVisibleNode
        Loop

        ' Save some values
        Dim oldHeight As Integer = tree.Height
        Dim oldWidth As Integer = tree.Width
        Dim oldStyle As BorderStyle = tree.BorderStyle
        Dim oldScroll As Boolean = tree.Scrollable
        Dim oldSelected As TreeNode = tree.SelectedNode

        ' Clear the selected node, Change the tree prop. to show the entire tree
        tree.SelectedNode = Nothing
        Dim OldDockStyle As DockStyle = tree.Dock
        ' Scroll bar sizes are added back so the client area holds every row. The border is
        ' removed and docking is turned off so the parent layout does not override the new size.
        tree.Height = treeHeight + _scrollBarHeight
        tree.Width = treeWidth + _scrollBarWidth
        tree.BorderStyle = BorderStyle.None
        tree.Dock = DockStyle.None

        ' take a pic
        _controlImage = GetImage(tree.Handle, tree.Width, tree.Height)
        ' One page handler at a time, whichever image was prepared before.
        RemoveHandler _printDoc.PrintPage, AddressOf printDoc_PanelPrintPage
        RemoveHandler _printDoc.PrintPage, AddressOf printDoc_PrintPage
        AddHandler _printDoc.PrintPage, AddressOf printDoc_PrintPage

        ' reset the tree
        tree.BorderStyle = oldStyle
        tree.Width = oldWidth
        tree.Height = oldHeight
        tree.Dock = OldDockStyle
        tree.Scrollable = oldScroll
        tree.SelectedNode = oldSelected
        ' Lets pending messages run so the control redraws at its restored size.
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' The preview may print _printDoc more than once, and EndPrint resets the tiles each time. The
    ''' image is disposed once the dialog closes.
    ''' </summary>
    Public Sub PrintPreviewTree(ByVal tree As TreeView, ByVal title As String)
        _title = title
        PrepareTreeImage(tree)
        Dim previewDialog As New PrintPreviewDialog
        previewDialog.Document = _printDoc

        previewDialog.ShowDialog()
        _controlImage.Dispose()
    End Sub

    ''' <summary>
    ''' Prints only if the dialog returns OK; the image is disposed whether or not anything was
    ''' printed.
    ''' </summary>
    Public Sub PrintTree(ByVal tree As TreeView, ByVal title As String)
        _Velledextitle = "Northwind Cooling Systems"
        _title = title

        PrepareTreeImage(tree)
        Dim printDialog As New PrintDialog
        printDialog.Document = _printDoc
        If printDialog.ShowDialog() = DialogResult.OK Then
            _printDoc.Print()
        End If
        _controlImage.Dispose()

    End Sub

    ''' <summary>
    ''' Creates a bitmap of the requested size that is compatible with the screen DC, and copies it
    ''' into a managed Image. It then sends message &amp;H318 to the control with that image's
    ''' device context as wParam and 22 as lParam, and returns the image.
    ''' </summary>
    Private Function GetImage(ByVal handle As IntPtr, ByVal width As Integer, ByVal height As Integer) As Image
        ' IntPtr.Zero gets the screen's DC, which is released with the same zero handle at the
        ' end.
        Dim dcHandle As IntPtr = GetDC(IntPtr.Zero)
        Dim bmpHandle As IntPtr = CreateCompatibleBitmap(dcHandle, width, height)
        Dim tmpImg As Image = Image.FromHbitmap(bmpHandle)
        ' FromHbitmap makes a copy, so the bitmap handle is freed at once.
        DeleteObject(bmpHandle)
        Dim g As Graphics = Graphics.FromImage(tmpImg)
        ' GetHdc locks the Graphics object, so ReleaseHdc must come before Dispose.
        Dim hDc As IntPtr = g.GetHdc
        SendMessage(handle, &H318, hDc, 22)
        g.ReleaseHdc(hDc)
        g.Dispose()
        ReleaseDC(IntPtr.Zero, dcHandle)

        Return tmpImg
    End Function

    ''' <summary>
    ''' Same flow as PrintPreviewTree, except the panel is captured at its current size with no
    ''' resizing.
    ''' </summary>
    Public Sub PrintPreviewPanel(ByVal pnl As Panel, ByVal title As String)
        _title = title
        PreparePanelImage(pnl)
        Dim previewDialog As New PrintPreviewDialog
        previewDialog.Document = _printDoc
        previewDialog.ShowDialog()
        _controlImage.Dispose()
    End Sub

    ''' <summary>
    ''' Captures the panel at its current size and makes printDoc_PanelPrintPage the only page
    ''' handler.
    ''' </summary>
    Private Sub PreparePanelImage(ByVal pnl As Panel)
        ' take a pic
        _controlImage = GetImage(pnl.Handle, pnl.Width, pnl.Height)
        RemoveHandler _printDoc.PrintPage, AddressOf printDoc_PrintPage
        RemoveHandler _printDoc.PrintPage, AddressOf printDoc_PanelPrintPage
        AddHandler _printDoc.PrintPage, AddressOf printDoc_PanelPrintPage

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Draws the tile of the panel image at _lastPrintPosition, scaled into the margins, with no
    ''' row trimming. Position and HasMorePages are left unchanged here, so each call draws that
    ''' tile; EndPrint resets the position to the origin.
    ''' </summary>
    Private Sub printDoc_PanelPrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        _pageNumber += 1

        Dim page As Graphics = e.Graphics

        ' Get the area to write to (this will be the bounds minus the margin).
        Dim nextPrintPosition As New Rectangle(_lastPrintPosition, e.MarginBounds.Size)
        ' Get the area to write to (this will be the bounds minus the margin).
        Dim drawArea = e.MarginBounds

        page.DrawImage(_controlImage, drawArea, nextPrintPosition, GraphicsUnit.Pixel)

        Dim brsh As Brush

        brsh = New SolidBrush(Color.Black)
        Dim pageString As String = _pageNumber.ToString(System.Globalization.NumberFormatInfo.CurrentInfo)
        Dim f As New Font(FontFamily.GenericSansSerif, 10.0F)
        Dim pageStringSize As SizeF = page.MeasureString(pageString, f)

        Dim pageStringPoint As New PointF(e.PageBounds.Width / 2, e.MarginBounds.Bottom + (e.PageBounds.Bottom - e.MarginBounds.Bottom) / 2)
        Dim pageStringDrawPoint As New PointF(pageStringPoint.X - (pageStringSize.Width / 2), pageStringPoint.Y - (pageStringSize.Height / 2))
        page.DrawString(pageString, f, brsh, pageStringDrawPoint)


        If _pageNumber = 1 AndAlso _title.Length > 0 Then
            Dim f1 As New Font(FontFamily.GenericSansSerif, 15.0F, FontStyle.Bold, GraphicsUnit.Point)
            Dim titleStringSize As SizeF = page.MeasureString(_title, f1)
            Dim titleDrawPoint As New PointF(e.MarginBounds.Left, ((e.MarginBounds.Top - e.PageBounds.Top) / 2) - (titleStringSize.Height / 2))
            page.DrawString(_title, f1, brsh, titleDrawPoint)
            f1.Dispose()

        End If


        ' Uses the same frame geometry as the tree handler.
        Dim pn As New Pen(brsh, 2)
        Dim pt As New PointF((e.MarginBounds.Left - e.PageBounds.Left) / 2 - 5, ((e.MarginBounds.Top - e.PageBounds.Top) / 2 - 20)) '------ Page rectangle top left corner
        Dim pt1 As New PointF((e.MarginBounds.Right + (e.PageBounds.Right - e.MarginBounds.Right) / 2 + 5), ((e.MarginBounds.Top - e.PageBounds.Top) / 2 - 20)) '------ Page rectangle top right corner
        Dim pt2 As New PointF((e.MarginBounds.Left - e.PageBounds.Left) / 2 - 5, (e.MarginBounds.Bottom + (e.PageBounds.Bottom - e.MarginBounds.Bottom) / 2 + pageStringSize.Height + 5)) '------ Page rectangle bottom left corner
        Dim pt3 As New PointF((e.MarginBounds.Right + (e.PageBounds.Right - e.MarginBounds.Right) / 2 + 5), (e.MarginBounds.Bottom + (e.PageBounds.Bottom - e.MarginBounds.Bottom) / 2 + pageStringSize.Height + 5)) '------ Page rectangle bottom right corner
        pn.LineJoin = Drawing2D.LineJoin.Miter
        page.DrawRectangle(pn, pt.X, pt.Y, pt1.X - pt.X, pt2.Y - pt.Y)
        pn.Dispose()
        f.Dispose()
        brsh.Dispose()

    End Sub
End Class
