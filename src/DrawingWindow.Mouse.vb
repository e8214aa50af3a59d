' Handles loading and pointer input for a drawing window made of 21 stacked page elements shown
' one at a time through katman, with the ink surface saydam laid over them. DrawingWindow_Loaded
' reads five colour codes from a text file, sizes and registers the pages, resets the tool flags
' and switches to kagitlar(20). The tool flags (silgiaktif, cizgisilaktif, secaktif, cizgisorgu,
' dogrusorgu, noneaktif, alintiaktif) pick the branch that saydam_MouseDown and saydam_MouseMove
' take. MouseDown records _startPoint, and for a clicked shape also ogren and konum. MouseMove
' uses those values while the left button is held to draw a shape preview, drag a shape or resize
' it, and it pushes an undo snapshot into silgilistesi once each time tekkayit is 0.
Imports System.IO
Imports AlmeLia.basla
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Navigation
Imports System.Windows.Markup
Imports System.Windows.Ink

Partial Public Class DrawingWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Runs once when the window loads; the colour file must hold at least five lines that
    ''' ColorConverter can parse, since renkleriyerlestir reads items 0 to 4 and fails on a short or
    ''' invalid file.
    ''' </summary>
    Private Sub DrawingWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        renkkodlari.Items.AddRange(File.ReadAllLines(programinyolu & "/veriler\renkler.txt"))
        renkleriyerlestir()
        katman.NavigationUIVisibility = NavigationUIVisibility.Hidden
        saydam.Children.Add(katman)
        ' Centres panel, elipsac and panelac vertically from the window height, e.g. a 900-high
        ' window and a 300-high panel give a top of 300.
        Canvas.SetTop(panel, ((Height - panel.Height) / 2))
        Canvas.SetLeft(panel, 10)
        Canvas.SetTop(elipsac, ((Height - elipsac.Height) / 2))
        Canvas.SetTop(panelac, ((Height - panelac.Height) / 2))
        Me.Topmost = True
        silgi.Visibility = Visibility.Hidden
        solustkose.Visibility = Visibility.Hidden
        buyuk.Visibility = Visibility.Hidden
        ' Stores the window width globally so other code can size content to the page width.
        geneldegiskenler.sayfagenisligi = Me.Width

        ' Slots 0 to 19 hold kagit1 to kagit20, and slot 20 holds kagit0, so kagitlar(20) is the
        ' page the window finally opens on.
        kagitlar(0) = kagit1
        kagitlar(1) = kagit2
        kagitlar(2) = kagit3
        kagitlar(3) = kagit4
        kagitlar(4) = kagit5
        kagitlar(5) = kagit6
        kagitlar(6) = kagit7
        kagitlar(7) = kagit8
        kagitlar(8) = kagit9
        kagitlar(9) = kagit10
        kagitlar(10) = kagit11
        kagitlar(11) = kagit12
        kagitlar(12) = kagit13
        kagitlar(13) = kagit14
        kagitlar(14) = kagit15
        kagitlar(15) = kagit16
        kagitlar(16) = kagit17
        kagitlar(17) = kagit18
        kagitlar(18) = kagit19
        kagitlar(19) = kagit20
        kagitlar(20) = kagit0
        ' Every page gets a fixed 5000 height, the window's width and a scroll offset of 0 in
        ' sayfakaydirmalari, which must have at least 21 slots.
        For i As Integer = 0 To 20
            kagitlar(i).Height = 5000
            kagitlar(i).Width = Me.Width
            sayfakaydirmalari(i) = 0
        Next
        katman.Navigate(kagitlar(0))
        butonrengi(_pageNumber)
        ' Only kagitlar(20) gets this background; the other pages keep the one they already have.
        kagitlar(20).Background = New SolidColorBrush(ColorConverter.ConvertFromString("#01000000"))
        acilirpanellerigizle()
        kaydirma.VerticalScrollBarVisibility = ScrollBarVisibility.Hidden
        ' Resets every tool flag so that only the pen mode (cizgisorgu) is on; the mouse handlers
        ' test these flags in order, so more than one flag left True would make the first one
        ' tested win.
        pasifdugmesikapali = True
        pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
        cizgisorgu = True
        silgiaktif = False
        cizgisilaktif = False
        dogrusorgu = False
        secaktif = False
        alintiaktif = False
        noneaktif = False
        ' sayfayiyedekle runs while page 0 is shown and before saydam is cleared. The surface is
        ' then emptied and the view switches to kagitlar(20) with _pageNumber set to 0, and
        ' sayfayigeriyukle runs after that switch.
        Call sayfayiyedekle()
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        aktif()
        saydam.Cursor = Cursors.Arrow
        saydam.EditingMode = InkCanvasEditingMode.Ink
        _pageNumber = 0
        katman.Navigate(kagitlar(20))
        butonrengi(_pageNumber)
        sayfayigeriyukle()
        cubugugoster.Visibility = Visibility.Hidden
    End Sub
    ''' <summary>
    ''' Fills the five colour buttons with the first five lines of renkkodlari in file order. The
    ''' line order in the file decides which button gets which colour.
    ''' </summary>
    Private Sub renkleriyerlestir()

        kirmizi.Background = New SolidColorBrush(ColorConverter.ConvertFromString(renkkodlari.Items(0).ToString))
        pembe.Background = New SolidColorBrush(ColorConverter.ConvertFromString(renkkodlari.Items(1).ToString))
        turuncu.Background = New SolidColorBrush(ColorConverter.ConvertFromString(renkkodlari.Items(2).ToString))
        acikyeşil.Background = New SolidColorBrush(ColorConverter.ConvertFromString(renkkodlari.Items(3).ToString))
        beyaz.Background = New SolidColorBrush(ColorConverter.ConvertFromString(renkkodlari.Items(4).ToString))

    End Sub
    ''' <summary>
    ''' Rewrites the colour file from the first five items of renkkodlari and then reloads the list
    ''' from disk, so the list matches the file afterwards. Any item past index 4 is dropped. The
    ''' list must hold at least five items or the loop throws after the old file is already deleted.
    ''' </summary>
    Private Sub renkleridosyayayaz()
        My.Computer.FileSystem.DeleteFile(programinyolu & "/veriler\renkler.txt")
        Dim dosyayaz As New StreamWriter(programinyolu & "/veriler\renkler.txt")
        For i As Integer = 0 To 4
            dosyayaz.WriteLine(renkkodlari.Items(i))
        Next
        dosyayaz.Close()
        renkkodlari.Items.Clear()
        renkkodlari.Items.AddRange(File.ReadAllLines(programinyolu & "/veriler\renkler.txt"))
    End Sub
    ''' <summary>
    ''' Places the two handle shapes at the right edge of sekil. sekilsagust is the pointer position
    ''' on the canvas, and subtracting the pointer's position inside the shape gives the shape's
    ''' top-left corner. Example: pointer at (300,200) on the canvas and (40,10) inside a 120x60
    ''' shape gives a corner of (260,190). solustkose then goes to (380,174), 16 above the top edge,
    ''' and buyutmedugmesi goes to (380,234), 16 above the bottom edge.
    ''' </summary>
    Private Sub boyutlandirmadugmeleri(ByVal sekilsagust As Point, ByVal sekil As Shapes.Shape)
        Canvas.SetLeft(solustkose, (sekilsagust.X - Mouse.GetPosition(sekil).X) + sekil.Width)
        Canvas.SetTop(solustkose, (sekilsagust.Y - Mouse.GetPosition(sekil).Y) - 16)
        Canvas.SetLeft(buyutmedugmesi, (sekilsagust.X - Mouse.GetPosition(sekil).X) + sekil.Width)
        Canvas.SetTop(buyutmedugmesi, (sekilsagust.Y - Mouse.GetPosition(sekil).Y + sekil.Height - 16))
        sekil.Cursor = Cursors.Hand
    End Sub

    ''' <summary>
    ''' Records where a press starts for the tools that draw or move things themselves. For the
    ''' eraser, stroke-erase, select and pen modes it returns at once and leaves the press to the
    ''' InkCanvas's own editing.
    ''' </summary>
    Private Sub saydam_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles saydam.MouseDown
        If silgiaktif = True Then Exit Sub
        If cizgisilaktif = True Then Exit Sub
        If secaktif = True Then Exit Sub
        If cizgisorgu = True Then Exit Sub
        ' In shape-drawing mode the start point is taken in saydam coordinates, which are the same
        ' ones MouseMove uses for _endPoint.
        If dogrusorgu = True Then
            geneldegiskenler.onsayafayacizimyapiliyor = True
            _startPoint.X = Mouse.GetPosition(saydam).X
            _startPoint.Y = Mouse.GetPosition(saydam).Y
        ElseIf noneaktif Then
            ' In this mode the start point is taken relative to silgicanvas, because
            ' boyutlandirmadugmeleri places the handles on that canvas.
            _startPoint.X = Mouse.GetPosition(silgicanvas).X
            _startPoint.Y = Mouse.GetPosition(silgicanvas).Y

            ' Only a click that lands on a Shape starts a drag. It becomes ogren, with
            ' ogren2tasiniyor cleared so the move handler drags only this shape. A click on empty
            ' space changes nothing.
            If TypeOf e.OriginalSource Is Shapes.Shape Then
                ogrentasiniyor = True
                ogren2tasiniyor = False
                aktif()
                ogren = CType(e.OriginalSource, Shapes.Shape)
                ' konum is the grab offset inside the shape. MouseMove subtracts it from the
                ' pointer so the shape keeps the same point under the cursor while it moves.
                konum.X = Mouse.GetPosition(ogren).X
                konum.Y = Mouse.GetPosition(ogren).Y
                If geneldegiskenler.arkasayfadaresimtiklandi = False Then
                    ' The handles are only shown when the clicked shape is not one of the handles.
                    ' Clicking a handle itself leaves their visibility as it was.
                    If ogren.Name <> "solustkose" And ogren.Name <> "buyutmedugmesi" Then
                        solustkose.Visibility = Visibility.Visible
                        buyutmedugmesi.Visibility = Visibility.Visible
                    End If
                End If
                Call boyutlandirmadugmeleri(_startPoint, ogren)

            Else

            End If
        ElseIf alintiaktif = True Then

            ' The selection rectangle's start is rounded to whole units with CInt, and MouseMove
            ' rounds _endPoint the same way.
            _startPoint.X = CInt(Mouse.GetPosition(saydam).X)
            _startPoint.Y = CInt(Mouse.GetPosition(saydam).Y)
        End If
    End Sub
    ''' <summary>
    ''' Does work only while the left button is held. The resize flag boyutlandir is checked first
    ''' and has priority over all tool modes. Otherwise the tool flags are tried in a fixed order
    ''' and only the first True one acts.
    ''' </summary>
    Private Sub saydam_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles saydam.MouseMove
        If e.LeftButton = MouseButtonState.Pressed Then
            If boyutlandir = True Then
                ' Resizing moves buyutmedugmesi to the pointer minus the offset farekonumu and
                ' takes the new size from that handle's position. ustal turns the shape's top into
                ' scrolled-view coordinates. Example: top 200 and VerticalOffset 50 give ustal
                ' 150. A handle top of 300 then gives a height of |300 − 150 + 15| = 165. Math.Abs
                ' keeps the size positive when the handle crosses the shape's edge.
                Dim bm As Point = e.GetPosition(silgicanvas)
                Dim ustal As Double = InkCanvas.GetTop(ogren) - kaydirma.VerticalOffset
                Canvas.SetLeft(buyutmedugmesi, (bm.X - farekonumu.X))
                Canvas.SetTop(buyutmedugmesi, (bm.Y - farekonumu.Y))
                ogren.Width = Math.Abs(Canvas.GetLeft(buyutmedugmesi) - InkCanvas.GetLeft(ogren))
                ogren.Height = Math.Abs(Canvas.GetTop(buyutmedugmesi) - ustal + 15)
                Canvas.SetLeft(solustkose, (bm.X - farekonumu.X))
                ' solustkose sits one shape-height above buyutmedugmesi, so the pair keeps framing
                ' the right edge as the size changes.
                Canvas.SetTop(solustkose, (bm.Y - farekonumu.Y) - ogren.Height)

                buyutmedugmesi.Visibility = Visibility.Visible
                solustkose.Visibility = Visibility.Visible
            Else

                ' While _touchMoved is True no tool work runs, but the handles are still hidden
                ' below.
                If _touchMoved = False Then
                    acilirpanellerigizle()
                    If silgiaktif = True Then
                        ' The eraser shape follows the pointer, moved up and left by silgisapma so
                        ' it sits over the pointer rather than below and right of it.
                        _eraserPosition = Mouse.GetPosition(silgicanvas)
                        silgi.Visibility = Visibility.Visible
                        Canvas.SetLeft(silgi, _eraserPosition.X - silgisapma)
                        Canvas.SetTop(silgi, _eraserPosition.Y - silgisapma)
                        ' tekkayit makes each gesture push one undo entry into silgilistesi. After
                        ' it is set to 1, later move events skip this step until tekkayit is back
                        ' at 0. The eraser, stroke-erase and select modes push tampongoruntu
                        ' unchanged.
                        If tekkayit = 0 Then

                            silgilistesi.Add(tampongoruntu)
                            tekkayit = 1
                        End If
                    ElseIf cizgisilaktif Then
                        If tekkayit = 0 Then

                            silgilistesi.Add(tampongoruntu)
                            tekkayit = 1
                        End If
                    ElseIf secaktif Then
                        If tekkayit = 0 Then

                            silgilistesi.Add(tampongoruntu)
                            tekkayit = 1
                        End If

                    ElseIf cizgisorgu Then
                        silgi.Visibility = Visibility.Hidden
                        saydam.Cursor = kalemimleci
                        If tekkayit = 0 Then
                            ' The pen mode pushes a new StrokeCollection holding the strokes on
                            ' saydam right now. Strokes added to saydam later do not appear in
                            ' this list, but the Stroke objects themselves are shared, not copied.
                            Dim kayitlistesi As New StrokeCollection
                            Dim kayitsayisi As Integer = saydam.Strokes.Count - 1
                            For k As Integer = 0 To kayitsayisi
                                kayitlistesi.Add(saydam.Strokes.Item(k))
                            Next
                            silgilistesi.Add(kayitlistesi)
                            tekkayit = 1
                        End If

                    ElseIf dogrusorgu Then
                        geneldegiskenler.onsayafayacizimyapiliyor = True
                        _endPoint.X = Mouse.GetPosition(saydam).X
                        _endPoint.Y = Mouse.GetPosition(saydam).Y
                        ' Each shape preview is removed and added again on every move. WPF throws
                        ' if an element that already has a parent is added again, so the removal
                        ' must come first. Any exception from the removal is ignored.
                        If dikdortgensorgu Then
                            Try
                                saydam.Children.Remove(gostermelikdikdortgen)
                            Catch ex As Exception
                            End Try
                            Dim brush3 As SolidColorBrush
                            brush3 = New SolidColorBrush(color1)
                            gostermelikdikdortgen.Stroke = brush3
                            ' Previews are drawn 2 units thicker than _strokeWidth.
                            gostermelikdikdortgen.StrokeThickness = _strokeWidth + 2
                            ' The four branches put the rectangle's top-left at the smaller X and
                            ' smaller Y of the two points, because Width and Height cannot be
                            ' negative. Example: start (50,80) and end (20,40) give left 20, top
                            ' 40, width 30 and height 40.
                            If _endPoint.X < _startPoint.X Then
                                If _endPoint.Y < _startPoint.Y Then
                                    InkCanvas.SetLeft(gostermelikdikdortgen, _endPoint.X)
                                    InkCanvas.SetTop(gostermelikdikdortgen, _endPoint.Y)
                                    gostermelikdikdortgen.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                    gostermelikdikdortgen.Width = Math.Abs(_endPoint.X - _startPoint.X)
                                Else
                                    InkCanvas.SetLeft(gostermelikdikdortgen, _endPoint.X)
                                    InkCanvas.SetTop(gostermelikdikdortgen, _startPoint.Y)
                                    gostermelikdikdortgen.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                    gostermelikdikdortgen.Width = Math.Abs(_endPoint.X - _startPoint.X)
                                End If
                            Else
                                If _endPoint.Y < _startPoint.Y Then
                                    InkCanvas.SetLeft(gostermelikdikdortgen, _startPoint.X)
                                    InkCanvas.SetTop(gostermelikdikdortgen, _endPoint.Y)
                                    gostermelikdikdortgen.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                    gostermelikdikdortgen.Width = Math.Abs(_endPoint.X - _startPoint.X)
                                Else
                                    InkCanvas.SetLeft(gostermelikdikdortgen, _startPoint.X)
                                    InkCanvas.SetTop(gostermelikdikdortgen, _startPoint.Y)
                                    gostermelikdikdortgen.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                    gostermelikdikdortgen.Width = Math.Abs(_endPoint.X - _startPoint.X)
                                End If
                            End If
                            saydam.Children.Add(gostermelikdikdortgen)
                        ElseIf ovalsorgu Then
                            Try
                                saydam.Children.Remove(gostermelikelips)
                            Catch ex As Exception
                            End Try
                            Dim brush0 As SolidColorBrush
                            brush0 = New SolidColorBrush(color1)
                            gostermelikelips.Stroke = brush0
                            gostermelikelips.StrokeThickness = _strokeWidth + 2
                            If _endPoint.X < _startPoint.X Then
                                If _endPoint.Y < _startPoint.Y Then
                                    InkCanvas.SetLeft(gostermelikelips, _endPoint.X)
                                    InkCanvas.SetTop(gostermelikelips, _endPoint.Y)
                                    gostermelikelips.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                    gostermelikelips.Width = Math.Abs(_endPoint.X - _startPoint.X)
                                Else
                                    InkCanvas.SetLeft(gostermelikelips, _endPoint.X)
                                    InkCanvas.SetTop(gostermelikelips, _startPoint.Y)
                                    gostermelikelips.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                    gostermelikelips.Width = Math.Abs(_endPoint.X - _startPoint.X)
                                End If
                            Else
                                If _endPoint.Y < _startPoint.Y Then
                                    InkCanvas.SetLeft(gostermelikelips, _startPoint.X)
                                    InkCanvas.SetTop(gostermelikelips, _endPoint.Y)
                                    gostermelikelips.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                    gostermelikelips.Width = Math.Abs(_endPoint.X - _startPoint.X)
                                Else
                                    InkCanvas.SetLeft(gostermelikelips, _startPoint.X)
                                    InkCanvas.SetTop(gostermelikelips, _startPoint.Y)
                                    gostermelikelips.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                    gostermelikelips.Width = Math.Abs(_endPoint.X - _startPoint.X)
                                End If
                            End If
                            saydam.Children.Add(gostermelikelips)
                        ElseIf cembersorgu Then
                            Try
                                saydam.Children.Remove(gostermelikelips)
                            Catch ex As Exception
                            End Try
                            Dim brush2 As SolidColorBrush
                            brush2 = New SolidColorBrush(color1)
                            gostermelikelips.Stroke = brush2
                            gostermelikelips.StrokeThickness = _strokeWidth + 2
                            If _endPoint.X < _startPoint.X Then
                                If _endPoint.Y < _startPoint.Y Then
                                    InkCanvas.SetLeft(gostermelikelips, _startPoint.X - Math.Abs(_endPoint.Y - _startPoint.Y))
                                    InkCanvas.SetTop(gostermelikelips, _endPoint.Y)
                                    gostermelikelips.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                    gostermelikelips.Width = Math.Abs(_endPoint.Y - _startPoint.Y)
                                Else
                                    InkCanvas.SetLeft(gostermelikelips, _startPoint.X - Math.Abs(_endPoint.Y - _startPoint.Y))
                                    InkCanvas.SetTop(gostermelikelips, _startPoint.Y)
                                    gostermelikelips.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                    gostermelikelips.Width = Math.Abs(_endPoint.Y - _startPoint.Y)
                                End If
                            Else
                                If _endPoint.Y < _startPoint.Y Then
                                    InkCanvas.SetLeft(gostermelikelips, _startPoint.X)
                                    InkCanvas.SetTop(gostermelikelips, _endPoint.Y)
                                    gostermelikelips.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                    gostermelikelips.Width = Math.Abs(_endPoint.Y - _startPoint.Y)
                                Else
                                    InkCanvas.SetLeft(gostermelikelips, _startPoint.X)
                                    InkCanvas.SetTop(gostermelikelips, _startPoint.Y)
                                    gostermelikelips.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                    gostermelikelips.Width = Math.Abs(_endPoint.Y - _startPoint.Y)
                                End If
                            End If
                            saydam.Children.Add(gostermelikelips)
                        Else
                            Try
                                saydam.Children.Remove(göstermelikdogru)
                            Catch ex As Exception
                            End Try
                            Dim brush0 As SolidColorBrush
                            brush0 = New SolidColorBrush(color1)
                            göstermelikdogru.Stroke = brush0
                            göstermelikdogru.X1 = _startPoint.X
                            göstermelikdogru.X2 = _endPoint.X
                            göstermelikdogru.Y1 = _startPoint.Y
                            göstermelikdogru.Y2 = _endPoint.Y
                            göstermelikdogru.HorizontalAlignment = Windows.HorizontalAlignment.Left
                            göstermelikdogru.VerticalAlignment = Windows.VerticalAlignment.Center
                            göstermelikdogru.StrokeThickness = _strokeWidth + 2
                            saydam.Children.Add(göstermelikdogru)
                        End If
                    ElseIf noneaktif Then
                        ' Keeps the grab offset konum under the pointer, e.g. a pointer at
                        ' (400,300) and konum (40,10) put the shape's corner at (360,290). ogren2
                        ' is moved with the same konum, which MouseDown set from ogren.
                        If ogrentasiniyor Then
                            Dim fore As Point = Mouse.GetPosition(saydam)
                            InkCanvas.SetLeft(ogren, (fore.X - konum.X))
                            InkCanvas.SetTop(ogren, (fore.Y - konum.Y))
                        End If
                        If ogren2tasiniyor Then
                            Dim fore2 As Point = Mouse.GetPosition(saydam)
                            InkCanvas.SetLeft(ogren2, (fore2.X - konum.X))
                            InkCanvas.SetTop(ogren2, (fore2.Y - konum.Y))
                        End If

                    ElseIf alintiaktif = True Then

                        ' The selection rectangle reuses the gostermelikdikdortgen preview but
                        ' draws it as a thin orange outline instead of the current colour and
                        ' width. Its end point is rounded the same way as its start.
                        _endPoint.X = CInt(Mouse.GetPosition(saydam).X)
                        _endPoint.Y = CInt(Mouse.GetPosition(saydam).Y)

                        Try
                            saydam.Children.Remove(gostermelikdikdortgen)
                        Catch ex As Exception
                        End Try

                        Dim brush1 As SolidColorBrush
                        brush1 = New SolidColorBrush(Colors.Orange)
                        gostermelikdikdortgen.Stroke = brush1
                        gostermelikdikdortgen.StrokeThickness = 1
                        If _endPoint.X < _startPoint.X Then
                            If _endPoint.Y < _startPoint.Y Then
                                InkCanvas.SetLeft(gostermelikdikdortgen, _endPoint.X)
                                InkCanvas.SetTop(gostermelikdikdortgen, _endPoint.Y)
                                gostermelikdikdortgen.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                gostermelikdikdortgen.Width = Math.Abs(_endPoint.X - _startPoint.X)
                            Else
                                InkCanvas.SetLeft(gostermelikdikdortgen, _endPoint.X)
                                InkCanvas.SetTop(gostermelikdikdortgen, _startPoint.Y)
                                gostermelikdikdortgen.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                gostermelikdikdortgen.Width = Math.Abs(_endPoint.X - _startPoint.X)
                            End If
                        Else
                            If _endPoint.Y < _startPoint.Y Then
                                InkCanvas.SetLeft(gostermelikdikdortgen, _startPoint.X)
                                InkCanvas.SetTop(gostermelikdikdortgen, _endPoint.Y)
                                gostermelikdikdortgen.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                gostermelikdikdortgen.Width = Math.Abs(_endPoint.X - _startPoint.X)
                            Else
                                InkCanvas.SetLeft(gostermelikdikdortgen, _startPoint.X)
                                InkCanvas.SetTop(gostermelikdikdortgen, _startPoint.Y)
                                gostermelikdikdortgen.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                gostermelikdikdortgen.Width = Math.Abs(_endPoint.X - _startPoint.X)
                            End If
                        End If
                        saydam.Children.Add(gostermelikdikdortgen)
                    End If

                End If
                ' Any move outside resize mode hides both handles, even right after a press made
                ' them visible.
                solustkose.Visibility = Visibility.Hidden
                buyutmedugmesi.Visibility = Visibility.Hidden
            End If
        End If
    End Sub
End Class
