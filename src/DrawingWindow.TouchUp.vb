' Finishes touch gestures on the saydam ink canvas and moves the silgi marker. saydam_TouchUp runs
' its branches only while _touchMoved is set. It picks one branch from the mode flags in a fixed
' order, logs a string in yapilanislemler and runs that mode's finishing work. Some branches reset
' tekkayit to 0. The silgi move handlers read tekkayit so that tampongoruntu is added to
' silgilistesi once per armed gesture.
Imports System.IO.Ports
Imports System.Timers
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Shapes
Imports System.Windows.Ink
Partial Public Class DrawingWindow
    Inherits Window

    ''' <summary>
    ''' The mode flags are tested in nested Else order: silgiaktif, cizgisilaktif, secaktif,
    ''' cizgisorgu, dogrusorgu, noneaktif, then alintiaktif. If several are set, only the first one
    ''' acts.
    ''' </summary>
    Private Sub saydam_TouchUp(sender As Object, e As TouchEventArgs) Handles saydam.TouchUp
        ' This runs on every touch-up, even when _touchMoved is False, so the two resize handles
        ' are hidden after any touch.
        If boyutlandir = True Then
            boyutlandir = False
            buyutmedugmesi.Visibility = Visibility.Hidden
            solustkose.Visibility = Visibility.Hidden
        End If
        ' Runs only while _touchMoved is set, and clears it at the end, so each armed touch is
        ' handled once.
        If _touchMoved = True Then
            If silgiaktif = True Then

                silgi.Visibility = Windows.Visibility.Hidden
                yapilanislemler.Items.Add("silgi")
                ' Setting tekkayit to 0 lets the next silgi move add one new entry to
                ' silgilistesi.
                tekkayit = 0

                temizlemek()
            Else
                If cizgisilaktif = True Then

                    yapilanislemler.Items.Add("cizgisil")
                    tekkayit = 0

                    silmek()
                Else
                    If secaktif = True Then

                        yapilanislemler.Items.Add("sec")
                        tekkayit = 0
                        secmek()
                        ' Removing and re-inserting katman keeps it first in Children, so it
                        ' draws under the other children.
                        saydam.Children.Remove(katman)
                        katman.NavigationUIVisibility = Navigation.NavigationUIVisibility.Hidden
                        saydam.Children.Insert(0, katman)
                    Else
                        If cizgisorgu = True Then
                            saydam.Cursor = Cursors.Arrow
                            yapilanislemler.Items.Add("cizgi")
                            tekkayit = 0
                        Else
                            ' CInt rounds to the nearest whole number, with halves going to the
                            ' even neighbour. For example, a pointer at (12.5, 13.5) gives an
                            ' _endPoint of (12, 14).
                            If dogrusorgu Then
                                basla.geneldegiskenler.onsayafayacizimyapiliyor = False
                                _endPoint.X = CInt(Mouse.GetPosition(saydam).X)
                                _endPoint.Y = CInt(Mouse.GetPosition(saydam).Y)
                                ' The preview shape is removed before the final shape is drawn
                                ' from _startPoint to _endPoint. Each Try lets drawing go on even
                                ' if the removal throws.
                                If dikdortgensorgu = True Then
                                    Try
                                        saydam.Children.Remove(gostermelikdikdortgen)
                                    Catch ex As Exception
                                    End Try
                                    dikdortgenciz(_startPoint, _endPoint)
                                Else
                                    If ovalsorgu Then
                                        Try
                                            saydam.Children.Remove(gostermelikelips)
                                        Catch ex As Exception
                                        End Try
                                        elipsciz(_startPoint, _endPoint)
                                    Else
                                        ' The cember branch removes the same gostermelikelips
                                        ' preview that the oval branch uses.
                                        If cembersorgu Then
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

                                ' After drawing, every mode flag is cleared and noneaktif is set.
                                ' The next armed touch-up therefore takes the noneaktif branch
                                ' unless another mode is turned on first.
                                yapilanislemler.Items.Add("dogru")
                                cizgisorgu = False
                                silgiaktif = False
                                cizgisilaktif = False
                                dogrusorgu = False
                                secaktif = False
                                alintiaktif = False
                                noneaktif = True
                                ' "#00000000" in ARGB has an alpha of zero, so the canvas
                                ' background becomes fully transparent.
                                saydam.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#00000000"))
                                saydam.Cursor = Cursors.Arrow
                                saydam.EditingMode = InkCanvasEditingMode.None
                                acilirpanellerigizle()
                            Else
                                If noneaktif = True Then
                                    cizgisorgu = False
                                    silgiaktif = False
                                    cizgisilaktif = False
                                    dogrusorgu = False
                                    secaktif = False
                                    alintiaktif = False
                                    noneaktif = True
                                    saydam.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#00000000"))
                                    ' This branch matches the dogru reset, except that the cursor
                                    ' is ScrollAll and ogrentasiniyor is cleared.
                                    saydam.Cursor = Cursors.ScrollAll
                                    saydam.EditingMode = InkCanvasEditingMode.None
                                    acilirpanellerigizle()
                                    ogrentasiniyor = False
                                Else
                                    ' The outer Try covers the whole capture. If any step fails,
                                    ' the rest is skipped, alintiaktif stays set and the scroll
                                    ' offset is not restored.
                                    If alintiaktif Then
                                        Try
                                            Try
                                                saydam.Children.Remove(gostermelikdikdortgen)
                                            Catch ex As Exception
                                            End Try
                                            ' The bitmap takes the preview rectangle's rounded
                                            ' size. A zero width or height makes the Bitmap
                                            ' constructor throw, which sends control to the outer
                                            ' Catch.
                                            Dim resimic As New System.Drawing.Bitmap(CInt(gostermelikdikdortgen.Width), CInt(gostermelikdikdortgen.Height), System.Drawing.Imaging.PixelFormat.Format32bppArgb)
                                            Dim resimicgrafik As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(resimic)
                                            ' The source corner is the rectangle's canvas position
                                            ' minus 7 on each axis, with the vertical scroll
                                            ' offset also subtracted. For example, Left 107, Top
                                            ' 307 and VerticalOffset 200 copy from (100, 100).
                                            resimicgrafik.CopyFromScreen(CInt(InkCanvas.GetLeft(gostermelikdikdortgen) - 7), CInt(InkCanvas.GetTop(gostermelikdikdortgen) - 7 - kaydirma.VerticalOffset), 0, 0, resimic.Size, System.Drawing.CopyPixelOperation.SourceCopy)
                                            resimicgrafik.Dispose()
                                            ' kagitlar is indexed with _pageNumber - 1, so
                                            ' _pageNumber counts from 1.
                                            alintiresimkodlar(kagitlar(_pageNumber - 1), resimic)
                                            resimic.Dispose()
                                            alintiaktif = False
                                            sayfalar.Visibility = Visibility.Visible
                                            ' This restores the scroll position saved in
                                            ' kaydirmahafizasi, then zeroes it.
                                            kaydirma.ScrollToVerticalOffset(kaydirmahafizasi)
                                            kaydirmahafizasi = 0
                                            cubugugoster.Visibility = Visibility.Visible
                                        Catch ex As Exception
                                        End Try
                                    End If
                                End If
                            End If
                        End If

                    End If
                End If
            End If

            ' The flag is cleared after whichever branch ran, so a later touch-up does nothing
            ' until _touchMoved is set again.
            _touchMoved = False
        End If
    End Sub


    Private Sub silgi_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles silgi.MouseUp
        ' Hiding the marker on release means it only shows while the pointer is moving over silgi.
        silgi.Visibility = Windows.Visibility.Hidden
    End Sub

    Private Sub silgi_MouseMove(sender As Object, e As MouseEventArgs) Handles silgi.MouseMove
        ' The marker's top-left corner is placed silgisapma left of and above the pointer. For
        ' example, with the pointer at (50, 40) and silgisapma 10, Left is 40 and Top is 30.
        _eraserPosition = Mouse.GetPosition(silgicanvas)
        silgi.Visibility = Windows.Visibility.Visible
        Canvas.SetLeft(silgi, _eraserPosition.X - silgisapma)
        Canvas.SetTop(silgi, _eraserPosition.Y - silgisapma)
        ' Only the first move after tekkayit was reset adds tampongoruntu. Later moves skip this
        ' until a saydam_TouchUp branch sets tekkayit back to 0.
        If tekkayit = 0 Then
            silgilistesi.Add(tampongoruntu)
            tekkayit = 1
        End If
    End Sub

    Private Sub silgi_TouchMove(sender As Object, e As TouchEventArgs) Handles silgi.TouchMove
        ' The position is read through Mouse, not through the TouchEventArgs, so this touch
        ' handler places the marker the same way as the mouse handler.
        _eraserPosition = Mouse.GetPosition(silgicanvas)
        silgi.Visibility = Windows.Visibility.Visible
        Canvas.SetLeft(silgi, _eraserPosition.X - silgisapma)
        Canvas.SetTop(silgi, _eraserPosition.Y - silgisapma)
        ' This shares tekkayit with silgi_MouseMove, so mouse and touch moves together add at most
        ' one entry per armed gesture.
        If tekkayit = 0 Then

            silgilistesi.Add(tampongoruntu)
            tekkayit = 1
        End If


    End Sub
    Private Sub silgi_TouchUp(sender As Object, e As TouchEventArgs) Handles silgi.TouchUp
        ' This mirrors silgi_MouseUp for touch release. tekkayit is left unchanged, so only
        ' saydam_TouchUp re-arms the snapshot.
        silgi.Visibility = Windows.Visibility.Hidden
    End Sub

End Class
