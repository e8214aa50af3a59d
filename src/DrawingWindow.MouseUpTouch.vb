' Handles press, drag and release on the saydam InkCanvas, carrying out one gesture for whichever
' mode flag is set. saydam_TouchDown records _startPoint. In noneaktif mode it also picks up the
' touched Shape into ogren and shows the resize handles. saydam_TouchMove either resizes ogren
' while boyutlandir is set, or sets _touchMoved, saves one snapshot per gesture into silgilistesi
' (guarded by tekkayit), draws a preview shape, or drags the picked element. saydam_MouseUp
' finishes the gesture only while _touchMoved is False: it adds a string to yapilanislemler, draws
' the final shape or copies a screen region, and returns the window to noneaktif mode.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Shapes
Imports System.Windows.Threading
Imports System.Drawing.Imaging


Partial Public Class DrawingWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Offset of the pointer inside the grabbed shape, read with Mouse.GetPosition(ogren) on
    ''' touch-down. saydam_TouchMove subtracts it from the pointer so the shape keeps the same grab
    ''' point under the pointer instead of snapping its corner there.
    ''' </summary>
    Dim konum As Point

    ''' <summary>
    ''' Subtracted from the pointer position on silgicanvas whenever buyutmedugmesi and solustkose
    ''' are placed during a resize in saydam_TouchMove.
    ''' </summary>
    Dim farekonumu As Point

    ''' <summary>
    ''' Press point in saydam coordinates, set by saydam_TouchDown in the dogrusorgu, noneaktif and
    ''' alintiaktif modes; it is one corner of every preview and final shape, with _endPoint as the
    ''' other.
    ''' </summary>
    Dim _startPoint As Point

    ''' <summary>
    ''' Current pointer point in saydam coordinates; saydam_TouchMove updates it on each move for
    ''' the previews, and saydam_MouseUp sets it again, rounded with CInt, before the final shape is
    ''' drawn.
    ''' </summary>
    Dim _endPoint As Point

    ''' <summary>
    ''' Shape picked up on touch-down in noneaktif mode; it is moved while ogrentasiniyor is set and
    ''' resized while boyutlandir is set, and it keeps referring to the last picked shape after the
    ''' gesture ends.
    ''' </summary>
    Dim ogren As Shape

    ''' <summary>
    ''' Latest pointer position on silgicanvas during a silgiaktif drag, used only to place the
    ''' silgi element.
    ''' </summary>
    Dim _eraserPosition As Point




    ''' <summary>
    ''' A resize is ended first in every mode; the rest runs only if no move set _touchMoved. The
    ''' nested Else chain tests silgiaktif, cizgisilaktif, secaktif, cizgisorgu, noneaktif,
    ''' dogrusorgu and alintiaktif in that order, so when several are True only the first one is
    ''' handled.
    ''' </summary>
    Private Sub saydam_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles saydam.MouseUp

        ' Clearing boyutlandir stops saydam_TouchMove from resizing ogren on later moves, and both
        ' handles are hidden.
        If boyutlandir = True Then
            boyutlandir = False

            buyutmedugmesi.Visibility = Windows.Visibility.Hidden
            solustkose.Visibility = Windows.Visibility.Hidden
        End If

        ' saydam_TouchMove sets _touchMoved True on every move that is not a resize, and this
        ' handler never sets it back, so after such a move the branches below are skipped.
        If _touchMoved = False Then
            If silgiaktif = True Then


                ' The silgi marker shown during the drag is hidden, "silgi" is recorded, and
                ' tekkayit goes back to 0 so the next drag saves a fresh snapshot in
                ' saydam_TouchMove; temizlemek runs last.
                silgi.Visibility = Windows.Visibility.Hidden
                yapilanislemler.Items.Add("silgi")

                tekkayit = 0

                temizlemek()

            Else
                If cizgisilaktif = True Then

                    ' Same pattern as above: record "cizgisil", reset tekkayit for the next
                    ' snapshot, then call silmek.
                    yapilanislemler.Items.Add("cizgisil")
                    tekkayit = 0
                    silmek()

                Else
                    If secaktif = True Then
                        ' Records "sec" and resets tekkayit before secmek runs; after that, katman
                        ' is moved back to the bottom of saydam's children.
                        yapilanislemler.Items.Add("sec")
                        tekkayit = 0
                        secmek()

                        ' Removing katman and inserting it again keeps it the first child, so it is
                        ' drawn under the other children. Inserting it without removing it first
                        ' would fail, because it is already a child.
                        saydam.Children.Remove(katman)
                        ' The navigation UI of katman is hidden while it is out of the collection,
                        ' so the setting is already in place when it is inserted again.
                        katman.NavigationUIVisibility = Navigation.NavigationUIVisibility.Hidden
                        saydam.Children.Insert(0, katman)


                    Else

                        ' In cizgisorgu mode a release only restores the arrow cursor, replacing
                        ' kalemimleci set during the drag, records "cizgi" and resets tekkayit.
                        If cizgisorgu = True Then

                            saydam.Cursor = Cursors.Arrow

                            yapilanislemler.Items.Add("cizgi")
                            tekkayit = 0

                        Else

                            ' A release in noneaktif mode clears every other mode flag and gives
                            ' saydam a transparent background, the ScrollAll cursor and
                            ' InkCanvasEditingMode.None. It also hides the panels and clears
                            ' ogrentasiniyor so saydam_TouchMove stops moving ogren;
                            ' ogren2tasiniyor is left as it is.
                            If noneaktif = True Then
                                cizgisorgu = False
                                silgiaktif = False
                                cizgisilaktif = False
                                dogrusorgu = False
                                secaktif = False
                                alintiaktif = False
                                noneaktif = True
                                saydam.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#00000000"))
                                saydam.Cursor = Cursors.ScrollAll
                                saydam.EditingMode = Controls.InkCanvasEditingMode.None
                                acilirpanellerigizle()
                                ogrentasiniyor = False


                            Else

                                If dogrusorgu = True Then

                                    ' The shared onsayafayacizimyapiliyor flag is True from
                                    ' touch-down through the moves of a dogrusorgu gesture and
                                    ' goes back to False here.
                                    basla.geneldegiskenler.onsayafayacizimyapiliyor = False
                                    ' The end point is rounded with CInt (nearest integer, halves
                                    ' to even) while _startPoint from touch-down is not, so a
                                    ' press at X 10.4 and a release at X 60.5 give a shape from
                                    ' 10.4 to 60.
                                    _endPoint.X = CInt(Mouse.GetPosition(saydam).X)
                                    _endPoint.Y = CInt(Mouse.GetPosition(saydam).Y)

                                    ' Each preview is removed before the final shape is drawn so
                                    ' the two do not both remain; exceptions from the removal are
                                    ' ignored. dikdortgensorgu, ovalsorgu and cembersorgu are
                                    ' tested in that order, and a straight line is drawn when none
                                    ' is set.
                                    If dikdortgensorgu = True Then

                                        Try
                                            saydam.Children.Remove(gostermelikdikdortgen)
                                        Catch ex As Exception

                                        End Try

                                        dikdortgenciz(_startPoint, _endPoint)

                                    Else

                                        If ovalsorgu = True Then
                                            Try
                                                saydam.Children.Remove(gostermelikelips)
                                            Catch ex As Exception

                                            End Try

                                            ' ovalsorgu and cembersorgu share gostermelikelips as
                                            ' their preview, so either branch removes the same
                                            ' element.
                                            elipsciz(_startPoint, _endPoint)

                                        Else
                                            If cembersorgu = True Then

                                                Try
                                                    saydam.Children.Remove(gostermelikelips)
                                                Catch ex As Exception

                                                End Try

                                                cemberciz(_startPoint, _endPoint)



                                            Else
                                                Try
                                                    saydam.Children.Remove(göstermelikdogru)
                                                Catch ex As Exception

                                                End Try
                                                cizgiciz(_startPoint, _endPoint)

                                            End If
                                        End If

                                    End If
                                    ' After any shape, "dogru" is recorded and the window falls
                                    ' back to noneaktif with the same settings as the noneaktif
                                    ' branch above, so one activation of dogrusorgu produces one
                                    ' shape.
                                    yapilanislemler.Items.Add("dogru")

                                    cizgisorgu = False
                                    silgiaktif = False
                                    cizgisilaktif = False
                                    dogrusorgu = False
                                    secaktif = False
                                    alintiaktif = False
                                    noneaktif = True
                                    saydam.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#00000000"))
                                    saydam.Cursor = Cursors.ScrollAll
                                    saydam.EditingMode = Controls.InkCanvasEditingMode.None
                                    acilirpanellerigizle()
                                Else

                                    ' The whole capture sits in one Try. A failure skips every
                                    ' remaining step and leaves alintiaktif and the other UI state
                                    ' as they were. Examples are a rectangle width or height of
                                    ' zero, which Bitmap rejects, or a NaN size, which CInt
                                    ' rejects.
                                    If alintiaktif = True Then
                                        Try
                                            Try
                                                ' The preview rectangle leaves saydam before the
                                                ' capture, but its Width, Height and InkCanvas
                                                ' Left/Top stay set on the element and are read
                                                ' below.
                                                saydam.Children.Remove(gostermelikdikdortgen)
                                            Catch ex As Exception

                                            End Try

                                            Dim graphicSample As System.Drawing.Graphics

                                            ' The bitmap takes the rectangle's size rounded with
                                            ' CInt, in 32-bit ARGB format.
                                            Dim checkImage As New System.Drawing.Bitmap(CInt(gostermelikdikdortgen.Width), CInt(gostermelikdikdortgen.Height), System.Drawing.Imaging.PixelFormat.Format32bppArgb)

                                            graphicSample = System.Drawing.Graphics.FromImage(checkImage)


                                            ' The canvas position of the mark, less the scroll
                                            ' offset, is used as a screen position moved 7 pixels
                                            ' up and left. For example, a mark at (100, 50) on an
                                            ' unscrolled page copies from screen point (93, 43).
                                            ' The picture matches the mark only while the canvas
                                            ' sits at that offset on the screen.
                                            graphicSample.CopyFromScreen(CInt(Controls.InkCanvas.GetLeft(gostermelikdikdortgen) - 7), CInt(Controls.InkCanvas.GetTop(gostermelikdikdortgen) - 7 - kaydirma.VerticalOffset), 0, 0, checkImage.Size, System.Drawing.CopyPixelOperation.SourceCopy)

                                            ' The Graphics is released once the copy is done;
                                            ' checkImage is disposed right after alintiresimkodlar
                                            ' returns, so that method has to finish with the
                                            ' bitmap, or copy it, before returning.
                                            graphicSample.Dispose()
                                            ' kagitlar is indexed from 0 while _pageNumber counts
                                            ' from 1, so page 1 uses kagitlar(0).
                                            alintiresimkodlar(kagitlar(_pageNumber - 1), checkImage)
                                            checkImage.Dispose()

                                            ' On success the capture mode ends: sayfalar and
                                            ' cubugugoster become visible again, pasifdugmesi gets
                                            ' its light background, and pasifdugmesikapali is set.
                                            alintiaktif = False
                                            sayfalar.Visibility = Windows.Visibility.Visible
                                            saydam.Cursor = Cursors.ScrollAll
                                            pasifdugmesikapali = True
                                            pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
                                            ' The scroll position saved in kaydirmahafizasi is
                                            ' restored, then the saved value is cleared to 0.
                                            kaydirma.ScrollToVerticalOffset(kaydirmahafizasi)
                                            kaydirmahafizasi = 0
                                            cubugugoster.Visibility = Windows.Visibility.Visible
                                        Catch ex As Exception

                                        End Try


                                    End If
                                End If

                            End If

                        End If

                    End If

                End If


            End If


        End If


    End Sub

    ''' <summary>
    ''' silgiaktif, cizgisilaktif, secaktif and cizgisorgu need nothing at touch-down, so the
    ''' handler returns at once for them. Positions are read with Mouse.GetPosition relative to
    ''' saydam, not from the touch event arguments.
    ''' </summary>
    Private Sub saydam_TouchDown(sender As Object, e As TouchEventArgs) Handles saydam.TouchDown

        If silgiaktif = True Then
            Exit Sub
        End If


        If cizgisilaktif = True Then
            Exit Sub
        End If

        If secaktif = True Then
            Exit Sub
        End If

        If cizgisorgu = True Then
            Exit Sub
        End If


        ' Raises the shared flag and records the unrounded start point that the previews and the
        ' final shape in saydam_MouseUp both use.
        If dogrusorgu = True Then
            basla.geneldegiskenler.onsayafayacizimyapiliyor = True
            _startPoint.X = Mouse.GetPosition(saydam).X
            _startPoint.Y = Mouse.GetPosition(saydam).Y

        Else

            ' Only a touch whose OriginalSource is a Shape starts a drag; touching empty canvas
            ' records _startPoint but leaves ogren and ogrentasiniyor unchanged.
            If noneaktif = True Then

                _startPoint.X = Mouse.GetPosition(saydam).X
                _startPoint.Y = Mouse.GetPosition(saydam).Y


                If TypeOf e.OriginalSource Is Shape Then
                    ogrentasiniyor = True
                    ' ogren2tasiniyor is cleared so saydam_TouchMove moves only ogren, and not
                    ' also ogren2 with the new grab offset.
                    ogren2tasiniyor = False


                    ' aktif runs before ogren is replaced below, so during that call ogren still
                    ' refers to the previously picked shape.
                    aktif()

                    ' OriginalSource is typed Object; this implicit conversion holds because of
                    ' the TypeOf check above.
                    ogren = e.OriginalSource

                    ' konum is the pointer in the shape's own coordinates; a touch 12 right of and
                    ' 8 below the shape's corner gives (12, 8).
                    konum.X = Mouse.GetPosition(ogren).X
                    konum.Y = Mouse.GetPosition(ogren).Y

                    ' Both handles are made visible unless arkasayfadaresimtiklandi is set or the
                    ' touched shape is one of the handles itself.
                    If basla.geneldegiskenler.arkasayfadaresimtiklandi = False Then
                        If ogren.Name <> "solustkose" And ogren.Name <> "buyutmedugmesi" Then
                            solustkose.Visibility = Windows.Visibility.Visible
                            buyutmedugmesi.Visibility = Windows.Visibility.Visible
                        End If
                    End If
                    ' boyutlandirmadugmeleri gets the press point and the picked shape even when
                    ' the handles were not made visible above.
                    boyutlandirmadugmeleri(_startPoint, ogren)

                End If

            Else

                ' The start point is rounded with CInt, like the end points in saydam_TouchMove
                ' and saydam_MouseUp, so the capture rectangle lies on whole pixels.
                If alintiaktif = True Then

                    _startPoint.X = CInt(Mouse.GetPosition(saydam).X)
                    _startPoint.Y = CInt(Mouse.GetPosition(saydam).Y)
                End If


            End If


        End If

    End Sub

    ''' <summary>
    ''' With boyutlandir set, a move only resizes ogren. Otherwise it sets _touchMoved, hides the
    ''' panels and runs the mode chain, testing dogrusorgu before noneaktif, the reverse of
    ''' saydam_MouseUp.
    ''' </summary>
    Private Sub saydam_TouchMove(sender As Object, e As TouchEventArgs) Handles saydam.TouchMove

        If boyutlandir = True Then
            Dim tyl2 As Point
            ' The resize pointer is read on silgicanvas, not saydam, so the handles are placed in
            ' silgicanvas coordinates.
            tyl2 = Mouse.GetPosition(silgicanvas)
            ' Subtracting the vertical scroll offset brings the shape's InkCanvas top into the
            ' frame of the handle positions; the width below compares against the InkCanvas left
            ' with no correction.
            Dim oncekiyer As Double = Controls.InkCanvas.GetTop(ogren) - kaydirma.VerticalOffset


            Controls.Canvas.SetLeft(buyutmedugmesi, tyl2.X - farekonumu.X)
            Controls.Canvas.SetTop(buyutmedugmesi, tyl2.Y - farekonumu.Y)

            ' Width and height are distances from the handle to the shape's left and top, kept
            ' positive by Abs, while the shape's own position stays fixed. Example: a top of 300
            ' with a scroll of 100 gives 200, and a handle top of 260 gives a height of |260 - 200
            ' + 15| = 75.
            ogren.Width = Math.Abs(Controls.Canvas.GetLeft(buyutmedugmesi) - Controls.InkCanvas.GetLeft(ogren))
            ogren.Height = Math.Abs(Controls.Canvas.GetTop(buyutmedugmesi) - oncekiyer + 15)


            ' solustkose gets the same X as buyutmedugmesi and sits one new shape height above it.
            Controls.Canvas.SetLeft(solustkose, tyl2.X - farekonumu.X)
            Controls.Canvas.SetTop(solustkose, tyl2.Y - farekonumu.Y - ogren.Height)


            buyutmedugmesi.Visibility = Windows.Visibility.Visible
            solustkose.Visibility = Windows.Visibility.Visible


        Else

            ' Setting _touchMoved here makes saydam_MouseUp skip its completion branch for this
            ' gesture.
            _touchMoved = True
            acilirpanellerigizle()

            If silgiaktif = True Then




                ' silgi is drawn at the pointer shifted up and left by silgisapma; a pointer at
                ' (200, 150) with silgisapma 20 puts it at (180, 130).
                _eraserPosition = Mouse.GetPosition(silgicanvas)


                silgi.Visibility = Windows.Visibility.Visible

                Controls.Canvas.SetLeft(silgi, _eraserPosition.X - silgisapma)
                Controls.Canvas.SetTop(silgi, _eraserPosition.Y - silgisapma)
                ' tekkayit allows one snapshot per gesture. The first move adds tampongoruntu to
                ' silgilistesi and sets it to 1, and later moves add nothing until saydam_MouseUp
                ' resets it to 0; the cizgisilaktif and secaktif branches work the same way.
                If tekkayit = 0 Then
                    silgilistesi.Add(tampongoruntu)

                    tekkayit = 1
                End If
            Else

                If cizgisilaktif = True Then
                    If tekkayit = 0 Then
                        silgilistesi.Add(tampongoruntu)

                        tekkayit = 1
                    End If

                Else
                    If secaktif = True Then
                        If tekkayit = 0 Then
                            silgilistesi.Add(tampongoruntu)

                            tekkayit = 1
                        End If
                    Else
                        If cizgisorgu = True Then
                            silgi.Visibility = Windows.Visibility.Hidden
                            ' The pen cursor kalemimleci replaces the current cursor, and
                            ' saydam_MouseUp restores the arrow on release.
                            saydam.Cursor = kalemimleci
                            If tekkayit = 0 Then
                                ' The new StrokeCollection holds the same Stroke objects. Adding
                                ' or removing strokes on saydam later leaves this snapshot
                                ' unchanged, but changes made to one of those strokes appear in
                                ' it.
                                Dim bak As New System.Windows.Ink.StrokeCollection
                                For i As Integer = 0 To saydam.Strokes.Count - 1

                                    bak.Add(saydam.Strokes(i))

                                Next

                                silgilistesi.Add(bak)

                                tekkayit = 1
                            End If

                        Else

                            If dogrusorgu = True Then
                                ' Each move removes the preview, restyles it with color1 at
                                ' _strokeWidth + 2, repositions it and adds it back. Removing
                                ' first keeps a single instance in Children, because adding an
                                ' element that is already a child throws.
                                basla.geneldegiskenler.onsayafayacizimyapiliyor = True
                                _endPoint.X = Mouse.GetPosition(saydam).X
                                _endPoint.Y = Mouse.GetPosition(saydam).Y
                                If dikdortgensorgu = True Then
                                    Try
                                        saydam.Children.Remove(gostermelikdikdortgen)
                                    Catch ex As Exception

                                    End Try

                                    Dim dikdortgenrengi As New SolidColorBrush(color1)
                                    gostermelikdikdortgen.Stroke = dikdortgenrengi
                                    gostermelikdikdortgen.StrokeThickness = _strokeWidth + 2

                                    ' The four branches put the top-left corner at the smaller X
                                    ' and smaller Y, with the absolute differences as the size.
                                    ' Start (100, 80) and end (40, 120) give left 40, top 80,
                                    ' width 60, height 40.
                                    If _endPoint.X < _startPoint.X Then
                                        If _endPoint.Y < _startPoint.Y Then


                                            Controls.InkCanvas.SetLeft(gostermelikdikdortgen, _endPoint.X)
                                            Controls.InkCanvas.SetTop(gostermelikdikdortgen, _endPoint.Y)
                                            gostermelikdikdortgen.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                            gostermelikdikdortgen.Width = Math.Abs(_endPoint.X - _startPoint.X)


                                        Else


                                            Controls.InkCanvas.SetLeft(gostermelikdikdortgen, _endPoint.X)
                                            Controls.InkCanvas.SetTop(gostermelikdikdortgen, _startPoint.Y)
                                            gostermelikdikdortgen.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                            gostermelikdikdortgen.Width = Math.Abs(_endPoint.X - _startPoint.X)


                                        End If

                                    Else
                                        If _endPoint.Y < _startPoint.Y Then


                                            Controls.InkCanvas.SetLeft(gostermelikdikdortgen, _startPoint.X)
                                            Controls.InkCanvas.SetTop(gostermelikdikdortgen, _endPoint.Y)
                                            gostermelikdikdortgen.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                            gostermelikdikdortgen.Width = Math.Abs(_endPoint.X - _startPoint.X)

                                        Else
                                            Controls.InkCanvas.SetLeft(gostermelikdikdortgen, _startPoint.X)
                                            Controls.InkCanvas.SetTop(gostermelikdikdortgen, _startPoint.Y)

                                            gostermelikdikdortgen.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                            gostermelikdikdortgen.Width = Math.Abs(_endPoint.X - _startPoint.X)


                                        End If
                                    End If


                                    saydam.Children.Add(gostermelikdikdortgen)

                                Else
                                    If ovalsorgu = True Then
                                        Try
                                            saydam.Children.Remove(gostermelikelips)
                                        Catch ex As Exception

                                        End Try
                                        Dim dikdortgenrengi As New SolidColorBrush(color1)
                                        gostermelikelips.Stroke = dikdortgenrengi
                                        gostermelikelips.StrokeThickness = _strokeWidth + 2

                                        ' Same corner and size rule as the rectangle, applied to
                                        ' the ellipse preview.
                                        If _endPoint.X < _startPoint.X Then
                                            If _endPoint.Y < _startPoint.Y Then

                                                Controls.InkCanvas.SetLeft(gostermelikelips, _endPoint.X)
                                                Controls.InkCanvas.SetTop(gostermelikelips, _endPoint.Y)
                                                gostermelikelips.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                                gostermelikelips.Width = Math.Abs(_endPoint.X - _startPoint.X)

                                            Else

                                                Controls.InkCanvas.SetLeft(gostermelikelips, _endPoint.X)
                                                Controls.InkCanvas.SetTop(gostermelikelips, _startPoint.Y)
                                                gostermelikelips.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                                gostermelikelips.Width = Math.Abs(_endPoint.X - _startPoint.X)


                                            End If
                                        Else
                                            If _endPoint.Y < _startPoint.Y Then

                                                Controls.InkCanvas.SetLeft(gostermelikelips, _startPoint.X)
                                                Controls.InkCanvas.SetTop(gostermelikelips, _endPoint.Y)
                                                gostermelikelips.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                                gostermelikelips.Width = Math.Abs(_endPoint.X - _startPoint.X)


                                            Else

                                                Controls.InkCanvas.SetLeft(gostermelikelips, _startPoint.X)
                                                Controls.InkCanvas.SetTop(gostermelikelips, _startPoint.Y)
                                                gostermelikelips.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                                gostermelikelips.Width = Math.Abs(_endPoint.X - _startPoint.X)

                                            End If
                                        End If
                                        saydam.Children.Add(gostermelikelips)


                                    Else
                                        If cembersorgu = True Then

                                            Try
                                                saydam.Children.Remove(gostermelikelips)
                                            Catch ex As Exception

                                            End Try
                                            Dim dikdortgenrengi As New SolidColorBrush(color1)
                                            gostermelikelips.Stroke = dikdortgenrengi
                                            gostermelikelips.StrokeThickness = _strokeWidth + 2


                                            ' The circle's width also comes from the Y difference,
                                            ' so the vertical drag sets its diameter and the
                                            ' horizontal drag only picks the side. Start (100, 80)
                                            ' and end (160, 100) give left 100, top 80, 20 by 20.
                                            If _endPoint.X < _startPoint.X Then
                                                If _endPoint.Y < _startPoint.Y Then

                                                    Controls.InkCanvas.SetLeft(gostermelikelips, _endPoint.X)
                                                    Controls.InkCanvas.SetTop(gostermelikelips, _endPoint.Y)
                                                    gostermelikelips.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                                    gostermelikelips.Width = Math.Abs(_endPoint.Y - _startPoint.Y)

                                                Else

                                                    Controls.InkCanvas.SetLeft(gostermelikelips, _endPoint.X)
                                                    Controls.InkCanvas.SetTop(gostermelikelips, _startPoint.Y)
                                                    gostermelikelips.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                                    gostermelikelips.Width = Math.Abs(_endPoint.Y - _startPoint.Y)


                                                End If
                                            Else
                                                If _endPoint.Y < _startPoint.Y Then

                                                    Controls.InkCanvas.SetLeft(gostermelikelips, _startPoint.X)
                                                    Controls.InkCanvas.SetTop(gostermelikelips, _endPoint.Y)
                                                    gostermelikelips.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                                    gostermelikelips.Width = Math.Abs(_endPoint.Y - _startPoint.Y)

                                                Else

                                                    Controls.InkCanvas.SetLeft(gostermelikelips, _startPoint.X)
                                                    Controls.InkCanvas.SetTop(gostermelikelips, _startPoint.Y)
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
                                            ' A line needs no corner ordering: its endpoints are
                                            ' set straight from _startPoint and _endPoint.
                                            Dim seritrengi As New SolidColorBrush(color1)
                                            göstermelikdogru.Stroke = seritrengi
                                            göstermelikdogru.X1 = _startPoint.X
                                            göstermelikdogru.X2 = _endPoint.X
                                            göstermelikdogru.Y1 = _startPoint.Y
                                            göstermelikdogru.Y2 = _endPoint.Y
                                            göstermelikdogru.HorizontalAlignment = Windows.HorizontalAlignment.Left
                                            göstermelikdogru.VerticalAlignment = Windows.VerticalAlignment.Center
                                            göstermelikdogru.StrokeThickness = _strokeWidth + 2
                                            saydam.Children.Add(göstermelikdogru)

                                        End If
                                    End If


                                End If


                            Else

                                If noneaktif = True Then
                                    ' Moves ogren to the pointer less konum; with konum (12, 8)
                                    ' and the pointer at (200, 100), its left and top become 188
                                    ' and 92.
                                    If ogrentasiniyor = True Then
                                        Dim tyl As Point

                                        tyl = Mouse.GetPosition(saydam)
                                        Controls.InkCanvas.SetLeft(ogren, tyl.X - konum.X)
                                        Controls.InkCanvas.SetTop(ogren, tyl.Y - konum.Y)
                                    End If

                                    ' ogren2 is moved with the same konum offset as ogren;
                                    ' saydam_TouchDown clears ogren2tasiniyor whenever it picks a
                                    ' new ogren.
                                    If ogren2tasiniyor = True Then
                                        Dim tyl As Point

                                        tyl = Mouse.GetPosition(saydam)
                                        Controls.InkCanvas.SetLeft(ogren2, tyl.X - konum.X)
                                        Controls.InkCanvas.SetTop(ogren2, tyl.Y - konum.Y)
                                    End If
                                Else

                                    If alintiaktif = True Then
                                        ' The capture rectangle uses rounded end points and a
                                        ' 1-pixel orange outline, with the same corner rule as the
                                        ' shapes. Its last size and position here are what
                                        ' saydam_MouseUp copies from the screen.
                                        _endPoint.X = CInt(Mouse.GetPosition(saydam).X)
                                        _endPoint.Y = CInt(Mouse.GetPosition(saydam).Y)

                                        Try
                                            saydam.Children.Remove(gostermelikdikdortgen)
                                        Catch ex As Exception

                                        End Try

                                        Dim dikdortgenrengi As New SolidColorBrush(Colors.Orange)
                                        gostermelikdikdortgen.Stroke = dikdortgenrengi
                                        gostermelikdikdortgen.StrokeThickness = 1

                                        If _endPoint.X < _startPoint.X Then
                                            If _endPoint.Y < _startPoint.Y Then


                                                Controls.InkCanvas.SetLeft(gostermelikdikdortgen, _endPoint.X)
                                                Controls.InkCanvas.SetTop(gostermelikdikdortgen, _endPoint.Y)
                                                gostermelikdikdortgen.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                                gostermelikdikdortgen.Width = Math.Abs(_endPoint.X - _startPoint.X)


                                            Else


                                                Controls.InkCanvas.SetLeft(gostermelikdikdortgen, _endPoint.X)
                                                Controls.InkCanvas.SetTop(gostermelikdikdortgen, _startPoint.Y)
                                                gostermelikdikdortgen.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                                gostermelikdikdortgen.Width = Math.Abs(_endPoint.X - _startPoint.X)


                                            End If

                                        Else
                                            If _endPoint.Y < _startPoint.Y Then


                                                Controls.InkCanvas.SetLeft(gostermelikdikdortgen, _startPoint.X)
                                                Controls.InkCanvas.SetTop(gostermelikdikdortgen, _endPoint.Y)
                                                gostermelikdikdortgen.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                                gostermelikdikdortgen.Width = Math.Abs(_endPoint.X - _startPoint.X)

                                            Else
                                                Controls.InkCanvas.SetLeft(gostermelikdikdortgen, _startPoint.X)
                                                Controls.InkCanvas.SetTop(gostermelikdikdortgen, _startPoint.Y)

                                                gostermelikdikdortgen.Height = Math.Abs(_endPoint.Y - _startPoint.Y)
                                                gostermelikdikdortgen.Width = Math.Abs(_endPoint.X - _startPoint.X)


                                            End If
                                        End If


                                        saydam.Children.Add(gostermelikdikdortgen)


                                    End If


                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

    End Sub


End Class
